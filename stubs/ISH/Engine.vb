' Stand-in for the host program's drawing engine and its selection: the host is not to be had here,
' and no drawing is ever open.
Namespace ISH2DEngine.ISHDocuments
    Public Class ISHGDocument
        Public ReadOnly Property GraphObjects As New List(Of ISHGraphObjects.ISHGBase)
    End Class
End Namespace

Namespace ISH2DEngine.ISHGraphObjects
    Public Class ISHGBase
        Public Property RKVId As String = ""
    End Class
End Namespace

Namespace ISHCollections
    Public Class ISHHashArrayList
    End Class

    Public Class ISHTypeDescriptor
    End Class
End Namespace

''' <summary>The drawing's current selection: nothing is selected here.</summary>
Public Class ObjectKeyProvider
    Public Shared Function GetFloorIds_FromROOMs_SQLIn() As String
        Return ""
    End Function

    Public Shared Function GetRKVIds_FromCurrentSel_SQLIn(layer As String) As String
        Return ""
    End Function
End Class
