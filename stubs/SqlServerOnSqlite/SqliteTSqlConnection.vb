' Stand-in for SQL Server, which can't be had here: a connection over SQLite (Mono.Data.Sqlite) that
' rewrites the T-SQL that LINQ to SQL sends into SQLite's dialect before each command runs.
Imports System.Data
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Class SqliteTSqlConnection
    Inherits DbConnection

    Private ReadOnly inner As SqliteConnection

    Public Sub New(ByVal connectionString As String)
        inner = New SqliteConnection(connectionString)
    End Sub

    ''' <summary>
    ''' SELECT TOP (n) becomes LIMIT n at the end of that SELECT, CONVERT(Type, x) becomes
    ''' CAST(x AS Type), SCOPE_IDENTITY() becomes last_insert_rowid(), and the [dbo]. prefix goes.
    ''' </summary>
    Public Shared Function Rewrite(ByVal sql As String) As String
        ' Unlike SQL Server, which runs the batch as sent, the text is rewritten for SQLite first.
        ' The SELECT that fetches SCOPE_IDENTITY() after an INSERT is split off after a ";" as a
        ' second statement reading last_insert_rowid().
        sql = Regex.Replace(sql, "\s*SELECT CONVERT\(Int,\s*SCOPE_IDENTITY\(\)\)", ";" & vbLf & "SELECT last_insert_rowid()")
        sql = sql.Replace("[dbo].", "")
        Dim m As Match = Regex.Match(sql, "\bCONVERT\(")
        Do While m.Success
            Dim typeEnd As Integer = EndOf(sql, m.Index + m.Length, ","c)
            Dim exprEnd As Integer = EndOf(sql, typeEnd + 1, ")"c)
            sql = sql.Substring(0, m.Index) & "CAST(" & sql.Substring(typeEnd + 1, exprEnd - typeEnd - 1).Trim() &
                " AS " & sql.Substring(m.Index + m.Length, typeEnd - m.Index - m.Length) & sql.Substring(exprEnd)
            m = Regex.Match(sql, "\bCONVERT\(")
        Loop
        m = Regex.Match(sql, "\bSELECT TOP \(([^)]+)\) ")
        Do While m.Success
            Dim selectEnd As Integer = EndOf(sql, m.Index + m.Length, ")"c)
            sql = sql.Substring(0, selectEnd) & " LIMIT " & m.Groups(1).Value & sql.Substring(selectEnd)
            sql = sql.Remove(m.Index + 7, m.Length - 7)
            m = Regex.Match(sql, "\bSELECT TOP \(([^)]+)\) ")
        Loop
        Return sql
    End Function

    ' The index of the first stop character outside parentheses, or of the ")" that closes the
    ' enclosing one, from start on; the end of the text if there is none.
    Private Shared Function EndOf(ByVal sql As String, ByVal start As Integer, ByVal stopChar As Char) As Integer
        Dim depth As Integer = 0
        For i As Integer = start To sql.Length - 1
            Dim c As Char = sql(i)
            If depth = 0 AndAlso (c = stopChar OrElse c = ")"c) Then Return i
            If c = "("c Then depth += 1
            If c = ")"c Then depth -= 1
        Next
        Return sql.Length
    End Function

    Public Overrides Property ConnectionString As String
        Get
            Return inner.ConnectionString
        End Get
        Set(ByVal value As String)
            inner.ConnectionString = value
        End Set
    End Property

    Public Overrides ReadOnly Property Database As String
        Get
            Return inner.Database
        End Get
    End Property

    Public Overrides ReadOnly Property DataSource As String
        Get
            Return inner.DataSource
        End Get
    End Property

    Public Overrides ReadOnly Property ServerVersion As String
        Get
            Return inner.ServerVersion
        End Get
    End Property

    Public Overrides ReadOnly Property State As ConnectionState
        Get
            Return inner.State
        End Get
    End Property

    Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
        inner.ChangeDatabase(databaseName)
    End Sub

    Public Overrides Sub Close()
        inner.Close()
    End Sub

    Public Overrides Sub Open()
        inner.Open()
    End Sub

    Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
        Return New Transaction(Me, inner.BeginTransaction(isolationLevel))
    End Function

    Protected Overrides Function CreateDbCommand() As DbCommand
        Return New Command(Me, inner.CreateCommand())
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then inner.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Class Transaction
        Inherits DbTransaction

        Private ReadOnly owner As SqliteTSqlConnection
        Public ReadOnly Inner As DbTransaction

        Public Sub New(ByVal owner As SqliteTSqlConnection, ByVal inner As DbTransaction)
            Me.owner = owner
            Me.Inner = inner
        End Sub

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return owner
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return Inner.IsolationLevel
            End Get
        End Property

        Public Overrides Sub Commit()
            Inner.Commit()
        End Sub

        Public Overrides Sub Rollback()
            Inner.Rollback()
        End Sub
    End Class

    Private Class Command
        Inherits DbCommand

        Private owner As SqliteTSqlConnection
        Private ReadOnly inner As DbCommand
        Private wrappedTransaction As Transaction

        Public Sub New(ByVal owner As SqliteTSqlConnection, ByVal inner As DbCommand)
            Me.owner = owner
            Me.inner = inner
        End Sub

        Public Overrides Property CommandText As String

        Public Overrides Property CommandTimeout As Integer
            Get
                Return inner.CommandTimeout
            End Get
            Set(ByVal value As Integer)
                inner.CommandTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType As CommandType
            Get
                Return inner.CommandType
            End Get
            Set(ByVal value As CommandType)
                inner.CommandType = value
            End Set
        End Property

        Public Overrides Property DesignTimeVisible As Boolean

        Public Overrides Property UpdatedRowSource As UpdateRowSource
            Get
                Return inner.UpdatedRowSource
            End Get
            Set(ByVal value As UpdateRowSource)
                inner.UpdatedRowSource = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return owner
            End Get
            Set(ByVal value As DbConnection)
                owner = CType(value, SqliteTSqlConnection)
                inner.Connection = owner.inner
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return inner.Parameters
            End Get
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return wrappedTransaction
            End Get
            Set(ByVal value As DbTransaction)
                wrappedTransaction = CType(value, Transaction)
                inner.Transaction = If(wrappedTransaction Is Nothing, Nothing, wrappedTransaction.Inner)
            End Set
        End Property

        Public Overrides Sub Cancel()
            inner.Cancel()
        End Sub

        ''' <summary>
        ''' This body is empty. SqlCommand.Prepare makes a prepared version of the command on the
        ''' server, while here nothing happens and each execution rewrites and sends the text again.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return inner.CreateParameter()
        End Function

        Private Function Ready() As DbCommand
            ' CommandText keeps the T-SQL as it was set, and only the inner SQLite command gets
            ' the rewritten text. Reading CommandText therefore never shows what actually ran,
            ' unlike SqlCommand, where the two are the same.
            inner.CommandText = Rewrite(CommandText)
            Return inner
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return Ready().ExecuteReader(behavior)
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return Ready().ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return Ready().ExecuteScalar()
        End Function
    End Class

End Class
