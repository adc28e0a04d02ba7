' Provides a search over alarm text records for the search framework, with results filtered by the
' current user's security policy. The constructor sets the base-class metadata and the parameter
' list that the framework offers. Search turns the chosen parameters into a WHERE fragment and
' runs the shared query in GetSearchProviderData. It then drops rows the user may not see, adds
' the display columns and copies the remaining rows into the result. The query derives property,
' object and lookup data from fixed character positions in the file name.
Imports ISH.Search
Imports ISH.XMLStructure
Imports ISH.BLL.LROOE
Imports System.Data.Common

Public Class AlarmierungMainSearchProvider
    Inherits SearchProviderBase
    ''' <summary>
    ''' Shared instance that the plug-in service creates and registers once; this class never
    ''' assigns it itself.
    ''' </summary>
    Private Shared m_Instance As AlarmierungMainSearchProvider
    Public Shared Property Instance As AlarmierungMainSearchProvider
        Get
            Return m_Instance
        End Get
        Set(value As AlarmierungMainSearchProvider)
            m_Instance = value
        End Set
    End Property

    Private m_ds As ISHDataSource

    ''' <summary>
    ''' The ID, title and sort column names set here must match columns that GetSearchProviderData
    ''' returns, because the base class reads result rows by these names.
    ''' </summary>
    Public Sub New(ds As ISHDataSource)
        m_Id = Guid.NewGuid
        m_ds = ds
        m_Name = "AlarmierungMainSearchProvider"
        m_DisplayName = "Suchen im Alamierungsmanagement"
        m_Description = m_DisplayName
        m_PluginName = "Alarmierungsmanagement"
        m_PluginIcon = My.Resources.PlugInIcon
        m_SortDateColumn = "SortDate"
        m_ItemIDColumn = "ID"
        m_ItemTitleColumn = "FILENAME"
        AddParameters()
    End Sub

    Private Sub AddParameters()
        m_Parameters = New List(Of ISearchParameter)
        m_Parameters.Add(New SearchParameter("Bearbeiter", "Bearbeiter", GetType(String), ISearchParameter.Dataxs.M2M, "Geben Sie eine PNR oder $PNR$ für die ausführende PNR ein", True))
        ' With the greater-or-equal operand and the DATEDIFF expression, a value of 3 matches
        ' records whose CHDAT is three or more calendar months back.
        Dim LastChangeMonth As New SearchParameter("LastChangeMonth", "Letzte Änderung", GetType(Integer), "vor x Monaten", True)
        LastChangeMonth.SQLName = "DATEDIFF(MONTH,CHDAT,GETDATE())"
        LastChangeMonth.SQLOperand = ISearchParameter.Operand.gleich_oder_größer
        m_Parameters.Add(LastChangeMonth)
        m_Parameters.Add(New SearchParameter("FILENAME", "Filename", GetType(String), "", True))
    End Sub

    Public Overrides Function Search(ByVal Parameter As List(Of ISearchParameter)) As ISearchResultList
        Try
            Dim result As SearchResult = New SearchResult()
            Dim SqlWhere As String = ""
            Dim SecurityPolicy As LROOESecurityPolicy = LROOESecurityProvider.GetInheritedSecPolicy(AlarmierungMain.ProvidedName)
            If SecurityPolicy.AllowRead Then
                ' Only Item1, the WHERE text, is used. It is passed as a string into the outer
                ' query of GetSearchProviderData.
                SqlWhere = GetSQLWhere(Parameter, True, Function(name, value) m_ds.GetNewParameter(name, value)).Item1
                Dim sqlTable As DataTable = GetSearchProviderData(m_ds, SqlWhere)
                If Not sqlTable Is Nothing Then
                    ' Rows are collected first and removed after the loop, because removing from
                    ' Rows while enumerating it would break the For Each.
                    Dim RowsToRemove As New ArrayList
                    ' Users at group level 100 or below keep every returned row. Above that level
                    ' each row is checked on its own.
                    If SecurityPolicy.GroupLevel > 100 AndAlso SecurityPolicy.AllowRead Then
                        For Each row As DataRow In sqlTable.Rows
                            Try
                                ' The first six file-name characters are the property id, which
                                ' gives the project-dependent policy. A file name shorter than six
                                ' characters makes Substring throw, and the Catch below then
                                ' removes the row.
                                Dim SecPol As LROOESecurityPolicy = LROOESecurityProvider.GetInheritedSecPolicyProjectDependend(AlarmierungMain.ProvidedName, row.Item("filename").ToString.Substring(0, 6))
                                ' At level 600 or above, rows are kept only when the user is named
                                ' in EDITORS. The project policy is not consulted in this branch.
                                If SecurityPolicy.GroupLevel >= 600 AndAlso SecurityPolicy.AllowRead Then
                                    ' The PNR is matched with its trailing semicolon. For example,
                                    ' EDITORS "A1;B2;" keeps the row for PNR "B2" but not for "B".
                                    If row.Item("EDITORS").ToString.Length = 0 OrElse Not row.Item("EDITORS").ToString.Contains(LROOESecurityProvider.CurrentUser.PNR & ";") Then
                                        RowsToRemove.Add(row)
                                    End If
                                ElseIf SecPol.AllowRead = False Then
                                    RowsToRemove.Add(row)
                                End If
                            Catch ex As Exception
                                RowsToRemove.Add(row)
                            End Try
                        Next
                    End If
                    For Each removeRow As DataRow In RowsToRemove
                        sqlTable.Rows.Remove(removeRow)
                    Next
                    ' Commits the removals so the table has no pending row states before it is
                    ' converted.
                    sqlTable.AcceptChanges()
                    'Result convertieren
                    AddResultColumns(result)
                    DataToResult(sqlTable, result)
                End If
            End If
            Return result
        Catch ex As Exception
            ' On any error the user sees a message box and the caller receives Nothing. When read
            ' access is denied, an empty result without columns is returned instead.
            MsgBox("Fehler beim Suchen nach Alarmierungen." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Fehler...")
        End Try
        Return Nothing
    End Function

    Public Sub AddResultColumns(ByRef result As SearchResult)
        If Not result Is Nothing Then
            AddResultColumn(result, "FILENAME", "Filename", GetType(String), True)
            AddResultColumn(result, "TEXT_TEMPL", "Text Vorlage", GetType(String), True)
            AddResultColumn(result, "TEXT", "Text", GetType(String), True)
            AddResultColumn(result, "Bearbeiter", "Bearbeiter", GetType(String), True)
            AddResultColumn(result, "CRDAT", "Erstellt", GetType(String), True)
            AddResultColumn(result, "CHDAT", "Geändert", GetType(String), True)
            AddResultColumn(result, "wirtschaftskoerper", "Wirtschaftskörper", GetType(String), True)
            AddResultColumn(result, "bez", "Objektbez.", GetType(String), True)
            AddResultColumn(result, "ID", "ID", GetType(String), False)
            AddResultColumn(result, "SortDate", "SortDate", GetType(Date), False)
            AddResultColumn(result, "liegid", "LIEGID", GetType(String), False)
            AddResultColumn(result, "LastChangeMonth", "Lezte Änderung", GetType(String), False)
        End If
    End Sub

    ''' <summary>
    ''' The inner select computes SortDate, LastChangeMonth and Bearbeiter. The filter is applied to
    ''' the outer alias x, so a WHERE fragment can refer to these computed columns and to CHDAT.
    ''' </summary>
    Public Shared Function GetSearchProviderData(ds As ISHDataSource, Optional sqlFilter As String = "") As DataTable
        Dim SqlString As String = ""
        'Sql
        SqlString += "select * from (" & vbCrLf
        SqlString += "SELECT T_ALARMAN_TEXT.*, t_liegenschaft.wirtschaftskoerper, t_objekt.bez, oglook.value as og, uglook.value as ug,t_liegenschaft.liegid" & vbCrLf
        SqlString += ", T_ALARMAN_TEXT.CHDAT as SortDate, DATEDIFF(MONTH,T_ALARMAN_TEXT.CHDAT,GETDATE()) as LastChangeMonth" & vbCrLf
        ' Bearbeiter is EDITORS followed by the distinct PNRs of users with write access at group
        ' levels 101 to 599, linked to matching projects of class 2 or 3. STUFF drops the leading
        ' ';' and a trailing ';' is added. For example, ";P1;P2" becomes "P1;P2;". ISNULL gives ''
        ' when no user matches.
        SqlString += ",(isnull(T_ALARMAN_TEXT.EDITORS,'') + " & vbCrLf
        SqlString += "ISNULL(stuff((" & vbCrLf
        SqlString += "select distinct ';' +  ixUser.PNR   from ixXTab " & vbCrLf
        SqlString += "inner join fmsProject as fms on ixXTab.Id1 = fms.Id " & vbCrLf
        SqlString += "inner Join" & vbCrLf
        SqlString += "(" & vbCrLf
        SqlString += "select distinct ixXTab.Id2 AS GID, ixXTab.Id1 AS UserID  from ixXTab where ixXTab.XId = 1 and ixXTab.Id1 in" & vbCrLf
        SqlString += "(" & vbCrLf
        SqlString += "select ixUser.Id from ixUser " & vbCrLf
        SqlString += "inner join ixXTab as UG on ixUser.Id = UG.Id1 and UG.XId = 1" & vbCrLf
        SqlString += "inner join ixXTab as GR on UG.Id2 = GR.Id1 and GR.XId = 9" & vbCrLf
        SqlString += "inner join T_RKVVSecPolicy as SECPOL on SECPOL.ID = GR.Id2 " & vbCrLf
        SqlString += "WHERE SECPOL.ProvidedName = 'Alarmierungsmanagement' and (SECPOL.GroupLevel > 100 and SECPOL.GroupLevel < 600) And SECPOL.AllowWrite <> 0" & vbCrLf
        SqlString += ")" & vbCrLf
        SqlString += ") AS GU on ixXTab.Id2 = gu.GID  " & vbCrLf
        SqlString += "inner join ixUser on ixUser.Id = gu.UserID " & vbCrLf
        SqlString += "where ixXTab.XId = 4 and fms.ClassId in (2,3)" & vbCrLf
        ' RKV_KEY is compared with the first 10 characters of the file name, with "_" changed to
        ' "-", as in GetEditorsList.
        SqlString += "and fms.RKV_KEY = REPLACE(LEFT(T_ALARMAN_TEXT.FILENAME,10),'_','-')" & vbCrLf
        SqlString += "for xml path('')" & vbCrLf
        SqlString += "),1,1,'') + ';','') " & vbCrLf
        SqlString += ") as Bearbeiter" & vbCrLf
        SqlString += "FROM T_ALARMAN_TEXT" & vbCrLf
        ' File-name layout assumed by these joins, using 1-based SQL positions: 1 to 6 property
        ' id, 8 to 10 object id, 12 to 14 OG lookup key, 16 to 17 UG lookup key.
        SqlString += "left join t_liegenschaft on left(t_alarman_text.filename,6)= t_liegenschaft.liegid " & vbCrLf
        SqlString += "left join t_objekt on left(t_alarman_text.filename,6)=t_objekt.liegid and substring(t_alarman_text.filename,8,3)=t_objekt.objid " & vbCrLf
        SqlString += "left join t_alarman_lookup as oglook on substring(T_ALARMAN_TEXT.filename,12,3)=oglook.[key] and 'OG'=oglook.typ" & vbCrLf
        SqlString += "left join t_alarman_lookup as uglook on substring(T_ALARMAN_TEXT.filename,16,2)=uglook.[key] and 'UG'=uglook.typ" & vbCrLf
        SqlString += ") as x" & vbCrLf
        ' "1=1" lets the optional filter always be appended with AND.
        SqlString += "WHERE 1=1" & vbCrLf
        If sqlFilter <> "" Then SqlString += " AND " & sqlFilter & vbCrLf
        SqlString += "order by CHDAT" & vbCrLf

        Return ds.RunQuery(SqlString)
    End Function
End Class
