Imports ISH.BLL.LROOE

Public Class ReportTests
    Private Shared Function ReportButton(report As FReports, text As String) As Button
        Return report.Controls.OfType(Of FlowLayoutPanel).Single().Controls.OfType(Of Button).Single(Function(b) b.Text = text)
    End Function

    ''' <summary>The state last asked for: without a window manager under Xvfb, Mono reports every window as Normal.</summary>
    Private Shared Function AskedState(report As Form) As FormWindowState
        ' GetField returns Nothing where Form has no such private field, and GetValue then throws.
        Return CType(GetType(Form).GetField("window_state", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(report), FormWindowState)
    End Function

    <Fact>
    Public Sub Report_RepeatsTheCheckedDataPointsPerResponsiblePerson()
        Using host As New TestHost(1)
            ' Checking the site node is enough for the report to cover the site's data points 1 to
            ' 4.
            host.Tree.Nodes("123456").Checked = True
            DataPointTests.HeaderButton(host, "Berichte").PerformClick()
            Dim report = Application.OpenForms.OfType(Of FReports).Single()
            Dim grid = report.Controls.OfType(Of TabControl).Single().TabPages(0).Controls.OfType(Of DataGridView).Single()
            Dim rows = CType(grid.DataSource, DataTable).Rows.Cast(Of DataRow).ToList()
            ' There is one row per data point and responsible person, ordered by ID: point 1
            ' yields 0000002 and 0000004, and point 3 yields three persons.
            Assert.Equal({"1:0000002", "1:0000004", "2:0000002", "2:0000003", "3:0000005", "3:0000002", "3:0000004", "4:0000002"},
                         rows.Select(Function(r) r("ID") & ":" & r("PNR")))
            ' Row 3 is data point 2's second person, 0000003.
            Assert.Equal({"Schulz, Sara", "089 5678 300", "0170 1000003", "sara.schulz@example.org"}, {rows(3)("NAME"), rows(3)("TELNR"), rows(3)("HANDY"), rows(3)("EMAIL")})
        End Using
    End Sub

    <Fact>
    Public Sub Report_WindowsAreArrangedMinimizedAndRestoredTogether()
        Using host As New TestHost(1)
            Dim berichte = DataPointTests.HeaderButton(host, "Berichte")
            ' With nothing checked, the button only shows a message and opens no report.
            Assert.Equal({"Es wurden keine Meldungen für den Bericht ausgewählt."}, TestHost.Dialogs(Sub() berichte.PerformClick()))
            host.Node("123456_001_ALA_AL_01").Checked = True
            For i = 1 To 3
                berichte.PerformClick()
            Next
            Dim reports = Application.OpenForms.OfType(Of FReports).ToList()
            ReportButton(reports(0), "Minimieren").PerformClick()
            ' Minimizing from one report window applies to all of them, and restoring from another
            ' does the same.
            Assert.All(reports, Sub(r) Assert.Equal(FormWindowState.Minimized, AskedState(r)))
            ReportButton(reports(1), "Wiederherstellen").PerformClick()
            Assert.All(reports, Sub(r) Assert.Equal(FormWindowState.Normal, AskedState(r)))
            reports(2).Close()
            ReportButton(reports(0), "Anordnen").PerformClick()
            ' After the third window closes, Arrange tiles the two that remain side by side: with
            ' a working area 1920 wide, they sit at Left 0 and 960, each 960 wide.
            Dim half = Screen.FromHandle(reports(0).Handle).WorkingArea.Width \ 2
            Assert.Equal({0, half}, reports.Take(2).Select(Function(r) r.Left))
            Assert.Equal(half, reports(1).Width)
        End Using
    End Sub
End Class
