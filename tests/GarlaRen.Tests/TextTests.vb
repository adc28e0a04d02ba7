''' <summary>
''' Tests editing of a data point's text template: the KeyPress limits, the save prompt when leaving
''' an edited node, saving with stamps and an appointment, regenerating TEXT from placeholder
''' values, and the placeholder dialog. Texts gives an ordered FILENAME=TEXT snapshot of all data
''' points for comparison.
''' </summary>
Public Class TextTests
    ''' <summary>
    ''' This is data point 1.
    ''' </summary>
    Private Const Leaf As String = "123456_001_ALA_AL_01"

    Private Shared Function Texts() As String()
        Return TestHost.Ds.RunQuery("SELECT FILENAME, TEXT FROM T_ALARMAN_TEXT ORDER BY FILENAME").Rows.Cast(Of DataRow).Select(Function(r) String.Concat(r(0), "=", r(1))).ToArray()
    End Function

    ' The handler refuses any key but Backspace at 25 lines, and any key but Backspace and Enter on
    ' a line of 74 characters.
    <Theory>
    <InlineData(25, 10, "a", "Achtung, es können nicht mehr als 25 Zeilen dargestellt werden!")>
    <InlineData(1, 74, "a", "Achtung, es können nicht mehr als 75 Zeichen pro Zeile dargestellt werden!")>
    <InlineData(1, 73, "a", Nothing)>
    <InlineData(24, 74, vbCr, Nothing)>
    Public Sub Input_RefusesKeysPastTheLimits(lines As Integer, length As Integer, key As String, message As String)
        Using host As New TestHost(1)
            host.SelectNode(Leaf)
            Dim box = host.Find(Of TextBox)("txtTextTempl")
            ' Builds the given number of lines, each of length x's, joined by CRLF, and puts the
            ' caret at the end. With this, 25 lines of 10 refuse "a", one line of 74 refuses a
            ' 75th character, one line of 73 allows it, and Enter after 24 lines of 74 opens a
            ' 25th.
            box.Text = String.Join(vbCrLf, Enumerable.Repeat(New String("x"c, length), lines))
            box.SelectionStart = box.TextLength
            Dim e As New KeyPressEventArgs(key(0))
            Dim shown = TestHost.Dialogs(Sub() host.Handler("txtTextTempl_KeyPress", box, e))
            ' Handled set to True is the refusal.
            Assert.Equal(message IsNot Nothing, e.Handled)
            ' Only the first line of each message is compared, split at the carriage return.
            Assert.Equal(If(message Is Nothing, New String() {}, {message}), shown.Select(Function(s) s.Split(ChrW(13))(0)))
            ' tsbSave's Tag marks unsaved edits: an accepted key sets it, and a refused one leaves
            ' it Nothing.
            Assert.Equal(message Is Nothing, host.Tool("tsbSave").Tag IsNot Nothing)
        End Using
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub Input_EditedTextAsksToSaveBeforeAnotherNodeIsSelected(yes As Boolean)
        Using host As New TestHost(1)
            host.SelectNode(Leaf)
            Dim box = host.Find(Of TextBox)("txtTextTempl")
            box.Text = "Alarm im <Haus>"
            ' The key press marks the text as edited, which makes the next selection ask.
            host.Handler("txtTextTempl_KeyPress", box, New KeyPressEventArgs("a"c))
            Dim shown = TestHost.Dialogs(Sub() host.SelectNode("123456_001_ALA_ST_02"), If(yes, CType(AddressOf TestHost.Yes, Action(Of Form)), AddressOf TestHost.No))
            Assert.Equal("Sie haben den Text verändert ohne zu speichern! Wollen Sie den Text jetzt speichern?", shown(0))
            ' Yes stores the new template and No keeps the demo one; in both cases the edit mark
            ' is cleared.
            Assert.Equal(If(yes, "Alarm im <Haus>", "Einbruchalarm im <Haus>" & vbCrLf & "Bitte <Ort> prüfen."), TestHost.Value("SELECT TEXT_TEMPL FROM T_ALARMAN_TEXT WHERE ID = 1"))
            Assert.Null(host.Tool("tsbSave").Tag)
        End Using
    End Sub

    <Fact>
    Public Sub Save_WritesStampsSchedulesAndRegenerates()
        Using host As New TestHost(1)
            host.SelectNode(Leaf)
            ' The template is set without any key press, and saving still writes it.
            host.Find(Of TextBox)("txtTextTempl").Text = "Alarm im <Haus>"
            Dim shown = TestHost.Dialogs(Sub() host.Handler("tsbSave_Click"))
            Assert.Equal({"Der Text wurde erfolgreich gespeichert!"}, shown)
            Dim row = TestHost.Ds.RunQuery("SELECT TEXT, TEXT_TEMPL, CHUID, CHDAT FROM T_ALARMAN_TEXT WHERE ID = 1").Rows(0)
            ' TEXT is the template with <Haus> filled in from prefix 123456_001, so "Alarm im
            ' <Haus>" gives "Alarm im Verwaltungsgebäude Haus 1"; CHUID is the signed-in user, 1.
            Assert.Equal({"Alarm im Verwaltungsgebäude Haus 1", "Alarm im <Haus>", "1"}, {row(0).ToString(), row(1).ToString(), row(2).ToString()})
            Assert.InRange(CDate(row(3)), Now.AddMinutes(-1), Now.AddMinutes(1))
            ' The appointment is matched by refid, bereich and name, and lists the responsible
            ' persons' addresses.
            Assert.Equal("max.meier@example.org;willi.wagner@example.org", TestHost.Value("SELECT email1 FROM T_TERMIN WHERE refid = 1 AND bereich = 'Alarmierungsmanagement' AND name = 'Alarmierung'"))
            ' After saving, the same data point stays selected and txtText shows the new text.
            Assert.Equal(Leaf, host.Tree.SelectedNode.Name)
            Assert.Equal("Alarm im Verwaltungsgebäude Haus 1", host.Find(Of TextBox)("txtText").Text)
        End Using
    End Sub

    ' 123456_003 has no placeholder values and keeps its placeholders; an empty template keeps TEXT;
    ' the other site is not touched.
    <Fact>
    Public Sub Regenerate_FillsThePlaceholdersOfTheSelectedSite()
        ' Haus becomes Haus A for 123456_001 and 654321_001; 123456_003 gets a row with no lookup
        ' values, and 123456_002 gets one with an empty template.
        Using host As New TestHost(1, "UPDATE T_ALARMAN_LOOKUP SET VALUE = 'Haus A' WHERE KEY IN ('123456_001Haus', '654321_001Haus');" &
                                      "INSERT INTO T_ALARMAN_TEXT (FILENAME, TEXT, TEXT_TEMPL) VALUES ('123456_003_ALA_AL_01', '', 'Im <Haus> <Haus>'), ('123456_002_ALA_AL_09', 'Alt', '');")
            host.SelectNode("123456_001_ALA_ST_02")
            host.Handler("tsbCalc_Click")
            ' Traced: site 123456's points under 001 now read Haus A, while 654321 still reads
            ' Bettenhaus although its Haus value changed. In 003, <Haus> appears twice and both
            ' placeholders stay.
            Assert.Equal({"123456_001_ALA_AL_01=Einbruchalarm im Haus A" & vbCrLf & "Bitte Eingangshalle prüfen.",
                          "123456_001_ALA_ST_02=Störung der Alarmanlage im Haus A",
                          "123456_001_BMA_AL_03=Feueralarm im Haus A" & vbCrLf & "Sammelplatz vor Eingangshalle.",
                          "123456_002_ALA_AL_01=Alarm in der Werkstatt" & vbCrLf & "Zugang über Rolltor Hof.",
                          "123456_002_ALA_AL_09=Alt",
                          "123456_003_ALA_AL_01=Im <Haus> <Haus>",
                          "654321_001_BMA_AL_01=Feueralarm im Bettenhaus, Station 3",
                          "654321_001_STE_ST_12=Störung der Steuerung, Station 3"}, Texts())
            Assert.Equal("123456_001_ALA_ST_02", host.Tree.SelectedNode.Name)
            Assert.Equal("Störung der Alarmanlage im Haus A", host.Find(Of TextBox)("txtText").Text)
        End Using
    End Sub

    ' The user changes a value, removes a row and types a new placeholder into the grid's empty row.
    <Fact>
    Public Sub Placeholders_AreEditedForTheSelectedPrefixOnly()
        Using host As New TestHost(1)
            host.SelectNode(Leaf)
            Dim listed As String() = Nothing
            ' The dialog's title names the selected prefix, and its grid lists the names without
            ' that prefix.
            Dim shown = TestHost.Dialogs(Sub() host.Handler("tsbTempl_Click"),
                Sub(dlg)
                    Dim grid = TestHost.Find(Of DataGridView)(dlg, "dgValues")
                    listed = grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Concat(r.Cells(0).Value, "=", r.Cells(1).Value)).ToArray()
                    grid.Rows(0).Cells(1).Value = "Haus B"
                    ' Removing row 1 (Ort) makes index 1 the grid's empty new row, which the loop
                    ' fills cell by cell through the editing control, as typing would.
                    grid.Rows.RemoveAt(1)
                    Dim typed = {"Etage", "2. OG"}
                    For column = 0 To 1
                        grid.CurrentCell = grid.Rows(1).Cells(column)
                        grid.BeginEdit(True)
                        grid.EditingControl.Text = typed(column)
                    Next
                    TestHost.Find(Of Button)(dlg, "cmdOK").PerformClick()
                End Sub)
            Assert.Equal({"Vorlagen... 123456_001"}, shown)
            Assert.Equal({"Haus=Verwaltungsgebäude Haus 1", "Ort=Eingangshalle"}, listed)
            ' Only the 123456_001 keys change: Haus is updated, Ort removed and Etage added; each
            ' key is stored as prefix plus name.
            Assert.Equal({"123456_001Etage=2. OG", "123456_001Haus=Haus B", "123456_002Haus=Werkstatt", "123456_002Ort=Rolltor Hof", "654321_001Haus=Bettenhaus", "654321_001Ort=Station 3"},
                         TestHost.Ds.RunQuery("SELECT KEY || '=' || VALUE FROM T_ALARMAN_LOOKUP WHERE TYP = 'TM' ORDER BY KEY").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
            host.Find(Of TextBox)("txtTextTempl").Text = "Im <Haus>, <Etage>"
            TestHost.Dialogs(Sub() host.Handler("tsbSave_Click"))
            ' The new placeholder is filled in when saving: "Im <Haus>, <Etage>" becomes "Im Haus
            ' B, 2. OG".
            Assert.Equal("Im Haus B, 2. OG", host.Find(Of TextBox)("txtText").Text)
        End Using
    End Sub
End Class
