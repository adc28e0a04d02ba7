Imports ISH.XMLStructure

''' <summary>
''' The placeholder values (T_ALARMAN_LOOKUP, TYP 'TM') of one site and object: KEY is the
''' 10-character FILENAME prefix followed by the placeholder's name, as tsbCalc_Click reads it.
''' </summary>
Public Class FTempl
    Private m_ds As ISHDataSource
    Private m_Prefix As String

    Public Sub New(ByVal ds As ISHDataSource, ByVal Prefix As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_ds = ds
        m_Prefix = Prefix
        Me.Text &= " " & Prefix
    End Sub

    Private Sub FTempl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dt As DataTable = m_ds.RunQuery("SELECT [KEY], [VALUE] FROM T_ALARMAN_LOOKUP WHERE TYP='TM' AND LEFT([KEY],10)=@prefix ORDER BY [KEY]", m_ds.GetNewParameter("prefix", m_Prefix))
        For Each dr As DataRow In dt.Rows
            dgValues.Rows.Add(Mid(CStr(dr("KEY")), 11), dr("VALUE"))
        Next
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            dgValues.EndEdit()
            m_ds.ExcecuteNonQuery("DELETE FROM T_ALARMAN_LOOKUP WHERE TYP='TM' AND LEFT([KEY],10)=@prefix", m_ds.GetNewParameter("prefix", m_Prefix))
            For Each row As DataGridViewRow In dgValues.Rows
                Dim name As String = row.Cells(colName.Index).Value & ""
                If Not row.IsNewRow AndAlso name <> "" Then
                    m_ds.ExcecuteNonQuery("INSERT INTO T_ALARMAN_LOOKUP (TYP,[KEY],[VALUE]) VALUES ('TM',@key,@value)", m_ds.GetNewParameter("key", m_Prefix & name), m_ds.GetNewParameter("value", row.Cells(colValue.Index).Value & ""))
                End If
            Next
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Vorlagen!" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Vorlagen...")
        End Try
    End Sub
End Class
