''' <summary>
''' Checks what selecting a data point shows: its generated text, its template, its change stamps
''' and the grid of responsible persons, which joins the point's EDITORS with its project's group
''' editors.
''' </summary>
Public Class SelectTests
    <Fact>
    Public Sub Select_ShowsTextsAndResponsiblePersons()
        Using host As New TestHost(1)
            host.SelectNode("123456_001_ALA_AL_01")
            Assert.Equal("Einbruchalarm im Verwaltungsgebäude Haus 1" & vbCrLf & "Bitte Eingangshalle prüfen.", host.Find(Of TextBox)("txtText").Text)
            Assert.Equal("Einbruchalarm im <Haus>" & vbCrLf & "Bitte <Ort> prüfen.", host.Find(Of TextBox)("txtTextTempl").Text)
            ' The expected value is the stored CHDAT's ToString, so both sides use the same
            ' culture format.
            Assert.Equal(TestHost.Value("SELECT CHDAT FROM T_ALARMAN_TEXT WHERE ID = 1").ToString(), host.Find(Of TextBox)("tbCHDAT").Text)
            Assert.Equal("Admin, Anna", host.Find(Of TextBox)("tbCHUser").Text)
            Assert.Equal({"0000002|Meier, Max|030 1234 200|0170 1000002|max.meier@example.org",
                          "0000004|Wagner, Willi|089 5678 400|0170 1000004|willi.wagner@example.org"}, Persons(host))
        End Using
    End Sub

    ' Group editors are the active users (Status 10) of groups with a write policy of level 101 to 599
    ' on the object's project; EDITORS of data point 1 holds 0000004, its project's group holds 0000002.
    <Theory>
    <InlineData("UPDATE ixuser SET status = 0 WHERE id = 2")>
    <InlineData("UPDATE T_RKVVSecPolicy SET allowwrite = 0 WHERE id = 300")>
    <InlineData("UPDATE T_RKVVSecPolicy SET grouplevel = 600 WHERE id = 300")>
    <InlineData("UPDATE T_RKVVSecPolicy SET grouplevel = 100 WHERE id = 300")>
    Public Sub Select_GroupEditorsFollowTheirPolicy(sql As String)
        Using host As New TestHost(1, sql)
            host.SelectNode("123456_001_ALA_AL_01")
            ' Each update breaks one condition for 0000002: inactive status, no write right, level
            ' 600 above 599, or level 100 below 101. Only the EDITORS entry 0000004 is left.
            Assert.Equal({"0000004|Wagner, Willi|089 5678 400|0170 1000004|willi.wagner@example.org"}, Persons(host))
        End Using
    End Sub

    Private Shared Function Persons(host As TestHost) As String()
        ' Produces one string per grid row, with the cells' formatted values joined by "|".
        Return host.Find(Of DataGridView)("dgZust").Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.FormattedValue))).ToArray()
    End Function
End Class
