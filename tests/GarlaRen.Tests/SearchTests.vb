Imports ISH.PlugInLib

Public Class SearchTests
    <Fact>
    Public Sub Service_RegistersTheSearchProviderOnce()
        Using New TestHost(1, show:=False)
            ' Both singletons are cleared so that each constructor below starts afresh; without a
            ' PlugInManager the service registers no provider.
            AlarmierungMainSearchProvider.Instance = Nothing
            PlugInManager.Instance = Nothing
            Dim withoutManager As New AlarmierungMain_Service()
            Assert.Null(AlarmierungMainSearchProvider.Instance)
            PlugInManager.Instance = New PlugInManager
            Dim first As New AlarmierungMain_Service(), second As New AlarmierungMain_Service()
            ' Two more services are built, yet the manager holds only one key, the provider's Id.
            Assert.Equal({AlarmierungMainSearchProvider.Instance.Id}, PlugInManager.Instance.SearchProviders.Keys)
        End Using
    End Sub

    ' Users: 1 GroupLevel 100, 3 GroupLevel 500 (PNR 0000003), 4 GroupLevel 600 reading only,
    ' 5 may not read site 654321. PNR 0000002 is a group editor of 123456-001 and 123456-002 only.
    <Theory>
    <InlineData(1, "", "Bearbeiter", "0000002", "1,2,3,4")>
    <InlineData(3, "", "Bearbeiter", "$PNR$", "2,5,6")>
    <InlineData(1, "", "LastChangeMonth", "3", "1,4")>
    <InlineData(1, "", "FILENAME", "654321", "5,6")>
    <InlineData(4, "", "", "", "1,3,6")>
    <InlineData(5, "", "", "", "1,2,3,4")>
    <InlineData(5, "UPDATE T_RKVVSecPolicy SET grouplevel = 550 WHERE id = 302", "", "", "1,2,3,4")>
    <InlineData(1, "UPDATE T_RKVVSecPolicy SET allowread = 0 WHERE id = 100", "", "", "")>
    Public Sub Search_FindsByParameterAndRights(userId As Integer, sql As String, name As String, value As String, ids As String)
        ' show:=False builds no AlarmierungMain, so only the search provider is exercised.
        Using New TestHost(userId, sql, show:=False)
            AlarmierungMainSearchProvider.Instance = Nothing
            Dim service As New AlarmierungMain_Service()
            ' Single requires that the constructor above registered exactly one provider.
            Dim provider = PlugInManager.Instance.SearchProviders.Values.Single()
            For Each p In provider.Parameters
                ' Every parameter except the named one is set to Nothing; with an empty name none
                ' is set, and only the user's rights limit the hits.
                p.Value = If(p.Name = name, value, Nothing)
            Next
            Dim result = provider.Search(provider.Parameters).Table
            ' Both sides are sorted by FILENAME, so the provider's row order does not matter.
            Assert.Equal(TestHost.FileNames(ids), result.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("FILENAME"))).OrderBy(Function(f) f, StringComparer.Ordinal))
            ' An empty result is checked only for having no rows, not for its columns.
            If ids = "" Then Return
            Assert.Equal({"FILENAME", "TEXT_TEMPL", "TEXT", "Bearbeiter", "CRDAT", "CHDAT", "wirtschaftskoerper", "bez", "ID", "SortDate", "liegid", "LastChangeMonth"},
                         result.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        End Using
    End Sub
End Class
