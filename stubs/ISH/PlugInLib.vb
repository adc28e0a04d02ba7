' Stand-in for the host program's plug-in library (ISH.PlugInLib): the host is not to be had here.
Imports ISH.XMLStructure.XMLDocument
Imports ISH.ISHCollections
Imports ISH.ISH2DEngine.ISHDocuments
Imports ISH.ISH2DEngine.ISHGraphObjects
Imports ISH.BLL.LROOE
Imports Wdock = WeifenLuo.WinFormsUI.Docking

Namespace PlugInLib

    Public Interface IPlugIn
        Function InitializePlugIn(GraphDoc As ISHGDocument, CurrXMLDoc As XMLDoc) As Boolean
        Property ContainerForm As Form
        Property ContainerFormMenu As MenuStrip
        Property DockingForm As Wdock.IDockContent
        Property PlugInManager As PlugInManager
        Event PlugInClosed(obj As Object)
        Event PlugInError(sender As Object, e As EventArgs, ErrorMessage As String)
        Sub CollectedDataChanged(sender As Object)
        Sub GraphDocChanged(GraphDoc As ISHGDocument)
        Sub InitializeContainerForm()
        Sub PublishInformation(Receiver As String, Sender As String, Key As String, Data As Object)
        Sub SelectedGraphElementsChanged(Elements As ISHHashArrayList)
        Sub UpgradeElementProperties(BaseElement As ISHGBase, Values As ISHTypeDescriptor)
        Sub UpgradeTypeDescriptorBeforSelect(SelectedObject As ISHTypeDescriptor)
        Sub XMLDocChanged(CurrXMLDoc As XMLDoc)
        Function QueryInformation(Key As String, Queried As String, sender As String) As Object
        Function ShutDownPlugIn() As Boolean
    End Interface

    ''' <summary>A plug-in with a window: the host sets the four properties before the control loads.</summary>
    Public MustInherit Class AbstractPlugInUC
        Inherits UserControl
        Implements IPlugIn

        Public Property ContainerForm As Form Implements IPlugIn.ContainerForm
        Public Property ContainerFormMenu As MenuStrip Implements IPlugIn.ContainerFormMenu
        Public Property DockingForm As Wdock.IDockContent Implements IPlugIn.DockingForm
        Public Property PlugInManager As PlugInManager Implements IPlugIn.PlugInManager

        Public Event PlugInClosed(obj As Object) Implements IPlugIn.PlugInClosed
        Public Event PlugInError(sender As Object, e As EventArgs, ErrorMessage As String) Implements IPlugIn.PlugInError

        Public Overridable Function InitializePlugIn(GraphDoc As ISHGDocument, CurrXMLDoc As XMLDoc) As Boolean Implements IPlugIn.InitializePlugIn
            Return True
        End Function
        Public Overridable Sub CollectedDataChanged(sender As Object) Implements IPlugIn.CollectedDataChanged
        End Sub
        Public Overridable Sub GraphDocChanged(GraphDoc As ISHGDocument) Implements IPlugIn.GraphDocChanged
        End Sub
        Public Overridable Sub InitializeContainerForm() Implements IPlugIn.InitializeContainerForm
        End Sub
        Public Overridable Sub PublishInformation(Receiver As String, Sender As String, Key As String, Data As Object) Implements IPlugIn.PublishInformation
        End Sub
        Public Overridable Sub SelectedGraphElementsChanged(Elements As ISHHashArrayList) Implements IPlugIn.SelectedGraphElementsChanged
        End Sub
        Public Overridable Sub UpgradeElementProperties(BaseElement As ISHGBase, Values As ISHTypeDescriptor) Implements IPlugIn.UpgradeElementProperties
        End Sub
        Public Overridable Sub UpgradeTypeDescriptorBeforSelect(SelectedObject As ISHTypeDescriptor) Implements IPlugIn.UpgradeTypeDescriptorBeforSelect
        End Sub
        Public Overridable Sub XMLDocChanged(CurrXMLDoc As XMLDoc) Implements IPlugIn.XMLDocChanged
        End Sub
        Public Overridable Function QueryInformation(Key As String, Queried As String, sender As String) As Object Implements IPlugIn.QueryInformation
            Return Nothing
        End Function
        Public Overridable Function ShutDownPlugIn() As Boolean Implements IPlugIn.ShutDownPlugIn
            Return True
        End Function
    End Class

    Public Class PlugInManager
        Public Shared Property Instance As PlugInManager
        Public ReadOnly Property SearchProviders As New Dictionary(Of Guid, Search.SearchProviderBase)
        Public Property ReportsPath As String
        Public ReadOnly Property SecurityProvider As New LROOESecurityProvider

        ''' <summary>No help viewer here: the topic is shown in a message box.</summary>
        Public Sub ShowHelp(owner As IWin32Window, topic As String)
            MessageBox.Show(owner, topic, "Hilfe")
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class PlugInInfoAttribute
        Inherits Attribute
        Public Sub New(name As String, hasWindow As Boolean, description As String, isService As Boolean, Optional group As String = "", Optional visible As Boolean = True)
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class SecurityInfoAttribute
        Inherits Attribute
        Public Sub New(providedName As String)
        End Sub
    End Class

End Namespace

Public Class SessionValueChangedEventArgs
    Inherits EventArgs
    Public Property Key As String
    Public Property NewValue As Object
End Class

Public Class SessionService
    Public Shared Event SessionValueChanged(sender As Object, e As SessionValueChangedEventArgs)

    Public Shared Sub SetValue(key As String, value As Object)
        RaiseEvent SessionValueChanged(Nothing, New SessionValueChangedEventArgs With {.Key = key, .NewValue = value})
    End Sub
End Class
