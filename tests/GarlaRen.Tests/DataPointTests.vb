''' <summary>
''' Drives the data point tree of AlarmierungMain through TestHost: each test selects a node, calls
''' a private handler or clicks a button, lets TestHost.Dialogs answer the modal windows, and then
''' checks the tree and the database. Every host is built in a Using block, so the data is reloaded
''' before each test and the forms are closed after it.
''' </summary>
Public Class DataPointTests
    ' Data point 6 is the only one of group STE; with a second one in its subgroup only the leaf goes.
    <Theory>
    <InlineData("", "STE")>
    <InlineData("INSERT INTO T_ALARMAN_TEXT (FILENAME) VALUES ('654321_001_STE_ST_13')", "654321_001_STE_ST_12")>
    Public Sub Delete_RemovesRowAppointmentAndEmptyParents(sql As String, goneKey As String)
        ' The appended T_TERMIN row with refid 6 is data point 6's appointment, which the delete
        ' must remove as well.
        Using host As New TestHost(1, sql & ";INSERT INTO T_TERMIN (bereich, name, refid, datum) VALUES ('Alarmierungsmanagement', 'Alarmierung', 6, now())")
            host.SelectNode("654321_001_STE_ST_12")
            host.Handler("tsbDelete_Click")
            ' Find with True searches all levels by key: no "STE" node means the whole group went,
            ' and no full FILENAME means only the leaf did.
            Assert.Empty(host.Tree.Nodes.Find(goneKey, True))
            Assert.NotNull(host.Tree.Nodes("654321").Nodes("001").Nodes("BMA"))
            ' count(*) comes back as a 64-bit integer, hence 0L.
            Assert.Equal(0L, TestHost.Value("SELECT count(*) FROM T_ALARMAN_TEXT WHERE ID = 6"))
            Assert.Equal(0L, TestHost.Value("SELECT count(*) FROM T_TERMIN"))
        End Using
    End Sub

    <Fact>
    Public Sub Editors_TheSelectorsChoiceReplacesEditors()
        Using host As New TestHost(1)
            host.SelectNode("123456_001_BMA_AL_03")
            Dim offered As String() = Nothing
            TestHost.Dialogs(Sub() host.Handler("tsbEditors_Click"),
                Sub(dlg)
                    Dim list = dlg.Controls.OfType(Of CheckedListBox).Single()
                    offered = list.CheckedItems.Cast(Of KeyValuePair(Of String, String)).Select(Function(p) p.Key).ToArray()
                    list.SetItemChecked(0, True)
                    list.SetItemChecked(list.Items.Count - 1, False)
                    dlg.DialogResult = DialogResult.OK
                End Sub)
            ' Traced: 0000005 and 0000004 start checked; checking entry 0 (0000001) and unchecking
            ' the last (0000004) stores 0000001 and 0000005, each followed by a semicolon.
            Assert.Equal({"0000005", "0000004"}, offered)
            Assert.Equal("0000001;0000005;", TestHost.Value("SELECT EDITORS FROM T_ALARMAN_TEXT WHERE ID = 3"))
        End Using
    End Sub

    <Fact>
    Public Sub Check_StampsShowsAndSchedules()
        Using host As New TestHost(3)
            host.SelectNode("123456_001_ALA_ST_02")
            host.Find(Of Button)("cmdPruefung").PerformClick()
            ' CHUID takes the signed-in user's ID, 3, and CHDAT takes the current time, within a
            ' minute.
            Assert.Equal(3, TestHost.Value("SELECT CHUID FROM T_ALARMAN_TEXT WHERE ID = 2"))
            Assert.InRange(CDate(TestHost.Value("SELECT CHDAT FROM T_ALARMAN_TEXT WHERE ID = 2")), Now.AddMinutes(-1), Now.AddMinutes(1))
            Assert.Equal("Schulz, Sara", host.Find(Of TextBox)("tbCHUser").Text)
            Assert.InRange(CDate(host.Find(Of TextBox)("tbCHDAT").Text), Now.AddMinutes(-1), Now.AddMinutes(1))
            Assert.Equal("max.meier@example.org;sara.schulz@example.org", TestHost.Value("SELECT email1 FROM T_TERMIN WHERE refid = 2"))
        End Using
    End Sub

    <Fact>
    Public Sub Navigate_SessionValueSelectsTheDataPoint()
        Using host As New TestHost(1)
            ISH.SessionService.SetValue("Alarm_ShowAlarm", 5)
            Assert.Equal("654321_001_BMA_AL_01", host.Tree.SelectedNode.Name)
            ' No data point 99 exists, so the navigation ends in the message box that Dialogs
            ' captures.
            Dim shown = TestHost.Dialogs(Sub() ISH.SessionService.SetValue("Alarm_ShowAlarm", 99))
            Assert.Equal({"Es konnte nicht zu dem gewünschten Element navigiert werden!" & vbCrLf & "Der Eintrag konnte nicht gefunden werden!"}, shown)
        End Using
    End Sub

    <Fact>
    Public Sub Help_HandsTheTopicToTheHost()
        Using host As New TestHost(1)
            Dim shown = TestHost.Dialogs(Sub() HeaderButton(host, "Hilfe").PerformClick())
            Assert.Equal({"ms-its:hilfesystem.chm::/Alarm.chm::/Alarm.htm"}, shown)
        End Using
    End Sub

    ''' <summary>
    ''' Single throws unless the header in panTop holds exactly one button with that caption;
    ''' ReportTests uses this helper too.
    ''' </summary>
    Friend Shared Function HeaderButton(host As TestHost, text As String) As Button
        Return host.Find(Of Panel)("panTop").Controls.OfType(Of ISH.ucHeader).Single().Controls.OfType(Of Button).Single(Function(b) b.Text = text)
    End Function
End Class
