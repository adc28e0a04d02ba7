' Stand-in for the host program's controls, theme and error log: the host is not to be had here.
Public Class ISH_TreeView
    Inherits TreeView
End Class

Public Class ISH_DataGridView
    Inherits DataGridView
End Class

Namespace ISH_Theming
    Public Class Theming
        Public Shared ReadOnly Property CurrentTheme As New Theming
        Public ReadOnly Property AccentColor As Color = Color.SteelBlue
        Public ReadOnly Property TextColor As Color = Color.Black
        Public ReadOnly Property InfoColor As Color = Color.LightYellow
    End Class
End Namespace

''' <summary>The header bar of a plug-in's window: a title and the buttons "Berichte" and "Hilfe".</summary>
Public Class ucHeader
    Inherits UserControl

    Private ReadOnly m_Title As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .Font = New Font("Arial", 14)}
    Private WithEvents m_Reports As New Button With {.Text = "Berichte", .Dock = DockStyle.Right, .Visible = False}
    Private WithEvents m_Help As New Button With {.Text = "Hilfe", .Dock = DockStyle.Right, .Visible = False}

    Public Event ReportClicked As EventHandler
    Public Event HelpClicked As EventHandler

    Public Sub New()
        Controls.AddRange(New Control() {m_Title, m_Reports, m_Help})
    End Sub

    Public Property Title As String
        Get
            Return m_Title.Text
        End Get
        Set(value As String)
            m_Title.Text = value
        End Set
    End Property

    Public Property ShowReports As Boolean
        Get
            Return m_Reports.Visible
        End Get
        Set(value As Boolean)
            m_Reports.Visible = value
        End Set
    End Property

    Public Property ShowHelp As Boolean
        Get
            Return m_Help.Visible
        End Get
        Set(value As Boolean)
            m_Help.Visible = value
        End Set
    End Property

    Private Sub m_Reports_Click(sender As Object, e As EventArgs) Handles m_Reports.Click
        RaiseEvent ReportClicked(Me, e)
    End Sub

    Private Sub m_Help_Click(sender As Object, e As EventArgs) Handles m_Help.Click
        RaiseEvent HelpClicked(Me, e)
    End Sub
End Class

Public Class LogHandler
    Public Shared Sub ShowError(source As Type, message As String, ex As Exception)
        MessageBox.Show(message, source.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
End Class
