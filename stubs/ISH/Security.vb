' Stand-in for the host program's sign-in and rights (ISH.BLL.LROOE): the host is not to be had here.
' The rights are read from the host's tables (stubs/sql/host.sql).
Imports ISH.XMLStructure

Namespace BLL.LROOE

    Public Class LROOEUser
        Public Property ID As Integer
        Public Property PNR As String
        Public Property Name As String
    End Class

    Public Class LROOESecurityPolicy
        Public Property AllowRead As Boolean
        Public Property AllowWrite As Boolean
        Public Property GroupLevel As Integer
    End Class

    Public Class LROOESecurityProvider
        ''' <summary>The signed-in user; the host sets it.</summary>
        Public Shared Property CurrentUser As LROOEUser

        ''' <summary>The user's general policy for the plug-in; without one, no rights.</summary>
        Public Shared Function GetInheritedSecPolicy(providedName As String) As LROOESecurityPolicy
            Return ReadPolicy(providedName, Nothing)
        End Function

        ''' <summary>The user's policy for one site, else the general one; without either, no rights.</summary>
        Public Shared Function GetInheritedSecPolicyProjectDependend(providedName As String, liegId As String) As LROOESecurityPolicy
            Return ReadPolicy(providedName, liegId)
        End Function

        Private Shared Function ReadPolicy(providedName As String, liegId As String) As LROOESecurityPolicy
            Dim policy As New LROOESecurityPolicy
            If CurrentUser Is Nothing Then Return policy
            Dim ds = XMLProject.ActiveProject.DefaultDataSource
            Dim rows = ds.RunQuery("SELECT p.allowread, p.allowwrite, p.grouplevel FROM ixXTab ug " &
                "JOIN ixXTab gp ON gp.xid = 9 AND gp.id1 = ug.id2 JOIN T_RKVVSecPolicy p ON p.id = gp.id2 " &
                "WHERE ug.xid = 1 AND ug.id1 = @uid AND p.providedname = @name AND (p.liegid IS NULL OR p.liegid = @lieg) " &
                "ORDER BY p.liegid IS NULL, p.grouplevel",
                ds.GetNewParameter("uid", CurrentUser.ID), ds.GetNewParameter("name", providedName), ds.GetNewParameter("lieg", If(liegId, "")))
            If rows.Rows.Count > 0 Then
                policy.AllowRead = CInt(rows.Rows(0)("allowread")) <> 0
                policy.AllowWrite = CInt(rows.Rows(0)("allowwrite")) <> 0
                policy.GroupLevel = CInt(rows.Rows(0)("grouplevel"))
            End If
            Return policy
        End Function
    End Class

End Namespace
