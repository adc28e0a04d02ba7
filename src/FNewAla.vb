' A dialog that creates a new data point name and stores it in T_ALARMAN_TEXT. On load it fills a
' combo from T_LIEGENSCHAFT, filtered per row by read permission for higher group levels. Choosing
' an entry there refills the object combo from T_OBJEKT. OK sets m_ValidateNow so the Validating
' handlers check the controls and collect their messages in m_ValidateText. The name is then built
' from the object, both groups and the number, checked for duplicates and inserted.
Imports System.Collections.Generic
Imports ISH.XMLStructure
Imports System.ComponentModel
Imports ISH.BLL.LROOE

Public Class FNewAla
    Private m_ds As ISHDataSource
    Private m_ValidateText As String = ""
    ''' <summary>
    ''' Keeps the Validating handlers passive except during an OK click, so moving focus between
    ''' controls is never blocked.
    ''' </summary>
    Private m_ValidateNow As Boolean = False
    Private m_SecPolicy As LROOESecurityPolicy
    Private m_LiegId As String
    Private m_ObjId As String
    Private m_Grp As String
    Private m_UGrp As String

    ''' <summary>
    ''' Empty strings mean no preselection; VB string comparison with String.Empty also treats
    ''' Nothing as empty.
    ''' </summary>
    Public Sub New(ByVal ds As ISHDataSource, ByVal SecPol As LROOESecurityPolicy, ByVal LiegId As String, ByVal ObjId As String, ByVal Grp As String, ByVal uGrp As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_ds = ds
        m_SecPolicy = SecPol
        m_LiegId = LiegId
        m_ObjId = ObjId
        m_Grp = Grp
        m_UGrp = uGrp
    End Sub

    Private Sub FNewAla_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillLiegCombo()
        ' The first entry is selected first so a preset group text, if any, can replace it.
        cmbOG.SelectedIndex = 0
        cmbUG.SelectedIndex = 0
        If m_Grp <> String.Empty Then
            cmbOG.Text = m_Grp
        End If
        If m_UGrp <> String.Empty Then cmbUG.Text = m_UGrp
    End Sub

    Private Sub FillLiegCombo()
        Try
            Dim SqlStr As String
            SqlStr = "SELECT LIEGID, " & vbCrLf
            ' Separators left by empty parts are removed: with empty Strasse and Hausnr, "W - " +
            ' "" + " " + "" + ", " + PLZ gives "W -  , PLZ", and removing "  , " leaves "W -PLZ".
            SqlStr &= "replace(Wirtschaftskoerper + ' - ' + Strasse + ' ' + Hausnr + ', ' + PLZ + ' ' + Ort,'  , ','') + ' (' + liegid + ')' as [name]" & vbCrLf
            SqlStr &= "FROM T_LIEGENSCHAFT order by Wirtschaftskoerper"
            Dim dt As DataTable = m_ds.RunQuery(SqlStr)

            ' Above level 100 each row is checked separately; a row whose lookup throws is kept,
            ' and rows are removed only after the loop because the collection cannot change while
            ' it is enumerated.
            If m_SecPolicy.GroupLevel > 100 Then
                Dim drRemove As New ArrayList
                For Each dr As DataRow In dt.Rows
                    Try
                        Dim sp As LROOESecurityPolicy = LROOESecurityProvider.GetInheritedSecPolicyProjectDependend(AlarmierungMain.ProvidedName, dr!liegid)
                        If Not sp.AllowRead Then
                            drRemove.Add(dr)
                        End If
                    Catch ex As Exception
                    End Try
                Next
                For Each row As DataRow In drRemove
                    dt.Rows.Remove(row)
                Next
            End If

            cmbLieg.DisplayMember = "name"
            cmbLieg.ValueMember = "liegid"
            ' Binding the source raises SelectedValueChanged, which fills the object combo.
            cmbLieg.DataSource = dt

            ' An unknown preset id fails quietly and leaves the list usable.
            Try
                If m_LiegId <> String.Empty Then
                    cmbLieg.SelectedValue = m_LiegId
                End If
            Catch ex As Exception
            End Try

        Catch ex As Exception
            MsgBox("Fehler beim Laden der Liegenschaften!" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmbLieg_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLieg.SelectedValueChanged
        ' During binding SelectedValue can be DBNull or empty, so the object query runs only for a
        ' real id.
        If Not IsDBNull(cmbLieg.SelectedValue) AndAlso cmbLieg.SelectedValue <> String.Empty Then
            FillObjCombo()
        End If
    End Sub

    Private Sub FillObjCombo()

        Try
            Dim SqlStr As String = ""
            ' The value is the composite "LIEGID-OBJID", the same format the preselection builds
            ' from m_LiegId and m_ObjId.
            SqlStr &= "SELECT  LIEGID + '-' + [OBJID] as [OBJID], replace(replace(BEZ + ', ' + IsNull(NUTZ,'') + ' - ' + IsNull(STRASSE,'') + ' ' + IsNull(HAUSNR,''),'-  ',''),',  ','') + " & vbCrLf
            SqlStr &= "' (' + LIEGID + '-' + [OBJID] + ')' AS NAME" & vbCrLf
            ' Single quotes are doubled so the id stays inside the SQL literal.
            SqlStr &= "FROM T_OBJEKT where liegid='" & Replace(CStr(cmbLieg.SelectedValue), "'", "''") & "'"

            Dim dt As DataTable = m_ds.RunQuery(SqlStr)

            cmbObj.DisplayMember = "name"
            cmbObj.ValueMember = "objid"
            cmbObj.DataSource = dt

            Try
                If m_LiegId <> String.Empty Then
                    cmbObj.SelectedValue = m_LiegId & "-" & m_ObjId
                End If

            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        m_ValidateNow = True
        If ValidateChildren() Then
            ' The number is padded to at least two digits: 7 gives width 2 and "07", and 123 keeps
            ' width 3.
            Dim digits As Integer = IIf(numPlatz.Value.ToString.Length < 3, 2, numPlatz.Value.ToString.Length)
            ' Example: object "L1-5", groups "abc" and "de", number 7 gives "L1_5_ABC_DE_07".
            Dim Datenpunkt As String = _
            cmbObj.SelectedValue.ToString.Replace("-", "_") & "_" & _
            cmbOG.Text.ToUpper & "_" & _
            cmbUG.Text.ToUpper & "_" & _
            Microsoft.VisualBasic.Right((New String("0", digits)) & numPlatz.Value, digits)

            ' An existing FILENAME leaves the dialog open; the flag is reset so later focus
            ' changes are not validated.
            If CStr(m_ds.GetValue("SELECT FILENAME FROM T_ALARMAN_TEXT WHERE FILENAME='" & Replace(Datenpunkt, "'", "''") & "'")) <> String.Empty Then
                MsgBox("Datenpunkt ist bereits vorhanden!", MsgBoxStyle.Exclamation, "")
                m_ValidateNow = False
                Exit Sub

            Else
                m_ds.ExcecuteNonQuery("INSERT INTO T_ALARMAN_TEXT (FILENAME) VALUES ('" & Replace(Datenpunkt, "'", "''") & "')")

            End If
            ' The caller reads DialogResult OK only after the row has been inserted.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            ' The messages are cleared after display so the next click starts with a fresh list.
            MsgBox("Bitte prüfen Sie ihren Eingaben! Folgende Probleme wurden erkannt: " & vbCrLf & m_ValidateText, MsgBoxStyle.Exclamation, "Prüfung...")
            m_ValidateText = ""
            m_ValidateNow = False
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmbLieg_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbLieg.Validating
        If m_ValidateNow Then
            If IsDBNull(cmbLieg.SelectedValue) OrElse cmbLieg.SelectedValue = String.Empty Then
                e.Cancel = True
                m_ValidateText &= "Es wurde keine Liegenschaft gewählt!" & vbCrLf
            End If
        End If
    End Sub

    Private Sub cmbObj_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbObj.Validating
        If m_ValidateNow Then
            If IsDBNull(cmbObj.SelectedValue) OrElse cmbObj.SelectedValue = String.Empty Then
                e.Cancel = True
                m_ValidateText &= "Es wurde kein Obejkt gewählt!" & vbCrLf
            End If
        End If
    End Sub

    Private Sub cmbOG_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbOG.Validating
        If m_ValidateNow Then
            ' The text must be exactly three characters with no digit; Like "*#*" matches any
            ' digit, while punctuation still passes.
            If cmbOG.Text.Length <> 3 OrElse cmbOG.Text Like "*#*" Then
                e.Cancel = True
                m_ValidateText &= "Die Obergruppe muß aus 3 Buchstaben bestehen!" & vbCrLf
            End If
        End If
    End Sub

    Private Sub cmbUG_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbUG.Validating
        If m_ValidateNow Then
            ' The same rule as the upper group, with exactly two characters.
            If cmbUG.Text.Length <> 2 OrElse cmbUG.Text Like "*#*" Then
                e.Cancel = True
                m_ValidateText &= "Die Untergruppe muß aus 2 Buchstaben bestehen!" & vbCrLf
            End If
        End If
    End Sub

    Private Sub numPlatz_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles numPlatz.Validating
    End Sub
End Class
