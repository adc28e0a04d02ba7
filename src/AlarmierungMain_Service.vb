' Registers the alarm search provider with the plug-in manager when the plug-in is constructed.
' Every other plug-in interface member is an empty stub or returns a fixed value, so the plug-in
' has no form, menu or docking window.
Imports ISH.PlugInLib
Imports ISH.XMLStructure
Imports ISH.XMLStructure.XMLDocument
Imports ISH.ISHCollections
Imports ISH.ISH2DEngine.ISHDocuments
Imports ISH.ISH2DEngine.ISHGraphObjects
Imports Wdock = WeifenLuo.WinFormsUI.Docking

<PlugInInfoAttribute("AlarmierungsmanagementService", False, "Alarmierungsmanagement Service.", True)>
<SecurityInfoAttribute("Alarmierungsmanagement")>
Public Class AlarmierungMain_Service
    Implements IPlugIn

    Sub New()
        RegisterSearchProvider()
    End Sub

    ''' <summary>
    ''' Registration happens only when a plug-in manager exists and no provider instance has been
    ''' created yet. Constructing the plug-in again therefore does not add the provider a second
    ''' time.
    ''' </summary>
    Private Sub RegisterSearchProvider()
        If Not ISH.PlugInLib.PlugInManager.Instance Is Nothing Then
            If AlarmierungMainSearchProvider.Instance Is Nothing Then
                ' Requires an active project at construction time, since its default data source
                ' is handed to the provider for all later queries.
                AlarmierungMainSearchProvider.Instance = New AlarmierungMainSearchProvider(ISH.XMLStructure.XMLProject.ActiveProject.DefaultDataSource)
                ' The provider's generated Guid is the key in the manager's search provider
                ' collection.
                ISH.PlugInLib.PlugInManager.Instance.SearchProviders.Add(AlarmierungMainSearchProvider.Instance.Id, AlarmierungMainSearchProvider.Instance)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reports success without doing anything, because all setup is done in the constructor.
    ''' </summary>
    Public Function InitializePlugIn(GraphDoc As ISHGDocument, CurrXMLDoc As XMLDoc) As Boolean Implements IPlugIn.InitializePlugIn
        Return True
    End Function

    Public Property ContainerForm As Form Implements IPlugIn.ContainerForm
        Get
            Return Nothing
        End Get
        Set(value As Form)
        End Set
    End Property

    Public Property ContainerFormMenu As MenuStrip Implements IPlugIn.ContainerFormMenu
        Get
            Return Nothing
        End Get
        Set(value As MenuStrip)
        End Set
    End Property

    Public Property DockingForm As Wdock.IDockContent Implements IPlugIn.DockingForm
        Get
            Return Nothing
        End Get
        Set(value As Wdock.IDockContent)
        End Set
    End Property

    Public Property PlugInManager As PlugInManager Implements IPlugIn.PlugInManager
        Get
            Return Nothing
        End Get
        Set(value As PlugInManager)
        End Set
    End Property

    Public Event PlugInClosed(obj As Object) Implements IPlugIn.PlugInClosed
    Public Event PlugInError(sender As Object, e As System.EventArgs, ErrorMessage As String) Implements IPlugIn.PlugInError


    Public Sub CollectedDataChanged(sender As Object) Implements IPlugIn.CollectedDataChanged

    End Sub

    Public Sub GraphDocChanged(GraphDoc As ISHGDocument) Implements IPlugIn.GraphDocChanged

    End Sub

    Public Sub InitializeContainerForm() Implements IPlugIn.InitializeContainerForm

    End Sub

    Public Sub PublishInformation(Receiver As String, Sender As String, Key As String, Data As Object) Implements IPlugIn.PublishInformation

    End Sub

    Public Sub SelectedGraphElementsChanged(Elements As ISHHashArrayList) Implements IPlugIn.SelectedGraphElementsChanged

    End Sub

    Public Sub UpgradeElementProperties(BaseElement As ISHGBase, Values As ISHTypeDescriptor) Implements IPlugIn.UpgradeElementProperties

    End Sub

    Public Sub UpgradeTypeDescriptorBeforSelect(SelectedObject As ISHTypeDescriptor) Implements IPlugIn.UpgradeTypeDescriptorBeforSelect

    End Sub

    Public Sub XMLDocChanged(CurrXMLDoc As XMLDoc) Implements IPlugIn.XMLDocChanged

    End Sub

    Public Function QueryInformation(Key As String, Queried As String, sender As String) As Object Implements IPlugIn.QueryInformation
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True without unregistering the search provider or clearing its shared instance.
    ''' </summary>
    Public Function ShutDownPlugIn() As Boolean Implements IPlugIn.ShutDownPlugIn
        Return True
    End Function
End Class
