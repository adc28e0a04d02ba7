' Edits alarm message texts stored in T_ALARMAN_TEXT. The load handler opens the data source.
' FillTree then reads all rows, drops those hidden by the user's group level and per-site policy,
' and arranges the rest in a five-level tree cut from fixed positions of each FILENAME. Selecting
' a leaf copies its TextInfo into the text boxes and the grid of responsible people. Keystrokes
' set tsbSave.Tag as an unsaved flag that changing the selection, saving and recalculation all
' check. Saving writes both texts, stamps the change user and date, raises a Termin event for the
' responsible people and then re-expands every template of the same site. Checked leaves feed
' report windows, which are tracked in m_ReportWindows so they can be arranged, minimised,
' restored and closed together; their data gets one row per responsible person.
Imports ISH
Imports ISH.PlugInLib
Imports ISH.XMLStructure
Imports ISH.BLL
Imports ISH.BLL.LROOE
Imports ISH.BLL.Common
Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' The same name appears in both attributes, in ProvidedName and TerminBereich, and as a literal in
''' GetEditorsList's SQL; the security lookups match on it.
''' </summary>
<SecurityInfoAttribute("Alarmierungsmanagement"), PlugInInfoAttribute("Alarmierungsmanagement", True, "Die Alarmierungsdaten für die PKE Anlage werden hier zusammengestellt.", False, "", True)> _
Public Class AlarmierungMain
    Inherits AbstractPlugInUC

#Region "Variables"

    ''' <summary>
    ''' Set in Main_Load, and every query in the control goes through it, so nothing that queries
    ''' may run before Main_Load.
    ''' </summary>
    Private m_datasource As ISHDataSource
    ''' <summary>
    ''' Policy for ProvidedName, resolved once in the constructor. Its GroupLevel thresholds (100,
    ''' 500, 600) and AllowWrite decide which rows are shown and which buttons are enabled.
    ''' </summary>
    Private m_SecPolicy As LROOESecurityPolicy
    ''' <summary>
    ''' User id that Pruefen writes into CHUID; it stays 0 when no user was logged on at
    ''' construction.
    ''' </summary>
    Private m_UID As Integer
    ''' <summary>
    ''' Node last painted Bisque by AfterSelect, kept so its highlight can be reset to white on the
    ''' next selection.
    ''' </summary>
    Private m_LastSelectedNode As TreeNode = Nothing
    Public Const ProvidedName As String = "Alarmierungsmanagement"

    Private Const TerminBereich As String = "Alarmierungsmanagement"
    Private Const TerminName As String = "Alarmierung"

    Private m_DockContentHandler As WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Checked leaf nodes in the order they were checked; GetSelectedAlarmpoints turns them into
    ''' the report's file list. tsbCalc_Click clears it when it rebuilds the tree.
    ''' </summary>
    Private m_SelectedNodes As New List(Of TreeNode)

    ''' <summary>
    ''' Open report windows keyed by their ID. Entries are removed on close unless the window's Tag
    ''' is "IGNORE".
    ''' </summary>
    Private m_ReportWindows As New Dictionary(Of Guid, FReports)

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If LROOESecurityProvider.CurrentUser IsNot Nothing Then
            m_UID = LROOESecurityProvider.CurrentUser.ID
        End If
        ' The policy must exist before Main_Load, which uses it in FillTree and for the button
        ' states.
        m_SecPolicy = LROOESecurityProvider.GetInheritedSecPolicy(ProvidedName)

        'NOTE: SessionValueChanged event handling
        AddHandler SessionService.SessionValueChanged, AddressOf OnSessionValueChanged
    End Sub

#End Region

#Region "General"

    ''' <summary>
    ''' Initializes the control's initial state
    ''' </summary>
    Private Sub InitializeControlState()
        Me.SuspendLayout()

        Me.BackColor = Color.White

        'turn off the menu
        ContainerFormMenu.Visible = False

        Me.ContainerForm.MinimumSize = New Drawing.Size(Me.MinimumSize.Width + 10, Me.MinimumSize.Height + 30)

        'set the icon for the container
        ContainerForm.Icon = System.Drawing.Icon.FromHandle(My.Resources.PlugInIcon.GetHicon())

        ' With auto generation off, the grid shows only the columns defined on it, not one per
        ' column of GetEditorsList's table.
        dgZust.AutoGenerateColumns = False

        Me.ResumeLayout(True)
    End Sub

#End Region


    ''' <summary>
    ''' Order matters: the data source must be set before FillTree queries it. Any exception skips
    ''' the remaining steps, including the button rights below.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'get the datasource
            m_datasource = XMLProject.ActiveProject.GetDataSource(My.Settings.DataSource)

            'create the menubutton
            LoadHeader()

            'initializes controlstate
            InitializeControlState()

            ' Baumstruktur aufbauen
            FillTree()

            ' Only writers may add records or edit the template text. The final text is always
            ' read-only because tsbCalc_Click produces it from the template.
            tsbNew.Enabled = m_SecPolicy.AllowWrite
            txtTextTempl.ReadOnly = Not m_SecPolicy.AllowWrite

            txtText.ReadOnly = True

            ' Level 500 is the only level at which a writer gets both this check button (500 and
            ' above) and the template button in AfterSelect (500 and below).
            If m_SecPolicy.GroupLevel >= 500 AndAlso m_SecPolicy.AllowWrite Then
                cmdPruefung.Enabled = True
            Else
                cmdPruefung.Enabled = False
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Laden des Alarmierungsmanagements!" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the shared header bar to panTop and routes its report and help buttons to Reports_Click
    ''' and cmdHelp_Click.
    ''' </summary>
    Private Sub LoadHeader()

        Dim header As New ucHeader

        panTop.Controls.Add(header)

        header.Title = "Alarmierungsmanagement"
        header.ShowReports = True
        header.ShowHelp = True
        header.Dock = DockStyle.Fill

        AddHandler header.ReportClicked, AddressOf Me.Reports_Click
        AddHandler header.HelpClicked, AddressOf Me.cmdHelp_Click

    End Sub

    ''' <summary>
    ''' Adds nodes only where their key is missing and never clears the tree. tsbCalc_Click
    ''' therefore clears trvContent first to get fresh Tags. The joins resolve site, object and
    ''' lookup names from the same FILENAME positions that the loop below cuts.
    ''' </summary>
    Private Sub FillTree()
        Try
            '0    9 02 010 03    xxxxxxx
            '1    Verwaltungsgebäude Haus 1
            Dim sSQL As String = "SELECT T_ALARMAN_TEXT.*, t_liegenschaft.wirtschaftskoerper, t_objekt.bez, oglook.value as og, uglook.value as ug,t_liegenschaft.liegid " & vbCrLf
            sSQL &= ",ixuser.name as username,ixuser.id as userid  FROM T_ALARMAN_TEXT" & vbCrLf
            sSQL &= "left join t_liegenschaft on left(t_alarman_text.filename,6)= t_liegenschaft.liegid " & vbCrLf
            ' SQL SUBSTRING is 1-based, so positions 8, 12 and 16 match the 0-based Substring
            ' offsets 7, 11 and 15 used when building the tree.
            sSQL &= "left join t_objekt on left(t_alarman_text.filename,6)=t_objekt.liegid and substring(t_alarman_text.filename,8,3)=t_objekt.objid " & vbCrLf
            sSQL &= "left join t_alarman_lookup as oglook on substring(T_ALARMAN_TEXT.filename,12,3)=oglook.[key] and 'OG'=oglook.typ" & vbCrLf
            sSQL &= "left join t_alarman_lookup as uglook on substring(T_ALARMAN_TEXT.filename,16,2)=uglook.[key] and 'UG'=uglook.typ" & vbCrLf
            sSQL &= "left join ixuser on ixuser.id = T_ALARMAN_TEXT.chuid" & vbCrLf
            sSQL &= "order by T_ALARMAN_TEXT.FILENAME" & vbCrLf

            Dim dtFiles As DataTable = m_datasource.RunQuery(sSQL)

            'Sperre für bestimmte Anwender
            ' The user's own PNR as it stands in EDITORS, followed by ";".
            Dim strOwnPNR As String = LROOESecurityProvider.CurrentUser.PNR & ";"

            ' At level 100 and below every row is shown. Above 100, rows to hide are collected
            ' first and removed after the loop, because removing from Rows while enumerating it
            ' would throw.
            If m_SecPolicy.GroupLevel > 100 Then
                Dim noaccess As New ArrayList
                Dim ErrorMsg As String = ""
                For Each dr As DataRow In dtFiles.Rows ' alle Meldungen durchlaufen
                    Try
                        Dim msecp As LROOESecurityPolicy
                        ' Per-site policy keyed by the first six FILENAME characters. It is
                        ' fetched even on the 600 path, where only the EDITORS test decides. A
                        ' failure here or in the test below only records the message and leaves
                        ' the row visible.
                        msecp = LROOESecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedName, dr("filename").ToString.Substring(0, 6))
                        ' At 600 and above with read access, a row is kept only if EDITORS holds
                        ' the user's PNR followed by ";". For example, PNR 1234 matches
                        ' "0999;1234;", and an empty EDITORS hides the row. Without read access
                        ' the per-site policy decides instead.
                        If m_SecPolicy.GroupLevel >= 600 AndAlso m_SecPolicy.AllowRead Then
                            ' Liste der Bearbeiter prüfen
                            If dr("EDITORS").ToString.Length = 0 OrElse dr("EDITORS").ToString.Contains(strOwnPNR) = False Then
                                noaccess.Add(dr)
                            End If
                        Else
                            ' Below 600, a row is dropped when the per-site policy denies read.
                            If Not msecp.AllowRead Then
                                noaccess.Add(dr)
                            End If
                        End If
                    Catch ex As Exception
                        ' über Liegenschaftsrechte auf diesem Level 
                        ErrorMsg &= ex.Message
                    End Try
                Next
                ' All collected errors appear in one message instead of one per row.
                If ErrorMsg.Length > 0 Then
                    MsgBox("Fehler beim Laden des Baumes!" & vbCrLf & ErrorMsg, MsgBoxStyle.Critical)
                End If
                For Each row As DataRow In noaccess
                    dtFiles.Rows.Remove(row)
                Next
            End If

            For Each dr As DataRow In dtFiles.Rows
                Dim sFilename As String = CType(dr.Item("Filename"), String)

                ' Example: a FILENAME shaped AAAAAA_BBB_CCC_DD_RRR yields site AAAAAA, object BBB,
                ' group CCC, subgroup DD and leaf text RRR (Mid is 1-based, so position 19 is
                ' offset 18). A FILENAME shorter than 17 characters throws here, and the outer
                ' handler stops with the tree partly built.
                Dim sLieg As String = sFilename.Substring(0, 6)
                Dim sObj As String = sFilename.Substring(7, 3)
                Dim sOG As String = sFilename.Substring(11, 3)
                Dim sUG As String = sFilename.Substring(15, 2)
                Dim sRaum As String = Mid(sFilename, 19)

                ' Each level is keyed by its code, so rows sharing a prefix reuse one parent. Site
                ' and object texts add the joined name; group levels show the lookup value, or the
                ' code when no lookup row matched.
                If Not trvContent.Nodes.ContainsKey(sLieg) Then
                    Dim NewNode = trvContent.Nodes.Add(sLieg, sLieg & " " & dr("wirtschaftskoerper"))
                    NewNode.ImageKey = "Lieg"
                    NewNode.SelectedImageKey = "Lieg"
                End If

                If Not trvContent.Nodes(sLieg).Nodes.ContainsKey(sObj) Then
                    Dim NewNode = trvContent.Nodes(sLieg).Nodes.Add(sObj, sObj & " " & dr("bez") & "")
                    NewNode.ImageKey = "Obj"
                    NewNode.SelectedImageKey = "Obj"
                End If

                If Not trvContent.Nodes(sLieg).Nodes(sObj).Nodes.ContainsKey(sOG) Then
                    Dim NewNode = trvContent.Nodes(sLieg).Nodes(sObj).Nodes.Add(sOG, IIf(IsDBNull(dr("og")), sOG, dr("og")))
                    NewNode.ImageKey = "OG"
                    NewNode.SelectedImageKey = "OG"
                End If

                If Not trvContent.Nodes(sLieg).Nodes(sObj).Nodes(sOG).Nodes.ContainsKey(sUG) Then
                    Dim NewNode = trvContent.Nodes(sLieg).Nodes(sObj).Nodes(sOG).Nodes.Add(sUG, IIf(IsDBNull(dr("ug")), sUG, dr("ug")))
                    NewNode.ImageKey = "UG"
                    NewNode.SelectedImageKey = "UG"
                End If

                If Not trvContent.Nodes(sLieg).Nodes(sObj).Nodes(sOG).Nodes(sUG).Nodes.ContainsKey(sFilename) Then

                    ' Leaves are keyed by the full FILENAME, which tsbCalc_Click later searches
                    ' for; when FILENAMEs repeat, only one of those rows gets a leaf.
                    Dim NewNode = trvContent.Nodes(sLieg).Nodes(sObj).Nodes(sOG).Nodes(sUG).Nodes.Add(sFilename, sRaum)

                    ' Null TEXT and TEXT_TEMPL become empty strings through the & ""
                    ' concatenation.
                    Dim ti As New TextInfo(CType(dr.Item("id"), Integer), sFilename, dr.Item("Text") & "", dr.Item("Text_Templ") & "", dr.Item("CHDAT").ToString, dr.Item("username").ToString)
                    NewNode.Tag = ti

                    NewNode.ImageKey = "UG"
                    NewNode.SelectedImageKey = "UG"

                    NewNode.ToolTipText = ti.Text
                End If
            Next

        Catch ex As Exception
            MsgBox("Fehler beim Aufbauen des Baumes!" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' For an empty or non-leaf selection, editing is disabled and the texts and editor grid are
    ''' cleared (id -1); tbCHDAT and tbCHUser keep their previous values in that case.
    ''' </summary>
    Private Sub trvContent_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvContent.AfterSelect

        Dim CurrId As Integer = -1

        If trvContent.SelectedNode IsNot Nothing AndAlso TypeOf trvContent.SelectedNode.Tag Is TextInfo Then

            tsbDelete.Enabled = m_SecPolicy.AllowWrite
            tsbSave.Enabled = m_SecPolicy.AllowWrite
            ' The template button is offered only up to level 500, and the editors button only up
            ' to level 100.
            tsbTempl.Enabled = m_SecPolicy.AllowWrite And m_SecPolicy.GroupLevel <= 500
            tsbCalc.Enabled = m_SecPolicy.AllowWrite
            txtText.Text = CType(trvContent.SelectedNode.Tag, TextInfo).Text
            txtTextTempl.Text = CType(trvContent.SelectedNode.Tag, TextInfo).TextTempl
            tsbEditors.Visible = m_SecPolicy.GroupLevel <= 100
            tbCHDAT.Text = CType(trvContent.SelectedNode.Tag, TextInfo).CHDAT
            tbCHUser.Text = CType(trvContent.SelectedNode.Tag, TextInfo).CHUser
            CurrId = CType(trvContent.SelectedNode.Tag, TextInfo).Id
        Else
            tsbDelete.Enabled = False
            tsbSave.Enabled = False
            tsbTempl.Enabled = False
            tsbCalc.Enabled = False
            tsbEditors.Visible = False
            txtText.Text = ""
            txtTextTempl.Text = ""
        End If

        FillEditorsList(CurrId)


        If m_LastSelectedNode IsNot Nothing Then m_LastSelectedNode.BackColor = Color.White
        If trvContent.SelectedNode IsNot Nothing Then
            trvContent.SelectedNode.BackColor = Color.Bisque
            m_LastSelectedNode = trvContent.SelectedNode
        End If
    End Sub

    ''' <summary>
    ''' Runs before the selection moves, so the offered save still writes to the old node. Declining
    ''' drops the unsaved flag, and the edits are lost when AfterSelect reloads the boxes.
    ''' </summary>
    Private Sub trvContent_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvContent.BeforeSelect
        If tsbSave.Tag IsNot Nothing Then
            If MsgBox("Sie haben den Text verändert ohne zu speichern! Wollen Sie den Text jetzt speichern?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Speichern...") = MsgBoxResult.Yes Then
                tsbSave_Click(tsbSave, EventArgs.Empty)
            Else
                tsbSave.Tag = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pre-fills the new-record dialog with the codes of the selected node and its ancestors.
    ''' </summary>
    Private Sub tsbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNew.Click
        Dim sLieg As String = ""
        Dim sObj As String = ""
        Dim sOG As String = ""
        Dim sUG As String = ""

        If trvContent.SelectedNode IsNot Nothing Then
            ' The node keys from the root down hold the code of each level; the texts of the
            ' group levels may be lookup names instead.
            Dim sKeys As New List(Of String)
            Dim node As TreeNode = trvContent.SelectedNode
            Do While node IsNot Nothing
                sKeys.Insert(0, node.Name)
                node = node.Parent
            Loop

            ' Walking to the root and inserting at the front gives the keys root first; a selected
            ' subgroup yields {AAAAAA, BBB, CCC, DD}. For a leaf the fifth key, the FILENAME, is
            ' ignored, and with no selection all four codes stay empty.
            If sKeys.Count >= 1 Then sLieg = sKeys(0).Substring(0, 6)
            If sKeys.Count >= 2 Then sObj = sKeys(1).Substring(0, 3)
            If sKeys.Count >= 3 Then sOG = sKeys(2).Substring(0, 3)
            If sKeys.Count >= 4 Then sUG = sKeys(3).Substring(0, 2)
        End If

        Dim dlg As New FNewAla(m_datasource, m_SecPolicy, sLieg, sObj, sOG, sUG)

        ' FillTree adds the new row's nodes without clearing the tree, so existing leaves keep the
        ' data they were loaded with.
        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            FillTree()
        End If
    End Sub

    ''' <summary>
    ''' Order: write both texts, stamp user and date through Pruefen (which raises the Termin
    ''' event), raise it again here, clear the unsaved flag, then re-expand the site's templates.
    ''' Clearing the flag before tsbCalc_Click keeps that call from asking to save again.
    ''' </summary>
    Private Sub tsbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSave.Click
        Try
            ' TextInfo is a structure, so the cast yields a copy; the new value must be written
            ' back to Tag for the node to hold it.
            Dim ti As TextInfo = CType(trvContent.SelectedNode.Tag, TextInfo)

            ti = New TextInfo(ti.Id, ti.FileName, txtText.Text, txtTextTempl.Text, tbCHDAT.Text, tbCHUser.Text)
            trvContent.SelectedNode.Tag = ti

            ' Both texts go in as parameters; only the integer ID is concatenated.
            m_datasource.ExcecuteNonQuery("UPDATE T_ALARMAN_TEXT SET TEXT=@text, TEXT_TEMPL=@texttempl WHERE ID=" & ti.Id, m_datasource.GetNewParameter("text", ti.Text), m_datasource.GetNewParameter("texttempl", ti.TextTempl))

            Pruefen()


            CreateUpdateTermin(ti)

            trvContent.SelectedNode.ToolTipText = ti.Text
            tsbSave.Tag = Nothing

            MsgBox("Der Text wurde erfolgreich gespeichert!", MsgBoxStyle.Information, "Speichern...")

            ' This rebuilds the whole tree, and whenever TEXT_TEMPL is not empty, the TEXT just
            ' saved is replaced by the template expansion.
            tsbCalc_Click(Nothing, EventArgs.Empty)
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Texte zum Datenpunkt!" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Speichern...")
        End Try
    End Sub

    ''' <summary>
    ''' Only leaves carry a TextInfo and the button is enabled only for them, so the four Parent
    ''' steps reach the site node. The nodes are removed, then the Termin event is raised, then the
    ''' row is deleted.
    ''' </summary>
    Private Sub tsbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        Try
            Dim ti As TextInfo = CType(trvContent.SelectedNode.Tag, TextInfo)

            Dim nRaum As TreeNode = trvContent.SelectedNode
            Dim nUG As TreeNode = nRaum.Parent
            Dim nOG As TreeNode = nRaum.Parent.Parent
            Dim nObj As TreeNode = nRaum.Parent.Parent.Parent
            Dim nLieg As TreeNode = nRaum.Parent.Parent.Parent.Parent

            ' When the leaf is the only child of its subgroup, it and the subgroup are removed,
            ' then each ancestor left empty is removed in turn.
            If nUG.Nodes.Count = 1 Then
                nUG.Nodes.Remove(nRaum)
                nOG.Nodes.Remove(nUG)

                ' Example: deleting the only leaf of the only subgroup in an object's only group
                ' also removes that object, and the site if it has no other object.
                If nOG.Nodes.Count = 0 Then nObj.Nodes.Remove(nOG)
                If nObj.Nodes.Count = 0 Then nLieg.Nodes.Remove(nObj)
                If nLieg.Nodes.Count = 0 Then trvContent.Nodes.Remove(nLieg)
            Else
                nUG.Nodes.Remove(nRaum)
            End If


            ' Termin anlegen
            Dim Termin As New ISH.BLL.PM.Parameters.Termin(String.Empty, TerminName, TerminBereich, TerminBereich, ti.Id, ti.Id.ToString, "")
            BLL.FMTerminLayer.HandleTerminEvent(m_datasource, Termin, PlugInManager.Instance.SecurityProvider.CurrentUser.ID)
            ' -----------

            m_datasource.ExcecuteNonQuery("DELETE FROM T_ALARMAN_TEXT WHERE ID=" & ti.Id)

        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datenpunktes!" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Löschen...")
        End Try
    End Sub

    Private Sub tsbTempl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbTempl.Click
        Dim ti As TextInfo = CType(trvContent.SelectedNode.Tag, TextInfo)

        ' The first 10 characters select the template set for the site and object together, as
        ' tsbCalc_Click does.
        Dim sPrefix As String = ti.FileName.Substring(0, 10)

        Dim dlg As New FTempl(m_datasource, sPrefix)

        dlg.ShowDialog()
    End Sub

    Private Sub txtTextTempl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTextTempl.KeyPress, txtText.KeyPress
        ' Backspace, and Enter below 25 lines, skip the size checks and always mark the text as
        ' changed.
        If e.KeyChar <> vbBack And (e.KeyChar <> vbCr Or txtTextTempl.Lines.Length >= 25) Then
            'Der Bereich in dem etwas geändert wurde
            If txtTextTempl.Lines.Length >= 25 Then
                e.Handled = True
                MsgBox("Achtung, es können nicht mehr als 25 Zeilen dargestellt werden!", MsgBoxStyle.Exclamation, "Anzeige...")
            Else
                'Ab welcher Zeile wurde geändert
                Dim index As Integer = txtTextTempl.GetFirstCharIndexOfCurrentLine()
                Dim pos As Integer = 0 'Absolute Position insgesamt
                ' Every line is tested, not only the current one, so one overlong line anywhere
                ' blocks each further key and shows one message per such line. pos sums line
                ' lengths without line breaks, and offset is 1 for each line ending after the
                ' start of the cursor's line. Example: with the cursor on line one, a 74-character
                ' line gives 75 > 74 and blocks, while 73 gives 74 and passes. Lines holding only
                ' spaces never block.
                For Each zeile As String In txtTextTempl.Lines 'Jede Zeile durchlaufen
                    pos += zeile.Length 'Länge der Zeile ermitteln und als absolute Position berechnen
                    'Ermitteln wie der Offset ist (wenn die Änderung vor der aktuellen Zeile vorgenommen wurde, dann +1 da eine Zeile hinzugekommen ist (ENTER)) 
                    Dim offset As Integer = IIf(index < pos, 1, 0)
                    'Länge der Zeile abüglich den führenden Leerzeichen darf nicht länger als 75 Zeichen sein
                    If (zeile.Length + offset) > 74 AndAlso zeile.TrimEnd(" ").Length > 0 Then
                        e.Handled = True
                        MsgBox("Achtung, es können nicht mehr als 75 Zeichen pro Zeile dargestellt werden!" & vbCrLf & "Zeile """ & zeile & "", MsgBoxStyle.Exclamation, "Anzeige...")
                    End If
                Next
            End If

            ' Only an accepted key marks the text as unsaved. The flag holds "SAVE", but every
            ' check only tests it against Nothing.
            If e.Handled = False Then
                tsbSave.Tag = "SAVE"
            End If
        Else
            tsbSave.Tag = "SAVE"
        End If

    End Sub

    ''' <summary>
    ''' Re-expands TEXT for every record of the selected record's site, not only the selected one,
    ''' then rebuilds the tree and reselects the record.
    ''' </summary>
    Private Sub tsbCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCalc.Click
        Try

            If tsbSave.Tag IsNot Nothing Then
                If MsgBox("Der aktuelle Text wurde verändert! Wollen Sie die Änderungen speichern?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Speichern...") = MsgBoxResult.Yes Then
                    tsbSave_Click(tsbSave, EventArgs.Empty)
                End If
            End If

            Dim ti As TextInfo = CType(Me.trvContent.SelectedNode.Tag, TextInfo)

            Dim sLieg As String = ti.FileName.Substring(0, 6)

            ' Placeholder values come from the TM lookup rows whose KEY starts with the site code.
            Dim dtTemplates As DataTable = m_datasource.RunQuery("SELECT * FROM T_ALARMAN_LOOKUP WHERE TYP='TM' AND LEFT([KEY],6)=@lie", m_datasource.GetNewParameter("lie", sLieg))

            Dim dicTempl As New Dictionary(Of String, Dictionary(Of String, String))

            For Each dr As DataRow In dtTemplates.Rows
                ' KEY holds the 10-character filename prefix it applies to, followed by the
                ' placeholder name. A KEY of 14 characters gives prefix = characters 1–10 and
                ' placeholder = characters 11–14. When a KEY occurs twice, the first VALUE wins.
                Dim prefix As String = dr("KEY").ToString.Substring(0, 10)
                Dim placeholder As String = Mid(CType(dr("KEY"), String), 11)

                If Not dicTempl.ContainsKey(prefix) Then dicTempl.Add(prefix, New Dictionary(Of String, String))
                If Not dicTempl(prefix).ContainsKey(placeholder) Then dicTempl(prefix).Add(placeholder, CType(dr("VALUE"), String))
            Next

            Dim dtTexts As DataTable = m_datasource.RunQuery("SELECT * FROM T_ALARMAN_TEXT WHERE LEFT(FILENAME,6)=@lie", m_datasource.GetNewParameter("lie", sLieg))

            For Each dr As DataRow In dtTexts.Rows
                'Kommt immer der Type unter, deshalb von der Lieg herkommend
                Dim sText As String = ""
                ' Rows without TEXT_TEMPL are skipped, so their TEXT stays as last saved.
                If (dr("TEXT_TEMPL") & "") <> String.Empty Then
                    sText = CType(dr("TEXT_TEMPL"), String)

                    Dim prefix As String = dr("FILENAME").ToString.Substring(0, 10)

                    If dicTempl.ContainsKey(prefix) Then
                        For Each placeholder As String In dicTempl(prefix).Keys
                            ' Example: template "Fire in <ROOM>" and a TM row with KEY
                            ' "AAAAAA_BBBROOM" and VALUE "Lab" give "Fire in Lab" for every
                            ' FILENAME starting "AAAAAA_BBB". Placeholders without a TM row stay
                            ' as typed.
                            sText = sText.Replace("<" & placeholder & ">", dicTempl(prefix)(placeholder))
                        Next
                    End If

                    m_datasource.RunQuery("UPDATE T_ALARMAN_TEXT SET TEXT=@text WHERE ID=" & dr("ID"), m_datasource.GetNewParameter("text", sText))
                End If
            Next

            ' The tree must be cleared because FillTree only adds missing nodes. The check list
            ' goes with it since its nodes are discarded.
            Me.trvContent.Nodes.Clear()
            m_SelectedNodes.Clear()

            FillTree()

            ' Leaves are keyed by FILENAME, so a deep search finds the record again; if it is
            ' gone, nothing is selected.
            Dim lstNodes() As TreeNode = Me.trvContent.Nodes.Find(ti.FileName, True)

            If lstNodes IsNot Nothing AndAlso lstNodes.Length > 0 Then
                Me.trvContent.SelectedNode = lstNodes(0)
                Me.trvContent.SelectedNode.EnsureVisible()
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Umarbeiten der Vorlagen!" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Vorlagen umarbeiten...")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the person picker preset with the stored EDITORS list and writes the picked PNRs back.
    ''' The grid is only refreshed on the next selection.
    ''' </summary>
    Private Sub tsbEditors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEditors.Click
        Try
            Dim ti As TextInfo = CType(trvContent.SelectedNode.Tag, TextInfo)

            Dim Editors As String = m_datasource.GetValue("SELECT EDITORS FROM T_ALARMAN_TEXT WHERE ID=" & ti.Id) & ""

            Dim PersonSelector As New Persons.PersonSelector(Editors, 2, m_datasource, Persons.PersonSelector.FormContent.Mitarbeiter, Persons.PersonSelector.FormInitialState.Standard, Persons.PersonSelector.ExternalActions.FM, Nothing)

            If PersonSelector.ShowSelector(Me) = System.Windows.Forms.DialogResult.OK Then
                m_datasource.ExcecuteNonQuery("UPDATE T_ALARMAN_TEXT SET EDITORS=@editors WHERE ID=" & ti.Id, m_datasource.GetNewParameter("editors", PersonSelector.PNRs))
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Bearbeiter!" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Bearbeiter...")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the responsible people of the selected record, or empties the grid for id -1. Errors
    ''' are swallowed and leave the grid as it was.
    ''' </summary>
    Private Sub FillEditorsList(ByVal Id As Integer)
        Try
            If Id <> -1 Then
                Dim ti As TextInfo = CType(trvContent.SelectedNode.Tag, TextInfo)

                dgZust.DataSource = GetEditorsList(Id, ti.FileName)
            Else
                dgZust.DataSource = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns person details for the union of the record's EDITORS list and users found by group.
    ''' The query finds users with Status 10 in groups whose write-enabled policy for this plug-in
    ''' has a level above 100 and below 600. They must be linked to an fmsProject of ClassId 2 or 3
    ''' whose RKV_KEY equals the first ten FILENAME characters with "_" turned into "-".
    ''' </summary>
    Private Function GetEditorsList(ByVal Id As Integer, ByVal FileName As String) As DataTable
        Dim Editors As String = m_datasource.GetValue("SELECT EDITORS FROM T_ALARMAN_TEXT WHERE ID=" & Id) & ""
        ' The appended ";" and the trim below join EDITORS and query PNRs into one list: "111;222"
        ' plus query PNR 333 gives "111;222;333", so three parameters @pnr0 to @pnr2.
        Editors &= ";"
        Dim sSQL As String = "select distinct ixUser.PNR , GU.UserID , fms.RKV_KEY, fms.ClassId  from ixXTab " & vbCrLf
        sSQL &= "inner join fmsProject as fms on ixXTab.Id1 = fms.Id " & vbCrLf
        sSQL &= "inner Join" & vbCrLf
        sSQL &= "(" & vbCrLf
        sSQL &= "select distinct ixXTab.Id2 AS GID, ixXTab.Id1 AS UserID  from ixXTab where ixXTab.XId = 1 and ixXTab.Id1 in" & vbCrLf
        sSQL &= vbTab & "(" & vbCrLf
        sSQL &= vbTab & vbTab & "select ixUser.Id from ixUser " & vbCrLf
        sSQL &= vbTab & vbTab & "inner join ixXTab as UG on ixUser.Id = UG.Id1 and UG.XId = 1" & vbCrLf
        sSQL &= vbTab & vbTab & "inner join ixXTab as GR on UG.Id2 = GR.Id1 and GR.XId = 9" & vbCrLf
        sSQL &= vbTab & vbTab & "inner join T_RKVVSecPolicy as SECPOL on SECPOL.ID = GR.Id2 " & vbCrLf
        sSQL &= vbTab & vbTab & "WHERE SECPOL.ProvidedName = 'Alarmierungsmanagement' and (SECPOL.GroupLevel > 100 and SECPOL.GroupLevel < 600) And SECPOL.AllowWrite <> 0 and ixUser.Status = 10" & vbCrLf
        sSQL &= vbTab & ")" & vbCrLf
        sSQL &= ") AS GU on ixXTab.Id2 = gu.GID  " & vbCrLf
        sSQL &= "inner join ixUser on ixUser.Id = gu.UserID " & vbCrLf
        sSQL &= "where ixXTab.XId = 4 and fms.ClassId in (2,3)" & vbCrLf
        sSQL &= "and fms.RKV_KEY = @rkvkey"

        Dim dt As DataTable = m_datasource.RunQuery(sSQL, m_datasource.GetNewParameter("rkvkey", FileName.Substring(0, 10).Replace("_", "-")))

        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                Editors &= dr("PNR") & ";"
            Next
        End If

        Editors = Editors.TrimStart(";").TrimEnd(";")
        Dim pnrParams As New List(Of Data.Common.DbParameter)
        Dim pnrNames As New List(Of String)
        ' One parameter per entry keeps the PNRs out of the SQL text. An empty list still yields a
        ' single empty entry, so the IN list is never empty. A PNR listed twice only repeats a
        ' parameter, since IN matches each person once.
        For Each pnr As String In Editors.Split(";"c)
            pnrNames.Add("@pnr" & pnrParams.Count)
            pnrParams.Add(m_datasource.GetNewParameter("pnr" & pnrParams.Count, pnr))
        Next
        sSQL = "select distinct PNR,rtrim(IDENT) as ident,tel.HauptNrBez + ' ' + tel.Klappe as telnr," & vbCrLf
        sSQL &= "tel.Handy, tel.Email,tel.Abteilung,fms.fnam,fms.vnam,fms.pnr  from T_FMS_Person as fms" & vbCrLf
        ' tel.id is padded to seven digits to match PNR, e.g. 42 becomes 0000042. Without a
        ' matching phone row the phone columns are null.
        sSQL &= "left join T_telvz_vwMitarbeiterErw as tel  on fms.PNR = RIGHT('0000000' + convert(varchar,tel.id),7)" & vbCrLf
        sSQL &= "where fms.pnr in (" & String.Join(",", pnrNames) & ")" & vbCrLf
        sSQL &= "order by fms.fnam,fms.vnam,fms.pnr"

        Return m_datasource.RunQuery(sSQL, pnrParams.ToArray)
    End Function

    ''' <summary>
    ''' Only leaves enter m_SelectedNodes. Setting a child's Checked raises AfterCheck for that
    ''' child too, so checking a site, object or group reaches all its leaves.
    ''' </summary>
    Private Sub trvContent_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvContent.AfterCheck

        If TypeOf e.Node.Tag Is TextInfo Then
            If e.Node.Checked Then
                m_SelectedNodes.Add(e.Node)
            Else
                m_SelectedNodes.Remove(e.Node)
            End If
        End If

        For Each tnChild As TreeNode In e.Node.Nodes
            tnChild.Checked = e.Node.Checked
        Next
    End Sub

    ''' <summary>
    ''' Returns the checked leaves' FILENAMEs quoted and comma-separated, like 'A','B'. With nothing
    ''' checked it returns an empty string, which Reports_Click treats as no selection.
    ''' </summary>
    Private Function GetSelectedAlarmpoints() As String
        Dim sFiles As String = ""

        For Each tn As TreeNode In m_SelectedNodes
            Dim ti As TextInfo = CType(tn.Tag, TextInfo)

            sFiles &= "'" & ti.FileName & "',"
        Next

        Return sFiles.TrimEnd(",")
    End Function

    ''' <summary>
    ''' On the session key Alarm_ShowAlarm, selects the leaf with that record id, which runs the
    ''' usual BeforeSelect and AfterSelect handlers. A non-numeric value or an unknown id ends in
    ''' one warning.
    ''' </summary>
    Private Sub OnSessionValueChanged(ByVal sender As Object, ByVal e As SessionValueChangedEventArgs)
        Select Case e.Key
            Case "Alarm_ShowAlarm"
                Dim errorText As String = Nothing
                Try
                    Dim alarmId As Integer = CInt(e.NewValue)

                    Dim node = GetNodeById(trvContent.Nodes, alarmId)

                    If node IsNot Nothing Then
                        Me.trvContent.SelectedNode = node
                    Else
                        errorText = "Der Eintrag konnte nicht gefunden werden!"
                    End If
                Catch ex As Exception
                    errorText = ex.ToString()
                End Try

                If errorText IsNot Nothing Then
                    MsgBox("Es konnte nicht zu dem gewünschten Element navigiert werden!" & vbCrLf & errorText, MsgBoxStyle.Exclamation)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Depth-first search in tree order; returns the first node whose TextInfo.Id matches, or
    ''' Nothing.
    ''' </summary>
    Private Function GetNodeById(ByVal nodes As TreeNodeCollection, ByVal id As Integer) As TreeNode
        Dim result As TreeNode = Nothing

        For Each node As TreeNode In nodes
            If node.Tag IsNot Nothing AndAlso TypeOf node.Tag Is TextInfo AndAlso (DirectCast(node.Tag, TextInfo).Id = id) Then
                Return node
            Else
                result = GetNodeById(node.Nodes, id)
                If result IsNot Nothing Then
                    Return result
                End If
            End If
        Next

        Return result
    End Function

    Private Sub Reports_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim objects() As String = {"000000-000"}

            Dim sFiles As String = GetSelectedAlarmpoints()

            If sFiles IsNot Nothing AndAlso sFiles <> String.Empty Then
                Dim freps As New FReports(PlugInManager.ReportsPath, "ALARM", objects, m_datasource.Connection, "", LROOESecurityProvider.CurrentUser.Name, ReportWindowStyle.WithSelection, EnumReportAusgabe.Standard)

                AddHandler freps.FormClosing, AddressOf ReportFormClosing
                AddHandler freps.ArrangeReportWindows, AddressOf ArrangeReportWindows
                AddHandler freps.MinimizeReportWindows, AddressOf MinimizeWindows
                AddHandler freps.RestoreReportWindows, AddressOf RestoreWindows

                ' Lets OnUpdateReportDataset replace the report's data table with one widened by
                ' the responsible people.
                AddHandler freps.UpdateReportDataSetEvent, AddressOf OnUpdateReportDataset

                freps.SQLParameters.Add("@files", sFiles)

                m_ReportWindows.Add(freps.ID, freps)

                freps.StartPosition = FormStartPosition.CenterScreen
                freps.Show()
            Else
                MsgBox("Es wurden keine Meldungen für den Bericht ausgewählt.", MsgBoxStyle.Exclamation, "Berichte...")
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Öffnen des Berichtsfensters!" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Berichte...")
        End Try
    End Sub

    ''' Liefert ID's von Beständen, welche zur übergebenen VersionsID gehören
    Private Function GetRelatedVersionsOrActual(ByVal ds As ISHDataSource, ByVal SrcVersions As String, ByVal BerId As Integer, ByVal RKVId As String) As String
        ' Collects the DEST_VERS_ID of each relation found for SrcVersions and BerId. Only when
        ' there are none does it take the ID of each version of the site (first six RKVId
        ' characters) flagged BESTAND. The result is empty when neither query returns rows.
        Dim strRet As String = ""
        Dim dt As DataTable = FMVersionLayer.GetVersionRealtionsDestinations(ds, SrcVersions, BerId)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            For Each Row As DataRow In dt.Rows
                strRet &= Row("DEST_VERS_ID") & ","
            Next
            Return strRet.TrimEnd(",")
        Else
            Dim dtRet As DataTable = FMVersionLayer.GetVersionsByBerIdAndRKVId(ds, BerId, RKVId.Substring(0, 6), False)
            If dtRet IsNot Nothing AndAlso dtRet.Rows.Count > 0 Then
                For Each Row As DataRow In dtRet.Rows
                    If Row.Item("BESTAND") = True Then
                        strRet &= Row.Item("ID") & ","
                    End If
                Next
                Return strRet.TrimEnd(",")
            End If
        End If
        Return strRet
    End Function

    ''' <summary>
    ''' Builds a table with the report's columns plus PNR, NAME, TELNR, HANDY and EMAIL. Each source
    ''' row is copied once per responsible person, or kept once unchanged when it has none; a record
    ''' with three people becomes three rows differing only in the added columns. Each source row
    ''' costs two queries through GetEditorsList.
    ''' </summary>
    Private Sub OnUpdateReportDataset(ByVal sender As Object, ByVal e As BLL.LROOE.UpdateReportDataSetEventArgs)
        Dim tblResult As DataTable = e.Data.Clone


        tblResult.Columns.Add("PNR", GetType(System.String))
        tblResult.Columns.Add("NAME", GetType(System.String))
        tblResult.Columns.Add("TELNR", GetType(System.String))
        tblResult.Columns.Add("HANDY", GetType(System.String))
        tblResult.Columns.Add("EMAIL", GetType(System.String))

        For Each dr As DataRow In e.Data.Rows
            Dim tblEditors As DataTable = GetEditorsList(dr.Item("ID"), dr.Item("FILENAME"))
            If tblEditors.Rows.Count > 0 Then
                For Each drEd As DataRow In tblEditors.Rows
                    Dim nDr As DataRow = tblResult.Rows.Add(dr.ItemArray)
                    nDr.Item("PNR") = drEd.Item("PNR")
                    nDr.Item("NAME") = drEd.Item("IDENT")
                    nDr.Item("TELNR") = drEd.Item("TELNR")
                    nDr.Item("HANDY") = drEd.Item("HANDY")
                    nDr.Item("EMAIL") = drEd.Item("EMAIL")
                Next
            Else
                tblResult.Rows.Add(dr.ItemArray)
            End If
        Next

        ' Marks all added rows as unchanged before the table is handed back.
        tblResult.AcceptChanges()

        e.UpdatedData = tblResult

    End Sub

    ''' <summary>
    ''' Drops a closing window from m_ReportWindows, except when CloseAllReportWindows closes it,
    ''' since removing entries while that loop enumerates the dictionary would throw.
    ''' </summary>
    Private Sub ReportFormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Try
            Dim freps As FReports = sender
            Dim key As Guid = freps.ID

            If m_ReportWindows.ContainsKey(key) AndAlso freps.Tag <> "IGNORE" Then
                m_ReportWindows.Remove(key)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CloseAllReportWindows()
        Try
            For Each dlg As FReports In m_ReportWindows.Values
                ' "IGNORE" keeps ReportFormClosing from changing the dictionary during this loop;
                ' the dictionary is cleared once afterwards.
                dlg.Tag = "IGNORE"
                dlg.Close()
                dlg.Dispose()
            Next
            m_ReportWindows.Clear()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Pushes the current selection and floor ids to every open report window.
    ''' </summary>
    Private Sub UpdateReportWindows()
        'Änderung 10.04.12 Für den angezeigten Grundriss alle anzeigen
        Dim strFloorIds As String = ObjectKeyProvider.GetFloorIds_FromROOMs_SQLIn
        Dim FloorIdlist() As String = strFloorIds.Split(",")

        'Versionen nur der aktuellen Selektion
        Dim sRKVIds As String = ObjectKeyProvider.GetRKVIds_FromCurrentSel_SQLIn("NETTOFLAECHE") 'RKVIdList

        ' When the room selection gives no floor ids, the first graph object whose RKVId matches
        ' ?#####-000* (any character, five digits, "-000", then anything) supplies one quoted id:
        ' its first ten characters followed by -100.
        If strFloorIds = String.Empty AndAlso XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc IsNot Nothing AndAlso XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects.Count > 0 Then
            For Each v As ISH.ISH2DEngine.ISHGraphObjects.ISHGBase In XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects
                If v.RKVId <> String.Empty AndAlso v.RKVId Like "?#####-000*" Then
                    strFloorIds = "'" & v.RKVId.Substring(0, 10) & "-100'"
                    FloorIdlist = strFloorIds.Split(",")
                    Exit For
                End If
            Next
        End If

        For Each dlg As FReports In m_ReportWindows.Values
            dlg.SelectedObjects = sRKVIds
            dlg.ObjectList = FloorIdlist
        Next
    End Sub

    Private Sub ArrangeReportWindows(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim reportScreen As Screen = Screen.FromHandle(DirectCast(sender, FReports).Handle)
        ' Tiles the windows side by side over the working area of the screen that shows the
        ' sender. Example: 1920 pixels and 3 windows give width 640 at x 0, 640 and 1280; the
        ' quotient is rounded when converted to Int32.
        Dim width As Int32 = CType(reportScreen.WorkingArea.Width / m_ReportWindows.Count, Int32)
        Dim i As Int32 = 0
        For Each reportwindow As Form In m_ReportWindows.Values
            reportwindow.WindowState = FormWindowState.Normal
            reportwindow.Location = New Point(width * i, 0)
            reportwindow.Size = New Size(width, reportScreen.WorkingArea.Height)
            i += 1
        Next
    End Sub

    Private Sub MinimizeWindows(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each r As Form In m_ReportWindows.Values
            r.WindowState = FormWindowState.Minimized
        Next
    End Sub

    Private Sub RestoreWindows(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each r As Form In m_ReportWindows.Values
            r.WindowState = FormWindowState.Normal
        Next
    End Sub


    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        PlugInManager.ShowHelp(Me, "ms-its:hilfesystem.chm::/Alarm.chm::/Alarm.htm")
    End Sub

    Private Sub cmdPruefung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPruefung.Click
        Pruefen()
    End Sub

    ''' <summary>
    ''' Stamps the selected record with the server time and m_UID, mirrors the change into its
    ''' TextInfo and the two boxes, and raises the Termin event. Failures go through LogHandler
    ''' instead of a message box.
    ''' </summary>
    Private Sub Pruefen()
        Try
            Dim ti As TextInfo = CType(trvContent.SelectedNode.Tag, TextInfo)

            ' The stored date comes from the database clock via getdate(), while the node and
            ' boxes show the local Now, so the two can differ.
            Dim sql As String = "UPDATE T_ALARMAN_TEXT SET chdat=getdate(), chuid=" & m_UID & " WHERE ID=" & ti.Id
            m_datasource.ExcecuteNonQuery(sql)

            ti.CHUser = PlugInManager.Instance.SecurityProvider.CurrentUser.Name
            ti.CHDAT = Now
            ' Written back because TextInfo is a value type and ti is a copy.
            trvContent.SelectedNode.Tag = ti

            Me.tbCHDAT.Text = Now
            Me.tbCHUser.Text = PlugInManager.Instance.SecurityProvider.CurrentUser.Name

            CreateUpdateTermin(ti)

        Catch ex As Exception
            LogHandler.ShowError(GetType(AlarmierungMain), "Fehler beim Speichern der Daten " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises a Termin event for the record only when it has at least one responsible person;
    ''' otherwise the method does nothing. Their PNRs are joined with ";" and passed to
    ''' GetEmailFromPNR for the Email1 field.
    ''' </summary>
    Private Sub CreateUpdateTermin(ByVal info As TextInfo)

        Dim dt As DataTable = GetEditorsList(info.Id, info.FileName)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

            ' Termin anlegen
            Dim Termin As New ISH.BLL.PM.Parameters.Termin(String.Empty, TerminName, TerminBereich, TerminBereich, info.Id, info.Id.ToString, Now)
            Termin.Beschreibung = ""
            Dim strTBPNRs As String = ""
            For Each dr As DataRow In dt.Rows
                strTBPNRs &= dr("PNR") & ";"
            Next
            Termin.Email1 = FMCommon.GetEmailFromPNR(Me.m_datasource, strTBPNRs, False, "")
            BLL.FMTerminLayer.HandleTerminEvent(m_datasource, Termin, PlugInManager.Instance.SecurityProvider.CurrentUser.ID)
            ' -----------
        End If
    End Sub

    ''' <summary>
    ''' Per-leaf copy of a record, kept in the node's Tag. Being a structure, it is copied on every
    ''' cast, so each change must be written back to Tag, as tsbSave_Click and Pruefen do. CHDAT is
    ''' text, so the Now that Pruefen assigns is stored in its string form.
    ''' </summary>
    Private Structure TextInfo
        Public Id As Integer
        Public FileName As String
        Public Text As String
        Public TextTempl As String
        Public CHDAT As String
        Public CHUser As String

        Public Sub New(ByVal xId As Integer, ByVal xFileName As String, ByVal xText As String, ByVal xTextTempl As String, ByVal xDat As String, ByVal xUser As String)
            Id = xId
            FileName = xFileName
            Text = xText
            TextTempl = xTextTempl
            CHDAT = xDat
            CHUser = xUser
        End Sub
    End Structure
End Class
