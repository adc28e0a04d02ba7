Imports System.IO
Imports System.Reflection
Imports ISH
Imports ISH.BLL.LROOE
Imports ISH.PlugInLib
Imports ISH.XMLStructure

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Does the host's part for one test: the demo database (stubs/sql/demo.sql) plus the test's own
''' rows, the data source registered as DRARALIO_SQLServer, a signed-in user, the plug-in manager,
''' and AlarmierungMain in a shown container form.
''' </summary>
Public Class TestHost
    Implements IDisposable

    ''' <summary>
    ''' One data source is shared by every test; because all tests truncate and refill the same
    ''' database, the assembly attribute above turns off parallel runs.
    ''' </summary>
    Public Shared ReadOnly Ds As New ISHDataSource("Host=localhost;Username=alarman;Password=alarman;Database=alarman")
    Public ReadOnly Window As New Form With {.Size = New Drawing.Size(1340, 640)}
    Public ReadOnly Main As AlarmierungMain

    ''' <summary>
    ''' Order matters: the test's sql runs after the demo data so that it can change those rows, and
    ''' the user is read only after both. userId must exist in ixuser, otherwise Rows(0) throws.
    ''' </summary>
    Public Sub New(userId As Integer, Optional sql As String = "", Optional show As Boolean = True)
        ' RESTART IDENTITY resets the ID sequences, so the demo rows get the same IDs in every
        ' test, which the tests rely on.
        Ds.ExcecuteNonQuery("TRUNCATE T_ALARMAN_TEXT, T_ALARMAN_LOOKUP, t_liegenschaft, t_objekt, ixuser, ixXTab, T_RKVVSecPolicy, fmsProject, T_FMS_Person, T_telvz_vwMitarbeiterErw, T_TERMIN RESTART IDENTITY")
        Ds.ExcecuteNonQuery(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "demo.sql")))
        If sql <> "" Then Ds.ExcecuteNonQuery(sql)
        XMLProject.ActiveProject = New XMLProject With {.DefaultDataSource = Ds}
        XMLProject.ActiveProject.DataSources.Add("DRARALIO_SQLServer", Ds)
        Dim user = Ds.RunQuery("SELECT id, pnr, name FROM ixuser WHERE id = @id", Ds.GetNewParameter("id", userId)).Rows(0)
        LROOESecurityProvider.CurrentUser = New LROOEUser With {.ID = userId, .PNR = CStr(user("pnr")), .Name = CStr(user("name"))}
        PlugInManager.Instance = New PlugInManager With {.ReportsPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Reports")}
        ' Without show, Main stays Nothing, so Find, Tree, Tool and Handler cannot be used.
        If Not show Then Return
        Main = New AlarmierungMain With {.Dock = DockStyle.Fill, .ContainerForm = Window, .ContainerFormMenu = New MenuStrip, .PlugInManager = PlugInManager.Instance}
        Window.Controls.Add(Main)
        Window.Controls.Add(Main.ContainerFormMenu)
        ' Showing the window and pumping the message loop once lets the control's load-time work
        ' run before the test acts.
        Window.Show()
        Application.DoEvents()
    End Sub

    Public Function Find(Of T As Control)(name As String) As T
        Return Find(Of T)(Main, name)
    End Function

    ''' <summary>The one control of that name within parent, at any depth.</summary>
    Public Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    Public Function Tool(name As String) As ToolStripItem
        Return Find(Of ToolStrip)("ToolStrip1").Items(name)
    End Function

    Public ReadOnly Property Tree As TreeView
        Get
            Return Find(Of TreeView)("trvContent")
        End Get
    End Property

    Public Function Node(key As String) As TreeNode
        ' Returns Nothing when no node has the key, and throws if several do.
        Return Tree.Nodes.Find(key, True).SingleOrDefault()
    End Function

    ''' <summary>Selects a node as a click does.</summary>
    Public Sub SelectNode(key As String)
        ' Setting SelectedNode raises the tree's selection events, so the plug-in reacts as it
        ' would to a click.
        Tree.SelectedNode = Node(key)
    End Sub

    ''' <summary>Calls one of the plug-in's own event handlers, as its control's event would.</summary>
    Public Sub Handler(name As String, Optional sender As Object = Nothing, Optional e As EventArgs = Nothing)
        ' Only private instance methods are found; e defaults to EventArgs.Empty, and handlers
        ' that need other arguments must be given them.
        GetType(AlarmierungMain).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, {sender, If(e, EventArgs.Empty)})
    End Sub

    Public Shared Function Value(sql As String) As Object
        Return Ds.GetValue(sql)
    End Function

    ''' <summary>The FILENAMEs of the data points with the IDs "1,3,…", sorted.</summary>
    Public Shared Function FileNames(ids As String) As String()
        ' An empty ids string gives an empty array and so no rows; the Integer array binds to the
        ' ANY parameter.
        Dim list = ids.Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(AddressOf Integer.Parse).ToArray()
        Return Ds.RunQuery("SELECT FILENAME FROM T_ALARMAN_TEXT WHERE ID = ANY(@ids) ORDER BY FILENAME", Ds.GetNewParameter("ids", list)).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()
    End Function

    ''' <summary>
    ''' Runs action; each modal window it opens is handed in turn to the next answer, and closed with
    ''' OK when none is left. Returns each window's message, or its title where it has none.
    ''' </summary>
    Public Shared Function Dialogs(action As Action, ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' The timer ticks on the UI thread while a modal window's own
                                   ' loop runs, so it sees each dialog once the dialog is shown;
                                   ' handled keeps a dialog from being answered twice.
                                   For Each f In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.Modal AndAlso f.Visible AndAlso handled.Add(f) Then
                                           ' The private field msgbox_text exists on message boxes
                                           ' here; any other form yields Nothing, and its title is
                                           ' recorded instead.
                                           Dim message = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)
                                           seen.Add(CStr(If(message, f.Text)))
                                           ' The nth window gets answers(n-1); past the end of
                                           ' answers, a window is closed with OK.
                                           Dim answer = If(seen.Count <= answers.Length, answers(seen.Count - 1), Sub(d) d.DialogResult = DialogResult.OK)
                                           ' BeginInvoke runs the answer after the Tick handler
                                           ' returns, inside the dialog's loop. A failing answer
                                           ' is stored and its window closed so that action can
                                           ' return, and the error is rethrown afterwards.
                                           f.BeginInvoke(Sub()
                                                             Try
                                                                 answer(f)
                                                             Catch ex As Exception
                                                                 failure = ex
                                                                 f.Close()
                                                             End Try
                                                         End Sub)
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
            ' Lets queued BeginInvoke calls and timer ticks run before the timer is disposed.
            Application.DoEvents()
        Finally
            timer.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception("An answer failed", failure)
        Return seen
    End Function

    Public Shared Sub Yes(f As Form)
        f.DialogResult = DialogResult.Yes
    End Sub

    Public Shared Sub No(f As Form)
        f.DialogResult = DialogResult.No
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clears the backing field of SessionService's shared SessionValueChanged event, so later
        ' SetValue calls reach no handler of an earlier test's control.
        GetType(SessionService).GetField("SessionValueChangedEvent", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        ' The list is copied with ToList because closing forms changes OpenForms.
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        Window.Dispose()
    End Sub
End Class
