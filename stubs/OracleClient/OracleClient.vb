' Stand-in for the Oracle client (System.Data.OracleClient), with only the members MT0710 calls.
' Every statement is handed on to MariaDB through MySqlConnector, the session in sql_mode=ORACLE,
' and Oracle's :name parameters are passed on as MySqlConnector's @name.
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace System.Data.OracleClient

    Public Class OracleConnection
        Friend ReadOnly mcnn As MySqlConnection

        Public Sub New(ByVal strConnect As String)
            mcnn = New MySqlConnection(strConnect)
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnn.State
            End Get
        End Property

        '********************************************************
        '*機能      :接続
        '*機能説明  :接続後、セッションをOracle互換モードにする
        '********************************************************
        Public Sub Open()
            mcnn.Open()
            ' Unlike the library's Open, which only opens the connection, this also runs a SET
            ' SESSION statement.
            Call New MySqlCommand("SET SESSION sql_mode = 'ORACLE'", mcnn).ExecuteNonQuery()
        End Sub

        Public Sub Close()
            mcnn.Close()
        End Sub
    End Class

    Public Class OracleCommand
        Private ReadOnly mcmd As MySqlCommand
        Public ReadOnly Parameters As OracleParameterCollection

        '********************************************************
        '*機能      :コマンド生成
        '*機能説明  :文字列リテラル以外の :名前 を @名前 に置き換える
        '********************************************************
        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            ' The library passes the SQL through unchanged. Here :name outside single-quoted
            ' literals becomes @name, and a Nothing cnn throws even though the library accepts
            ' one.
            strSQL = Regex.Replace(strSQL, "'[^']*'|:(\w+)",
                                   Function(m) If(m.Groups(1).Success, "@" & m.Groups(1).Value, m.Value))
            mcmd = New MySqlCommand(strSQL, cnn.mcnn)
            Parameters = New OracleParameterCollection(mcmd.Parameters)
        End Sub

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(mcmd.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return mcmd.ExecuteNonQuery()
        End Function
    End Class

    Public Class OracleParameterCollection
        Private ReadOnly mprms As MySqlParameterCollection

        Friend Sub New(ByVal prms As MySqlParameterCollection)
            mprms = prms
        End Sub

        Public Sub AddWithValue(ByVal strName As String, ByVal objValue As Object)
            mprms.AddWithValue("@" & strName.TrimStart(":"c), objValue)
        End Sub
    End Class

    Public Class OracleDataReader
        Private ReadOnly mrdr As MySqlDataReader

        Friend Sub New(ByVal rdr As MySqlDataReader)
            mrdr = rdr
        End Sub

        Default Public ReadOnly Property Item(ByVal strName As String) As Object
            Get
                Return mrdr(strName)
            End Get
        End Property

        Public Function Read() As Boolean
            Return mrdr.Read()
        End Function

        Public Sub Close()
            mrdr.Close()
        End Sub
    End Class

End Namespace
