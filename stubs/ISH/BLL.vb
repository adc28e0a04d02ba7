' Stand-in for the host program's business layer (ISH.BLL): the host is not to be had here. Appointments
' go to the host table T_TERMIN (stubs/sql/host.sql).
Imports ISH.XMLStructure

Namespace BLL.PM.Parameters
    Public Class Termin
        Public Property Name As String
        Public Property Bereich As String
        Public Property RefId As Integer
        ''' <summary>Empty: the appointment is removed.</summary>
        Public Property Datum As String
        Public Property Beschreibung As String
        Public Property Email1 As String

        Public Sub New(id As String, name As String, bereich As String, modul As String, refId As Integer, refKey As String, datum As String)
            Me.Name = name
            Me.Bereich = bereich
            Me.RefId = refId
            Me.Datum = datum
        End Sub
    End Class
End Namespace

Namespace BLL
    Public Class FMTerminLayer
        ''' <summary>Writes the appointment, one per area, name and reference id, or removes it when its date is empty.</summary>
        Public Shared Sub HandleTerminEvent(ds As ISHDataSource, termin As PM.Parameters.Termin, userId As Integer)
            ds.ExcecuteNonQuery("DELETE FROM T_TERMIN WHERE bereich = @bereich AND name = @name AND refid = @refid",
                ds.GetNewParameter("bereich", termin.Bereich), ds.GetNewParameter("name", termin.Name), ds.GetNewParameter("refid", termin.RefId))
            If termin.Datum = "" Then Return
            ds.ExcecuteNonQuery("INSERT INTO T_TERMIN (bereich, name, refid, datum, beschreibung, email1, uid) VALUES (@bereich, @name, @refid, @datum, @beschreibung, @email1, @uid)",
                ds.GetNewParameter("bereich", termin.Bereich), ds.GetNewParameter("name", termin.Name), ds.GetNewParameter("refid", termin.RefId),
                ds.GetNewParameter("datum", CDate(termin.Datum)), ds.GetNewParameter("beschreibung", termin.Beschreibung),
                ds.GetNewParameter("email1", termin.Email1), ds.GetNewParameter("uid", userId))
        End Sub
    End Class

    ''' <summary>Versions of the host's inventories; no caller here reaches it.</summary>
    Public Class FMVersionLayer
        Public Shared Function GetVersionRealtionsDestinations(ds As ISHDataSource, srcVersions As String, berId As Integer) As DataTable
            Return Nothing
        End Function

        Public Shared Function GetVersionsByBerIdAndRKVId(ds As ISHDataSource, berId As Integer, rkvId As String, withHistory As Boolean) As DataTable
            Return Nothing
        End Function
    End Class
End Namespace

Namespace BLL.Common
    Public Class FMCommon
        ''' <summary>The e-mail addresses of the persons "pnr;pnr;", joined with ";".</summary>
        Public Shared Function GetEmailFromPNR(ds As ISHDataSource, pnrs As String, withNames As Boolean, separatorText As String) As String
            Dim list = pnrs.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim rows = ds.RunQuery("SELECT email FROM T_telvz_vwMitarbeiterErw WHERE lpad(id::text, 7, '0') = ANY(@pnrs) AND email <> '' ORDER BY email",
                ds.GetNewParameter("pnrs", list))
            Return String.Join(";", rows.Rows.Cast(Of DataRow).Select(Function(r) r("email").ToString()))
        End Function
    End Class
End Namespace
