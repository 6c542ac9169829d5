' Stand-in for the host framework's SQL Server data access (TORTERIO.XMLStructure): the same calls,
' run on a SQLite file through Mono.Data.Sqlite. The project's T-SQL is run as written; the few
' forms SQLite lacks are translated in Translate.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace TORTERIO.XMLStructure

    Public Class TORTERIODataSource

        Private ReadOnly m_Connection As SqliteConnection

        Public Sub New(ByVal fileName As String)
            m_Connection = New SqliteConnection("Data Source=" & fileName)
        End Sub

        Public ReadOnly Property Connection As DbConnection
            Get
                Return m_Connection
            End Get
        End Property

        Public Function RunQuery(ByVal sql As String) As DataTable
            Return RunQuery(sql, Nothing)
        End Function

        Public Function RunQuery(ByVal sql As String, ByVal parameters As DbParameter()) As DataTable
            Using cmd = CreateCommand(sql, parameters)
                Using reader = cmd.ExecuteReader()
                    Return ReadTable(reader)
                End Using
            End Using
        End Function

        ''' <summary>The rows as a DataTable without the tables' keys and NOT NULL rules, which outer joins break.</summary>
        Public Shared Function ReadTable(ByVal reader As DbDataReader) As DataTable
            Dim dt As New DataTable
            For i = 0 To reader.FieldCount - 1
                Dim name = reader.GetName(i)
                While dt.Columns.Contains(name)
                    name &= "1"
                End While
                dt.Columns.Add(name, reader.GetFieldType(i))
            Next
            Dim values(reader.FieldCount - 1) As Object
            While reader.Read()
                reader.GetValues(values)
                dt.Rows.Add(values)
            End While
            dt.AcceptChanges()
            Return dt
        End Function

        Public Function ExcecuteNonQuery(ByVal sql As String, Optional ByVal parameters As DbParameter() = Nothing) As Integer
            Using cmd = CreateCommand(sql, parameters)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function GetNewParameter(ByVal name As String, ByVal value As Object) As DbParameter
            Return New SqliteParameter(name, If(value, DBNull.Value))
        End Function

        Public Sub CloseConnection()
            m_Connection.Close()
        End Sub

        Private Function CreateCommand(ByVal sql As String, ByVal parameters As DbParameter()) As DbCommand
            If m_Connection.State <> ConnectionState.Open Then m_Connection.Open()
            Dim cmd = m_Connection.CreateCommand()
            cmd.CommandText = Translate(sql)
            If parameters IsNot Nothing Then cmd.Parameters.AddRange(parameters)
            Return cmd
        End Function

        ''' <summary>
        ''' T-SQL to SQLite: "(select X + ',' as [text()] from ... FOR XML path(''))" becomes
        ''' group_concat, getdate() the local time as SQLite stores dates, len( length(, and
        ''' "delete table" "delete from table".
        ''' </summary>
        Public Shared Function Translate(ByVal sql As String) As String
            sql = Regex.Replace(sql, "\(\s*select\s+(.+?)\s*\+\s*','\s+as\s+\[text\(\)\]\s+from\s+(.+?)\s+for\s+xml\s+path\(''\)\s*\)",
                                "(select group_concat($1 || ',', '') from $2)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            sql = Regex.Replace(sql, "\bgetdate\(\)", "strftime('%Y-%m-%d %H:%M:%f','now','localtime')", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "\blen\(", "length(", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "^(\s*delete)\s+(?!from\b)", "$1 from ", RegexOptions.IgnoreCase)
            Return sql
        End Function
    End Class

    ''' <summary>
    ''' Collects column values and writes one row as a parameterized INSERT, or an UPDATE ... WHERE
    ''' over the where-columns.
    ''' </summary>
    Public Class InsertUpateManager

        Private ReadOnly m_ds As TORTERIODataSource
        Private ReadOnly m_Table As String
        Private ReadOnly m_Data As New List(Of KeyValuePair(Of String, Object))
        Private ReadOnly m_Where As New List(Of KeyValuePair(Of String, Object))

        Public Sub New(ByVal ds As TORTERIODataSource, ByVal table As String)
            m_ds = ds
            m_Table = table
        End Sub

        Public Sub AddDataParameter(ByVal column As String, ByVal value As Object)
            m_Data.Add(New KeyValuePair(Of String, Object)(column, value))
        End Sub

        Public Sub AddWhereParameter(ByVal column As String, ByVal value As Object)
            m_Where.Add(New KeyValuePair(Of String, Object)(column, value))
        End Sub

        Public Function PerformInsert() As Integer
            Dim params As New List(Of DbParameter)
            Dim names = m_Data.Select(Function(p) "[" & p.Key & "]")
            Dim values = m_Data.Select(Function(p) AddParameter(params, p.Value))
            Return m_ds.ExcecuteNonQuery("insert into [" & m_Table & "] (" & String.Join(", ", names) & ") values (" & String.Join(", ", values.ToArray()) & ")", params.ToArray())
        End Function

        Public Function PerformUpdate() As Integer
            Dim params As New List(Of DbParameter)
            Dim sets = m_Data.Select(Function(p) "[" & p.Key & "] = " & AddParameter(params, p.Value)).ToArray()
            Dim wheres = m_Where.Select(Function(p) "[" & p.Key & "] = " & AddParameter(params, p.Value)).ToArray()
            Return m_ds.ExcecuteNonQuery("update [" & m_Table & "] set " & String.Join(", ", sets) & " where " & String.Join(" and ", wheres), params.ToArray())
        End Function

        Private Function AddParameter(ByVal params As List(Of DbParameter), ByVal value As Object) As String
            Dim name = "@p" & params.Count
            params.Add(m_ds.GetNewParameter(name, value))
            Return name
        End Function
    End Class

End Namespace
