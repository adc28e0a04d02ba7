' Stand-in for the host program's report window (ISH.BLL.LROOE): the host's report renderer is not to
' be had here, so each report query's rows are shown in a grid.
Imports System.Data.Common
Imports System.IO

Namespace BLL.LROOE

    Public Enum ReportWindowStyle
        Standard
        WithSelection
    End Enum

    Public Enum EnumReportAusgabe
        Standard
    End Enum

    Public Class UpdateReportDataSetEventArgs
        Inherits EventArgs
        Public Property Data As DataTable
        Public Property UpdatedData As DataTable
    End Class

    ''' <summary>
    ''' Runs every *.sql of the report folder reportsPath\category on the connection, each key of
    ''' SQLParameters replaced by its text, and shows the rows, or those the handler of
    ''' UpdateReportDataSetEvent hands back.
    ''' </summary>
    Public Class FReports
        Inherits Form

        Private ReadOnly m_Folder As String
        Private ReadOnly m_Connection As DbConnection
        Private ReadOnly m_Tabs As New TabControl With {.Dock = DockStyle.Fill}

        Public ReadOnly Property ID As Guid = Guid.NewGuid
        Public ReadOnly Property SQLParameters As New Dictionary(Of String, String)
        Public Property SelectedObjects As String
        Public Property ObjectList As String()

        Public Event ArrangeReportWindows As EventHandler
        Public Event MinimizeReportWindows As EventHandler
        Public Event RestoreReportWindows As EventHandler
        Public Event UpdateReportDataSetEvent(sender As Object, e As UpdateReportDataSetEventArgs)

        Public Sub New(reportsPath As String, category As String, objects As String(), connection As DbConnection, filter As String, userName As String, style As ReportWindowStyle, ausgabe As EnumReportAusgabe)
            m_Folder = Path.Combine(reportsPath, category)
            m_Connection = connection
            ObjectList = objects
            Text = "Bericht " & category & " - " & userName
            Size = New Size(900, 500)
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
            buttons.Controls.Add(NewButton("Anordnen", Sub() RaiseEvent ArrangeReportWindows(Me, EventArgs.Empty)))
            buttons.Controls.Add(NewButton("Minimieren", Sub() RaiseEvent MinimizeReportWindows(Me, EventArgs.Empty)))
            buttons.Controls.Add(NewButton("Wiederherstellen", Sub() RaiseEvent RestoreReportWindows(Me, EventArgs.Empty)))
            Controls.Add(m_Tabs)
            Controls.Add(buttons)
        End Sub

        Private Shared Function NewButton(caption As String, onClick As Action) As Button
            Dim b As New Button With {.Text = caption, .AutoSize = True}
            AddHandler b.Click, Sub() onClick()
            Return b
        End Function

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            For Each file In Directory.GetFiles(m_Folder, "*.sql")
                Dim sql = System.IO.File.ReadAllText(file)
                For Each p In SQLParameters
                    sql = sql.Replace(p.Key, p.Value)
                Next
                Dim args As New UpdateReportDataSetEventArgs With {.Data = New DataTable}
                Using cmd = m_Connection.CreateCommand()
                    cmd.CommandText = sql
                    Using reader = cmd.ExecuteReader()
                        args.Data.Load(reader)
                    End Using
                End Using
                RaiseEvent UpdateReportDataSetEvent(Me, args)
                Dim page As New TabPage(Path.GetFileNameWithoutExtension(file))
                page.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .DataSource = If(args.UpdatedData, args.Data)})
                m_Tabs.TabPages.Add(page)
            Next
        End Sub

        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            m_Connection.Dispose()
            MyBase.OnFormClosed(e)
        End Sub
    End Class

End Namespace
