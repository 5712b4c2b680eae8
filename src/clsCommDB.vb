Imports System.Data.OracleClient
Imports System.Xml.Serialization

Namespace clsCommDB
    '***************************************************************
    '*共通DB処理（初期設定ファイル・接続・システム日付）
    '***************************************************************
    Public Class mclsCommDB
        ''' <summary>
        ''' Must be set before pfc共通開始 or psb共通終了, because fncXmlPath combines it with the file
        ''' name. With Nothing, Path.Combine throws: pfc共通開始 catches that and returns False, but
        ''' psb共通終了 lets it escape.
        ''' </summary>
        Public mstrPATH As String                   '初期設定ファイルのフォルダ
        ''' <summary>
        ''' pfcDBOpen creates this on its first call. pfcGetSysdate uses it directly, so pfcDBOpen
        ''' must have returned True first.
        ''' </summary>
        Public mcnnMate As OracleConnection
        ''' <summary>
        ''' Copied from XmlLOG_PATH only when pfc共通開始 succeeds; otherwise it keeps its earlier value
        ''' or Nothing.
        ''' </summary>
        Public mstrLOG_Path As String
        Public mstrMs_Log As String
        Public mintSYSDATE As Integer               'yyyymmdd
        ''' <summary>
        ''' Set by CInt on the HH24MISS text, so leading zeros are dropped: "093015" becomes 93015.
        ''' </summary>
        Public mintSYSDATE_Time As Integer          'hhmmss
        ''' <summary>
        ''' Starts as an empty instance with every field Nothing. A successful pfc共通開始 replaces it
        ''' whole; a failed read leaves it as it was.
        ''' </summary>
        Public Xml初期設定 As New Cls初期設定

        ''' <summary>
        ''' Shared, so one serializer is built once and used by every instance for both reading and
        ''' writing.
        ''' </summary>
        Private Shared ReadOnly mobjXml As New XmlSerializer(GetType(Cls初期設定))

        '初期設定ファイルの項目
        <XmlRoot("初期設定")>
        Public Class Cls初期設定
            Public Xml会社 As String
            Public Xml店舗 As String
            Public Xml名称 As String
            Public Xml端末 As String
            Public Xml端末名称 As String
            Public Xml担当者 As String
            Public Xml複数起動 As String
            Public Xmlオラクル As String
            Public XmlCSV_READ_PATH As String
            Public XmlCSV_READ_PATHLast As String
            Public XmlCSV_READ_Last As String
            Public XmlCSV_WRITE_PATH As String
            Public XmlCSV_WRITE_PATHLast As String
            Public XmlCSV_WRITE_Last As String
            Public XmlEXCEL_PATH As String
            Public XmlPDF_PATH As String
            Public XmlLOG_PATH As String
            Public XmlLOG As String
            Public Xml端末Level As String
            Public Xml担当Level As String
            Public XmlメンテMode As String
            Public Xml実行チェック As String
            Public XmlSuperPassWord As String
            Public XmlPrintNo As String
            Public Xml検索 As String
            Public Xml処理店舗 As String
            Public Xmlプリンター As String
            Public Xml下代表示 As String
            Public XmlTotalPage As String
        End Class

        '********************************************************
        '*機能      :初期設定ファイル名
        '*返り値    :mstrPATH中の初期設定.xml
        '********************************************************
        Private Function fncXmlPath() As String
            fncXmlPath = IO.Path.Combine(mstrPATH, "初期設定.xml")
        End Function

        '********************************************************
        '*機能      :共通開始処理
        '*返り値    :True:正常 False:読込不可
        '*機能説明  :初期設定ファイルを読み込み、ログの設定をセットする
        '********************************************************
        Public Function pfc共通開始() As Boolean
            ' Any exception while opening or deserializing, such as a missing file or malformed
            ' XML, leaves False and skips the log settings below.
            pfc共通開始 = False
            Try
                Using objReader As New IO.StreamReader(fncXmlPath())
                    Xml初期設定 = CType(mobjXml.Deserialize(objReader), Cls初期設定)
                End Using
            Catch ex As Exception
                Exit Function
            End Try
            mstrLOG_Path = Xml初期設定.XmlLOG_PATH
            mstrMs_Log = Xml初期設定.XmlLOG
            pfc共通開始 = True
        End Function

        '********************************************************
        '*機能      :データベース接続
        '*返り値    :True:接続済 False:接続不可
        '*機能説明  :接続されていない場合、Xmlオラクルの接続文字列で接続する
        '********************************************************
        Public Function pfcDBOpen() As Boolean
            pfcDBOpen = False
            Try
                ' The object is created only on the first call, so the connection string is read
                ' once. Editing Xmlオラクル afterwards does not affect an existing object.
                If mcnnMate Is Nothing Then
                    mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
                End If
                ' Any state other than Open, including Broken, leads to another Open attempt.
                If mcnnMate.State <> ConnectionState.Open Then
                    Call mcnnMate.Open()
                End If
            Catch ex As Exception
                ' When Open fails, for example on a wrong password, the result is False. mcnnMate
                ' keeps the unopened object, so a later call retries with the same string.
                Exit Function
            End Try
            pfcDBOpen = True
        End Function

        '********************************************************
        '*機能      :システム日付取得
        '*返り値    :True:取得済
        '*機能説明  :サーバーのSYSDATEをmintSYSDATEとmintSYSDATE_Timeにセットする
        '********************************************************
        Public Function pfcGetSysdate() As Boolean
            ' Date and time come from one statement, so both reflect the same SYSDATE value.
            Dim cmd As New OracleCommand("SELECT TO_CHAR(SYSDATE, 'YYYYMMDD') AS SDATE, " &
                                         "TO_CHAR(SYSDATE, 'HH24MISS') AS STIME FROM DUAL", mcnnMate)
            ' There is no Try here, unlike the other methods: a closed or Nothing connection
            ' throws to the caller instead of returning False.
            Dim rdr As OracleDataReader = cmd.ExecuteReader()
            pfcGetSysdate = rdr.Read()
            If pfcGetSysdate Then
                mintSYSDATE = CInt(rdr("SDATE"))
                mintSYSDATE_Time = CInt(rdr("STIME"))
            End If
            Call rdr.Close()
        End Function

        '********************************************************
        '*機能      :共通終了処理
        '*機能説明  :初期設定ファイルを書き戻す
        '********************************************************
        Public Sub psb共通終了()
            ' Overwrites the whole file in UTF-8, whatever Xml初期設定 now holds, including changes
            ' callers made since pfc共通開始.
            Using objWriter As New IO.StreamWriter(fncXmlPath(), False, Text.Encoding.UTF8)
                mobjXml.Serialize(objWriter, Xml初期設定)
            End Using
        End Sub
    End Class
End Namespace
