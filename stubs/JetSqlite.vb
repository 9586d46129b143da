' Stand-in for the Jet OLE DB engine, which Mono lacks: an ADO.NET provider over SQLite
' (Mono.Data.Sqlite) that takes the Access SQL the pages send. web.config registers it.
Namespace JetSqlite

    Public NotInheritable Class FabricaJet
        Inherits DbProviderFactory

        Public Shared ReadOnly Instance As New FabricaJet

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(FuncaoStr))
            SqliteFunction.RegisterFunction(GetType(FuncaoNow))
            SqliteFunction.RegisterFunction(GetType(FuncaoFormat))
        End Sub

        Public Overrides Function CreateConnection() As DbConnection
            Return New SqliteConnection
        End Function

        Public Overrides Function CreateCommand() As DbCommand
            Return New ComandoJet
        End Function

        Public Overrides Function CreateDataAdapter() As DbDataAdapter
            Return New AdaptadorJet
        End Function
    End Class

    Public Class AdaptadorJet
        Inherits DbDataAdapter
    End Class

    ' SqliteCommand is sealed: this command wraps one and turns Access SQL into SQLite's.
    Public Class ComandoJet
        Inherits DbCommand

        ' A quoted string (left as it is), a #date# literal, the & operator, or Top n.
        Private Shared ReadOnly AccessSql As New Regex("'[^']*'|#([^#']*)#|&|\bTop\s+(\d+)\s+", RegexOptions.IgnoreCase)
        Private ReadOnly comando As New SqliteCommand

        Private Shared Function Traduz(sql As String) As String
            Dim limite = ""
            Dim texto = AccessSql.Replace(sql,
                Function(m)
                    ' SQLite's || gives NULL when either side is NULL, unlike Access, where &
                    ' treats Null as an empty string.
                    If m.Value = "&" Then Return "||"
                    If m.Groups(1).Success Then Return Date.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture).ToString("\'yyyy-MM-dd HH:mm:ss\'", CultureInfo.InvariantCulture)
                    ' LIMIT returns exactly n rows, unlike Access Top n, which also returns rows
                    ' tied with the last one.
                    If m.Groups(2).Success Then limite = " LIMIT " & m.Groups(2).Value : Return ""
                    Return m.Value
                End Function)
            Return texto & limite
        End Function

        Public Overrides Property CommandText As String
            Get
                ' Returns the translated SQLite text, not the Access SQL that was set.
                Return comando.CommandText
            End Get
            Set(value As String)
                comando.CommandText = Traduz(value)
            End Set
        End Property

        Public Overrides Property CommandTimeout As Integer
            Get
                Return comando.CommandTimeout
            End Get
            Set(value As Integer)
                comando.CommandTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType As CommandType
            Get
                Return comando.CommandType
            End Get
            Set(value As CommandType)
                comando.CommandType = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return comando.Connection
            End Get
            Set(value As DbConnection)
                comando.Connection = CType(value, SqliteConnection)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return comando.Parameters
            End Get
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return comando.Transaction
            End Get
            Set(value As DbTransaction)
                comando.Transaction = CType(value, SqliteTransaction)
            End Set
        End Property

        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource

        Public Overrides Sub Cancel()
            comando.Cancel()
        End Sub

        Public Overrides Sub Prepare()
            comando.Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return comando.CreateParameter()
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return comando.ExecuteReader(behavior)
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return comando.ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return comando.ExecuteScalar()
        End Function
    End Class

    ' The Access functions that the pages' SQL calls; iif is SQLite's own.
    <SqliteFunction(Name:="Str", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class FuncaoStr
        Inherits SqliteFunction
        Public Overrides Function Invoke(args() As Object) As Object
            Return Str(args(0))
        End Function
    End Class

    <SqliteFunction(Name:="Now", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Public Class FuncaoNow
        Inherits SqliteFunction
        Public Overrides Function Invoke(args() As Object) As Object
            Return Date.Now
        End Function
    End Class

    <SqliteFunction(Name:="Format", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Public Class FuncaoFormat
        Inherits SqliteFunction
        Public Overrides Function Invoke(args() As Object) As Object
            Return Format(Date.Parse(CStr(args(0)), CultureInfo.InvariantCulture), CStr(args(1)))
        End Function
    End Class
End Namespace
