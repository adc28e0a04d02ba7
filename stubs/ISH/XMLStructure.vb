' Stand-in for the host program's project and data source types (ISH.XMLStructure): the host is not
' to be had here, and PostgreSQL stands in for SQL Server.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Npgsql

Namespace XMLStructure

    Public Class XMLProject
        Public Shared Property ActiveProject As XMLProject
        Public Property DefaultDataSource As ISHDataSource
        Public ReadOnly Property DataSources As New Dictionary(Of String, ISHDataSource)

        Public Function GetDataSource(name As String) As ISHDataSource
            Return DataSources(name)
        End Function
    End Class

    ''' <summary>
    ''' Runs the plug-in's T-SQL on PostgreSQL. What the functions and the operator of stubs/sql/tsql.sql
    ''' cannot take is rewritten here, outside string literals.
    ''' </summary>
    Public Class ISHDataSource
        Private ReadOnly m_ConnectionString As String

        Public Sub New(connectionString As String)
            m_ConnectionString = connectionString
        End Sub

        ''' <summary>A new, open connection.</summary>
        Public ReadOnly Property Connection As DbConnection
            Get
                Dim con As New NpgsqlConnection(m_ConnectionString)
                con.Open()
                Return con
            End Get
        End Property

        Public Function GetNewParameter(name As String, value As Object) As DbParameter
            Return New NpgsqlParameter(name, If(value, DBNull.Value))
        End Function

        Public Function RunQuery(sql As String, ParamArray params() As DbParameter) As DataTable
            Using con = Connection, cmd = CreateCommand(con, sql, params), adapter As New NpgsqlDataAdapter(cmd)
                Dim table As New DataTable
                adapter.Fill(table)
                Return table
            End Using
        End Function

        Public Function ExcecuteNonQuery(sql As String, ParamArray params() As DbParameter) As Integer
            Using con = Connection, cmd = CreateCommand(con, sql, params)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>The first column of the first row, or Nothing.</summary>
        Public Function GetValue(sql As String) As Object
            Dim table = RunQuery(sql)
            If table.Rows.Count = 0 OrElse table.Columns.Count = 0 Then Return Nothing
            Return table.Rows(0)(0)
        End Function

        Private Shared Function CreateCommand(con As DbConnection, sql As String, params() As DbParameter) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(ToPostgres(sql), CType(con, NpgsqlConnection))
            If params IsNot Nothing Then cmd.Parameters.AddRange(params)
            Return cmd
        End Function

        ''' <summary>
        ''' [name] to name, convert(type, x) to cast(x as type), DATEDIFF(MONTH, to DATEDIFF('MONTH',
        ''' and (SELECT … FOR XML PATH('')) to array_to_string(array(SELECT …), '').
        ''' </summary>
        Private Shared Function ToPostgres(sql As String) As String
            Const Mark As Char = ChrW(1)
            Dim literals As New List(Of String)
            Dim s = Regex.Replace(sql, "'(?:[^']|'')*'", Function(m)
                                                              literals.Add(m.Value)
                                                              Return Mark & (literals.Count - 1) & Mark
                                                          End Function)
            s = s.Replace("[", "").Replace("]", "")
            s = Regex.Replace(s, "\bDATEDIFF\s*\(\s*(\w+)\s*,", "DATEDIFF('$1',", RegexOptions.IgnoreCase)

            For Each m As Match In Regex.Matches(s, "\bconvert\s*\(\s*(\w+(?:\s*\([^)]*\))?)\s*,", RegexOptions.IgnoreCase).Cast(Of Match).Reverse()
                Dim close = ClosingParen(s, m.Index + m.Length)
                Dim value = s.Substring(m.Index + m.Length, close - m.Index - m.Length)
                s = s.Substring(0, m.Index) & "cast(" & value & " as " & m.Groups(1).Value & ")" & s.Substring(close + 1)
            Next

            For Each m As Match In Regex.Matches(s, "\(\s*select\b", RegexOptions.IgnoreCase).Cast(Of Match).Reverse()
                Dim close = ClosingParen(s, m.Index + 1)
                Dim inner = s.Substring(m.Index + 1, close - m.Index - 1)
                Dim forXml = Regex.Match(inner, "\bfor\s+xml\s+path\s*\(\s*" & Mark & "\d+" & Mark & "\s*\)\s*$", RegexOptions.IgnoreCase)
                If forXml.Success Then
                    s = s.Substring(0, m.Index) & "array_to_string(array(" & inner.Substring(0, forXml.Index) & "), '')" & s.Substring(close + 1)
                End If
            Next

            Return Regex.Replace(s, Mark & "(\d+)" & Mark, Function(m) literals(CInt(m.Groups(1).Value)))
        End Function

        ''' <summary>The index of the parenthesis that closes the one opened just before start.</summary>
        Private Shared Function ClosingParen(s As String, start As Integer) As Integer
            Dim depth = 0
            For i = start To s.Length - 1
                If s(i) = "("c Then depth += 1
                If s(i) = ")"c Then
                    If depth = 0 Then Return i
                    depth -= 1
                End If
            Next
            Throw New ArgumentException("Unbalanced parentheses: " & s)
        End Function
    End Class

    Namespace XMLDocument
        ''' <summary>The host's open document; no drawing is open here.</summary>
        Public Class XMLDoc
            Public Shared Property CurrentXMLDoc As New XMLDoc
            Public Property GraphDoc As ISH2DEngine.ISHDocuments.ISHGDocument
        End Class
    End Namespace

End Namespace
