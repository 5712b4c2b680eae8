Imports System.Data.OracleClient

'***************************************************************
'*main を一度だけ実行する（テストフォルダの初期設定.xml、会社99）
'***************************************************************
Public Class MainRun
    ''' <summary>
    ''' The settings file is read from and written to the test program's startup folder.
    ''' </summary>
    Public ReadOnly mstrPATH As String = Application.StartupPath
    Public mstrName As String               '画面表示中の FncSNAME_Name_Get(1, 5)
    Public mstrSub0 As String               '同 (1, 0)
    Public mstrNone As String               '同 (1, 6)

    Public Sub New()
        Dim objIni As New clsCommDB.mclsCommDB With {.mstrPATH = mstrPATH}
        ' The result is ignored. Without the file, the empty defaults plus the three values set
        ' below get written out, and Xmlオラクル stays Nothing.
        Call objIni.pfc共通開始()
        With objIni.Xml初期設定
            .Xml会社 = "99"
            .Xml担当者 = "7"
            .Xml担当Level = "3"
        End With
        ' Saved before main runs, so main reads company 99, staff 7 and level 3.
        Call objIni.psb共通終了()

        '名称マスタのテスト行
        Dim cnn As New OracleConnection(objIni.Xml初期設定.Xmlオラクル)
        Call cnn.Open()
        ' Clears earlier company-99 rows so that a rerun does not insert duplicates.
        Call New OracleCommand("DELETE FROM SNAME WHERE KAISYA = 99", cnn).ExecuteNonQuery()
        ' Each Item1 array is inferred as Decimal because of its Decimal members. So ({999, 40,
        ' 2.5D}, "") inserts MAIN 999, SUB 40, VALUE1 2.5 and NM "".
        For Each objRow In {({999, 40, 2.5D}, ""), ({999, 11, 1D}, ""), ({999, 12, 3D}, ""), ({999, 52, 1D}, ""),
                            ({999, 49, 4D}, ""), ({999, 50, 5D}, ""), ({1, 5, 0D}, "テスト名称"), ({1, 0, 0D}, "ゼロ")}
            Dim cmd As New OracleCommand("INSERT INTO SNAME (KAISYA, MAIN, SUB, NM, VALUE1) " &
                                         "VALUES (99, :MAIN, :SUB, :NM, :VALUE1)", cnn)
            Call cmd.Parameters.AddWithValue("MAIN", objRow.Item1(0))
            Call cmd.Parameters.AddWithValue("SUB", objRow.Item1(1))
            Call cmd.Parameters.AddWithValue("NM", objRow.Item2)
            Call cmd.Parameters.AddWithValue("VALUE1", objRow.Item1(2))
            Call cmd.ExecuteNonQuery()
        Next
        Call cnn.Close()

        ' Registered before main starts so the handler is already in place once a message loop
        ' runs. Idle fires each time that loop empties its queue.
        AddHandler Application.Idle, AddressOf psbCloseMain
        Call ModMT0710_Main.main()
    End Sub

    '********************************************************
    '*機能      :メイン画面を閉じる
    '*機能説明  :画面表示中に名称を取得してから閉じる
    '********************************************************
    Private Sub psbCloseMain(ByVal sender As Object, ByVal e As EventArgs)
        Dim frm As mFrmMT0710 = Application.OpenForms.OfType(Of mFrmMT0710).FirstOrDefault
        ' Idle can fire before the form exists; returning here waits for a later Idle.
        If frm Is Nothing Then Exit Sub
        ' Unhooked first, so the names are read and Close is called only once.
        RemoveHandler Application.Idle, AddressOf psbCloseMain
        ' Read while the form is shown. Row (1, 5) was inserted as テスト名称, (1, 0) as ゼロ, and (1, 6)
        ' has no row.
        mstrName = FncSNAME_Name_Get(1, 5)
        mstrSub0 = FncSNAME_Name_Get(1, 0)
        mstrNone = FncSNAME_Name_Get(1, 6)
        Call frm.Close()
    End Sub
End Class
