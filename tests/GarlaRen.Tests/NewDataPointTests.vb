''' <summary>
''' Tests the dialog opened by tsbNew_Click: Fill builds the answer that TestHost.Dialogs hands to
''' the dialog, and each test checks the inserted row, the new tree node or the refusal message.
''' </summary>
Public Class NewDataPointTests
    ''' <summary>
    ''' Nothing for og or ug leaves that combo as preset; sites, when given, collects the liegid of
    ''' every offered site before anything changes. If OK leaves the dialog open, as after a
    ''' refusal, the dialog is closed so its modal loop ends.
    ''' </summary>
    Private Shared Function Fill(og As String, ug As String, slot As Integer, Optional sites As List(Of String) = Nothing) As Action(Of Form)
        Return Sub(dlg)
                   If sites IsNot Nothing Then sites.AddRange(TestHost.Find(Of ComboBox)(dlg, "cmbLieg").Items.Cast(Of DataRowView).Select(Function(r) CStr(r("liegid"))))
                   If og IsNot Nothing Then TestHost.Find(Of ComboBox)(dlg, "cmbOG").Text = og
                   If ug IsNot Nothing Then TestHost.Find(Of ComboBox)(dlg, "cmbUG").Text = ug
                   TestHost.Find(Of NumericUpDown)(dlg, "numPlatz").Value = slot
                   TestHost.Find(Of Button)(dlg, "cmdOK").PerformClick()
                   If dlg.Visible Then dlg.Close()
               End Sub
    End Function

    <Fact>
    Public Sub New_InsertsTheDataPointOfTheSelectedObject()
        Using host As New TestHost(5)
            host.Tree.SelectedNode = host.Tree.Nodes("123456").Nodes("001")
            Dim sites As New List(Of String)
            Dim shown = TestHost.Dialogs(Sub() host.Handler("tsbNew_Click"), Fill("ala", "al", 7, sites))
            Assert.Equal({"Neu..."}, shown)
            Assert.Equal({"123456"}, sites)
            ' FILENAME is site_object_group_subgroup_slot with a two-digit slot: "ala", "al" and 7
            ' give 123456_001_ALA_AL_07, in upper case.
            Assert.Equal(1L, TestHost.Value("SELECT count(*) FROM T_ALARMAN_TEXT WHERE FILENAME = '123456_001_ALA_AL_07'"))
            Assert.NotNull(host.Node("123456_001_ALA_AL_07"))
        End Using
    End Sub

    ' The group's node shows its lookup name; the dialog is preset with the codes of the selected node.
    <Fact>
    Public Sub New_PresetsTheCodesOfTheSelectedSubgroup()
        ' The group node keeps its key ALA although the lookup changes what it shows.
        Using host As New TestHost(1, "UPDATE T_ALARMAN_LOOKUP SET VALUE = 'Einbruch' WHERE KEY = 'ALA'")
            host.Tree.SelectedNode = host.Tree.Nodes("123456").Nodes("001").Nodes("ALA").Nodes("ST")
            TestHost.Dialogs(Sub() host.Handler("tsbNew_Click"), Fill(Nothing, Nothing, 7))
            Assert.NotNull(host.Node("123456_001_ALA_ST_07"))
        End Using
    End Sub

    <Theory>
    <InlineData("AL1", "AL", 8, "Die Obergruppe muß aus 3 Buchstaben bestehen!")>
    <InlineData("ALA", "A", 8, "Die Untergruppe muß aus 2 Buchstaben bestehen!")>
    <InlineData("ALA", "AL", 1, "Datenpunkt ist bereits vorhanden!")>
    Public Sub New_RefusesWrongGroupsAndExistingDataPoints(og As String, ug As String, slot As Integer, message As String)
        Using host As New TestHost(1)
            host.Tree.SelectedNode = host.Tree.Nodes("123456").Nodes("001")
            Dim shown = TestHost.Dialogs(Sub() host.Handler("tsbNew_Click"), Fill(og, ug, slot))
            ' shown(0) is the dialog's own title, so the refusal is the second window; a count of
            ' six shows that nothing was inserted.
            Assert.Contains(message, shown(1))
            Assert.Equal(6L, TestHost.Value("SELECT count(*) FROM T_ALARMAN_TEXT"))
        End Using
    End Sub
End Class
