'******************************************************************************
' スタンドイン : Oracle.DataAccess.Client (Oracle クライアントとサーバー)
'               Oracle は手に入らないため、Mono.Data.Sqlite の SQLite ファイルへ
'               すべての呼び出しを渡す。接続文字列の Data Source が SQLite ファイル。
'               画面の SQL はそのまま動かす (NVL は SQLite 関数として登録)。
'******************************************************************************
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Oracle.DataAccess.Client

    ''' <summary>NVL(値, 代替) : 値が NULL なら代替を返す</summary>
    <SqliteFunction(Name:="NVL", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Public Class OracleNvl
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse IsDBNull(args(0)) Then Return args(1)
            Return args(0)
        End Function
    End Class

    Public Class OracleConnection
        Implements IDisposable
        Friend mcnnSqlite As SqliteConnection
        Friend mtrnOracle As OracleTransaction                 '今のトランザクション (コマンドはこの中で動く)

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(OracleNvl))
        End Sub

        Public Sub New()
            mcnnSqlite = New SqliteConnection()
        End Sub

        Public Sub New(ByVal strConnection As String)
            mcnnSqlite = New SqliteConnection(strConnection)
        End Sub

        Public Property ConnectionString As String
            Get
                Return mcnnSqlite.ConnectionString
            End Get
            Set(ByVal value As String)
                mcnnSqlite.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnnSqlite.State
            End Get
        End Property

        Public Sub Open()
            mcnnSqlite.Open()
        End Sub

        Public Sub Close()
            mcnnSqlite.Close()
        End Sub

        Public Function BeginTransaction() As OracleTransaction
            mtrnOracle = New OracleTransaction(Me, mcnnSqlite.BeginTransaction())
            Return mtrnOracle
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mcnnSqlite.Dispose()
        End Sub
    End Class

    Public Class OracleTransaction
        Friend mtrnSqlite As SqliteTransaction
        Private mcnnMate As OracleConnection

        Friend Sub New(ByVal cnn As OracleConnection, ByVal trn As SqliteTransaction)
            mcnnMate = cnn
            mtrnSqlite = trn
        End Sub

        Public Sub Commit()
            mtrnSqlite.Commit()
            mcnnMate.mtrnOracle = Nothing
        End Sub

        Public Sub Rollback()
            mtrnSqlite.Rollback()
            mcnnMate.mtrnOracle = Nothing
        End Sub
    End Class

    Public Class OracleParameterCollection
        Friend mcmdSqlite As SqliteCommand

        ''' <summary>:名前 のバインド値を加える</summary>
        Public Sub Add(ByVal strName As String, ByVal objValue As Object)
            ' Unlike ODP.NET, where commands bind parameters by position unless BindByName is set,
            ' this stub matches the value to its SQL placeholder by name. It also returns nothing,
            ' where ODP.NET's Add returns the new OracleParameter.
            mcmdSqlite.Parameters.AddWithValue(strName, objValue)
        End Sub

        Public Sub Clear()
            mcmdSqlite.Parameters.Clear()
        End Sub
    End Class

    Public Class OracleCommand
        Implements IDisposable
        Private mcmdSqlite As New SqliteCommand()
        Private mcnnMate As OracleConnection
        Public ReadOnly Parameters As New OracleParameterCollection

        Public Sub New()
            Parameters.mcmdSqlite = mcmdSqlite
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            Me.New()
            CommandText = strSQL
            Connection = cnn
        End Sub

        Public Property CommandText As String
            Get
                Return mcmdSqlite.CommandText
            End Get
            Set(ByVal value As String)
                mcmdSqlite.CommandText = value
            End Set
        End Property

        Public Property CommandType As CommandType
            Get
                Return mcmdSqlite.CommandType
            End Get
            Set(ByVal value As CommandType)
                mcmdSqlite.CommandType = value
            End Set
        End Property

        Public Property Connection As OracleConnection
            Get
                Return mcnnMate
            End Get
            Set(ByVal value As OracleConnection)
                mcnnMate = value
                mcmdSqlite.Connection = If(value Is Nothing, Nothing, value.mcnnSqlite)
            End Set
        End Property

        ''' <summary>ODP.NET と同じく、接続の今のトランザクションを返す (設定しても変わらない)</summary>
        Public Property Transaction As OracleTransaction
            Get
                Return If(mcnnMate Is Nothing, Nothing, mcnnMate.mtrnOracle)
            End Get
            Set(ByVal value As OracleTransaction)
            End Set
        End Property

        Private Function pfcCommand() As SqliteCommand
            mcmdSqlite.Transaction = If(Transaction Is Nothing, Nothing, Transaction.mtrnSqlite)
            Return mcmdSqlite
        End Function

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(pfcCommand().ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return pfcCommand().ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Return pfcCommand().ExecuteScalar()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mcmdSqlite.Dispose()
        End Sub
    End Class

    ''' <summary>SqliteDataReader をそのまま渡す (DataTable.Load にも使える)</summary>
    Public Class OracleDataReader
        Inherits DbDataReader
        Private mdrdSqlite As SqliteDataReader

        Friend Sub New(ByVal drd As SqliteDataReader)
            mdrdSqlite = drd
        End Sub

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return mdrdSqlite.Depth
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return mdrdSqlite.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return mdrdSqlite.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return mdrdSqlite.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return mdrdSqlite.RecordsAffected
            End Get
        End Property
        Default Public Overloads Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return mdrdSqlite(ordinal)
            End Get
        End Property
        Default Public Overloads Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return mdrdSqlite(name)
            End Get
        End Property
        Public Overrides Sub Close()
            mdrdSqlite.Close()
        End Sub
        Public Overrides Function GetSchemaTable() As DataTable
            Return mdrdSqlite.GetSchemaTable()
        End Function
        Public Overrides Function NextResult() As Boolean
            Return mdrdSqlite.NextResult()
        End Function
        Public Overrides Function Read() As Boolean
            Return mdrdSqlite.Read()
        End Function
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return mdrdSqlite.GetBoolean(ordinal)
        End Function
        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return mdrdSqlite.GetByte(ordinal)
        End Function
        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mdrdSqlite.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return mdrdSqlite.GetChar(ordinal)
        End Function
        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mdrdSqlite.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return mdrdSqlite.GetDataTypeName(ordinal)
        End Function
        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
            Return mdrdSqlite.GetDateTime(ordinal)
        End Function
        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return mdrdSqlite.GetDecimal(ordinal)
        End Function
        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return mdrdSqlite.GetDouble(ordinal)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return CType(mdrdSqlite, IEnumerable).GetEnumerator()
        End Function
        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return mdrdSqlite.GetFieldType(ordinal)
        End Function
        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return mdrdSqlite.GetFloat(ordinal)
        End Function
        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return mdrdSqlite.GetGuid(ordinal)
        End Function
        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return mdrdSqlite.GetInt16(ordinal)
        End Function
        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return mdrdSqlite.GetInt32(ordinal)
        End Function
        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return mdrdSqlite.GetInt64(ordinal)
        End Function
        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return mdrdSqlite.GetName(ordinal)
        End Function
        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return mdrdSqlite.GetOrdinal(name)
        End Function
        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return mdrdSqlite.GetString(ordinal)
        End Function
        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Return mdrdSqlite.GetValue(ordinal)
        End Function
        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Return mdrdSqlite.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return mdrdSqlite.IsDBNull(ordinal)
        End Function
    End Class

End Namespace
