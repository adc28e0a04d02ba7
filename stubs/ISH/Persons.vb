' Stand-in for the host program's person selector (ISH.Persons): the host is not to be had here.
Imports ISH.XMLStructure

Namespace Persons
    ''' <summary>A dialog with the persons of T_FMS_Person, those of the given "pnr;pnr;" list checked.</summary>
    Public Class PersonSelector
        Inherits Form

        Public Enum FormContent
            Mitarbeiter
        End Enum

        Public Enum FormInitialState
            Standard
        End Enum

        Public Enum ExternalActions
            FM
        End Enum

        Private ReadOnly m_List As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}

        Public Sub New(pnrs As String, mode As Integer, ds As ISHDataSource, content As FormContent, state As FormInitialState, actions As ExternalActions, owner As Object)
            Text = "Personen auswählen"
            Dim selected = pnrs.Split(";"c)
            For Each row As DataRow In ds.RunQuery("SELECT pnr, fnam, vnam FROM T_FMS_Person ORDER BY fnam, vnam").Rows
                m_List.Items.Add(New KeyValuePair(Of String, String)(row("pnr").ToString(), row("fnam") & ", " & row("vnam") & " (" & row("pnr") & ")"), selected.Contains(row("pnr").ToString()))
            Next
            m_List.DisplayMember = "Value"
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Controls.Add(m_List)
            Controls.Add(ok)
            AcceptButton = ok
        End Sub

        Public Function ShowSelector(owner As IWin32Window) As DialogResult
            Return ShowDialog(owner)
        End Function

        ''' <summary>The checked persons as "pnr;pnr;".</summary>
        Public ReadOnly Property PNRs As String
            Get
                Return String.Concat(m_List.CheckedItems.Cast(Of KeyValuePair(Of String, String)).Select(Function(p) p.Key & ";"))
            End Get
        End Property
    End Class
End Namespace
