' Example host: stands in for the facility-management host program and does only its part in starting
' the plug-in: data source, signed-in user, plug-in manager, the service and the plug-in's window.
Imports System.Configuration
Imports System.IO
Imports GarlaRen
Imports ISH
Imports ISH.BLL.LROOE
Imports ISH.PlugInLib
Imports ISH.Search
Imports ISH.XMLStructure

Module Host
    <STAThread>
    Sub Main(args As String())
        Dim ds As New ISHDataSource(ConfigurationManager.AppSettings("ConnectionString"))
        XMLProject.ActiveProject = New XMLProject With {.DefaultDataSource = ds}
        XMLProject.ActiveProject.DataSources.Add("DRARALIO_SQLServer", ds)

        Dim userId = CInt(If(args.Length > 0, args(0), ConfigurationManager.AppSettings("UserId")))
        Dim user = ds.RunQuery("SELECT id, pnr, name FROM ixuser WHERE id = @id", ds.GetNewParameter("id", userId)).Rows(0)
        LROOESecurityProvider.CurrentUser = New LROOEUser With {.ID = CInt(user("id")), .PNR = CStr(user("pnr")), .Name = CStr(user("name"))}

        PlugInManager.Instance = New PlugInManager With {.ReportsPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Reports")}
        Dim service As New AlarmierungMain_Service()

        Application.EnableVisualStyles()
        Dim window As New Form With {.Text = "Alarmierungsmanagement - " & LROOESecurityProvider.CurrentUser.Name, .Size = New Size(1340, 640)}
        Dim pluginMenu As New MenuStrip
        pluginMenu.Items.Add("Alarmierung")
        Dim hostMenu As New MenuStrip
        AddHandler hostMenu.Items.Add("Suchen…").Click, Sub() ShowSearch(window)
        Dim plugin As New AlarmierungMain With {.Dock = DockStyle.Fill, .ContainerForm = window, .ContainerFormMenu = pluginMenu, .PlugInManager = PlugInManager.Instance}
        window.Controls.Add(plugin)
        window.Controls.Add(pluginMenu)
        window.Controls.Add(hostMenu)
        window.MainMenuStrip = hostMenu
        Application.Run(window)
    End Sub

    ''' <summary>The host's search over the registered providers: a box per parameter and the result rows.</summary>
    Private Sub ShowSearch(owner As Form)
        For Each searchProvider In PlugInManager.Instance.SearchProviders.Values
            Dim search As New Form With {.Text = searchProvider.DisplayName, .Size = New Size(1000, 500)}
            Dim boxes As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
            Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
            For Each p In searchProvider.Parameters
                boxes.Controls.Add(New Label With {.Text = p.DisplayName, .AutoSize = True, .Margin = New Padding(3, 7, 0, 0)})
                boxes.Controls.Add(New TextBox With {.Tag = p, .Width = 120})
            Next
            Dim find As New Button With {.Text = "Suchen"}
            AddHandler find.Click, Sub()
                                       For Each box In boxes.Controls.OfType(Of TextBox)()
                                           CType(box.Tag, ISearchParameter).Value = If(box.Text = "", Nothing, box.Text)
                                       Next
                                       Dim result = searchProvider.Search(searchProvider.Parameters)
                                       grid.DataSource = Nothing
                                       If result Is Nothing Then Return
                                       grid.DataSource = result.Table
                                       For Each column As DataGridViewColumn In grid.Columns
                                           Dim source = result.Table.Columns(column.DataPropertyName)
                                           column.HeaderText = source.Caption
                                           column.Visible = CBool(source.ExtendedProperties("Visible"))
                                       Next
                                   End Sub
            AddHandler grid.CellDoubleClick, Sub(sender, e)
                                                 If e.RowIndex >= 0 Then SessionService.SetValue("Alarm_ShowAlarm", CType(grid.Rows(e.RowIndex).DataBoundItem, DataRowView)(searchProvider.ItemIDColumn))
                                             End Sub
            boxes.Controls.Add(find)
            search.AcceptButton = find
            search.Controls.Add(grid)
            search.Controls.Add(boxes)
            search.Show(owner)
        Next
    End Sub
End Module
