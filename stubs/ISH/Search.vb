' Stand-in for the host program's search (ISH.Search): the host is not to be had here.
Imports System.Data.Common
Imports System.Globalization
Imports ISH.BLL.LROOE

Namespace Search

    Public Interface ISearchParameter
        Enum Dataxs
            Standard
            M2M
        End Enum

        Enum Operand
            gleich
            gleich_oder_größer
        End Enum

        ReadOnly Property Name As String
        ReadOnly Property DisplayName As String
        ReadOnly Property ParameterType As Type
        ReadOnly Property DataType As Dataxs
        Property SQLName As String
        Property SQLOperand As Operand
        Property Value As Object
    End Interface

    Public Class SearchParameter
        Implements ISearchParameter

        Public ReadOnly Property Name As String Implements ISearchParameter.Name
        Public ReadOnly Property DisplayName As String Implements ISearchParameter.DisplayName
        Public ReadOnly Property ParameterType As Type Implements ISearchParameter.ParameterType
        Public ReadOnly Property DataType As ISearchParameter.Dataxs Implements ISearchParameter.DataType
        Public Property SQLName As String Implements ISearchParameter.SQLName
        Public Property SQLOperand As ISearchParameter.Operand Implements ISearchParameter.SQLOperand
        Public Property Value As Object Implements ISearchParameter.Value

        Public Sub New(name As String, displayName As String, parameterType As Type, dataType As ISearchParameter.Dataxs, description As String, visible As Boolean)
            Me.Name = name
            Me.DisplayName = displayName
            Me.ParameterType = parameterType
            Me.DataType = dataType
        End Sub

        Public Sub New(name As String, displayName As String, parameterType As Type, description As String, visible As Boolean)
            Me.New(name, displayName, parameterType, ISearchParameter.Dataxs.Standard, description, visible)
        End Sub
    End Class

    Public Interface ISearchResultList
        ReadOnly Property Table As DataTable
    End Interface

    Public Class SearchResult
        Implements ISearchResultList
        Public ReadOnly Property Table As New DataTable Implements ISearchResultList.Table
    End Class

    Public MustInherit Class SearchProviderBase
        Protected m_Id As Guid
        Protected m_Name As String
        Protected m_DisplayName As String
        Protected m_Description As String
        Protected m_PluginName As String
        Protected m_PluginIcon As Image
        Protected m_SortDateColumn As String
        Protected m_ItemIDColumn As String
        Protected m_ItemTitleColumn As String
        Protected m_Parameters As List(Of ISearchParameter)

        Public ReadOnly Property Id As Guid
            Get
                Return m_Id
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return m_DisplayName
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn As String
            Get
                Return m_ItemIDColumn
            End Get
        End Property

        Public ReadOnly Property Parameters As List(Of ISearchParameter)
            Get
                Return m_Parameters
            End Get
        End Property

        Public MustOverride Function Search(Parameter As List(Of ISearchParameter)) As ISearchResultList

        ''' <summary>
        ''' One condition over the parameters that have a value, joined with AND. The caller hands
        ''' only Item1 to its query, so the values stand in it as literals, quotes doubled.
        ''' </summary>
        Protected Function GetSQLWhere(parameters As List(Of ISearchParameter), onlyWithValue As Boolean, createParameter As Func(Of String, Object, DbParameter)) As Tuple(Of String)
            Dim conditions As New List(Of String)
            For Each p In parameters
                Dim text = If(p.Value, "").ToString().Replace("$PNR$", LROOESecurityProvider.CurrentUser.PNR)
                If text = "" Then Continue For
                Dim column = If(String.IsNullOrEmpty(p.SQLName), p.Name, p.SQLName)
                If p.ParameterType Is GetType(String) Then
                    Dim pattern = If(p.DataType = ISearchParameter.Dataxs.M2M, "%" & text & ";%", "%" & text & "%")
                    conditions.Add(column & " LIKE '" & pattern.Replace("'", "''") & "'")
                Else
                    Dim op = If(p.SQLOperand = ISearchParameter.Operand.gleich_oder_größer, " >= ", " = ")
                    conditions.Add(column & op & Decimal.Parse(text).ToString(CultureInfo.InvariantCulture))
                End If
            Next
            Return Tuple.Create(String.Join(" AND ", conditions))
        End Function

        Protected Sub AddResultColumn(result As SearchResult, name As String, caption As String, type As Type, visible As Boolean)
            Dim column = result.Table.Columns.Add(name, type)
            column.Caption = caption
            column.ExtendedProperties("Visible") = visible
        End Sub

        Protected Sub DataToResult(data As DataTable, result As SearchResult)
            For Each row As DataRow In data.Rows
                Dim target = result.Table.NewRow()
                For Each column As DataColumn In result.Table.Columns
                    If data.Columns.Contains(column.ColumnName) Then target(column) = row(column.ColumnName)
                Next
                result.Table.Rows.Add(target)
            Next
        End Sub
    End Class

End Namespace
