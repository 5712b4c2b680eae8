Imports System.Data.OracleClient
Imports ActiveReports

''' <summary>
''' Holds the program-wide state as public module fields: one instance per master-data class, the
''' settings from the XML settings file, report parameter arrays and layout structures. Sub main
''' fills this state in a fixed order. It runs the common start step, opens the connection, hands
''' out the connection and log paths, then reads the settings and name-master flags. It then shows
''' mFrmMT0710 modally, writes three settings back, runs the common end step, closes the connection
''' and sets the shared objects to Nothing.
''' </summary>
Module ModMT0710_Main
    '***************************************************************
    '*全プロジェクト共通部品
    '***************************************************************
    '*** DataTable生成 ***
    '*** 共通クラスを生成 ***
    '***************************************************************
    Public gstrName As String = "NNS_MATE"
    Public gstrVER As String = "Ver 1.60"
    Public gstrPGMID As String = "MT0710"
    '共通クラス
    Public gobjCommDB As New clsCommDB.mclsCommDB                   'DB処理
    ''' <summary>
    ''' These instances are created when the module initializes but have no connection until main
    ''' copies gobjCommDB.mcnnMate into mcnnMate and into their inner mobjcommDB. Main must
    ''' therefore reach that point before any of them is used.
    ''' </summary>
    Public gobjTenpo As New clsTENPO.mclsTENPO                      '店舗
    Public gobjDbnri As New clsDBNRI.mclsDBNRI                      'D分類
    Public gobjBunri As New clsBUNRI.mclsBUNRI                      '分類
    Public gobjBumon As New clsBUMON.mclsBUMON                      '部門
    Public gobjSiire As New clsSIIRE.mclsSIIRE                      '仕入先
    Public gobjMaker As New clsMAKER.mclsMAKER                      'メーカー
    Public gobjClass As New clsCLASS.mclsCLASS                      'クラス
    Public gobjSyohn As New clsSYOHN.mclsSYOHN                      '商品
    Public gobjTanto As New clsTANTO.mclsTANTO                      '担当者
    Public gobjRegmf As New clsREGMF.mclsREGMF                      'レジ
    Public gobjKmf As New clsKMF.mclsKMF                            '計算コード
    ''' <summary>
    ''' Main and FncSNAME_Name_Get both run lookups through this one instance by writing keys into
    ''' mudtSNAME(0) and calling fncその他名_get. Each lookup therefore overwrites the keys and the
    ''' result left by the previous one.
    ''' </summary>
    Public gobjSname As New clsSNAME.mclsSNAME                      '名称マスタ
    Public gobjSystm As New clsSYSTM.mclsSYSTM                      'システムマスタ
    Public gobjToknm As New clsTOKNM.mclsTOKNM                      '特別名
    Public gobjBainm As New clsBAINM.mclsBAINM                      '売場名
    Public gobjMixmt As New clsMIXMT.mclsMIXMT                      '混売マスタ
    Public gobjPassWord As New cls共通.mFrmPassWord                 '共通パスワード
    ''' <summary>
    ''' Unlike the master classes, this form receives the log paths through its mobjCmn member
    ''' rather than an inner mobjcommDB.
    ''' </summary>
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET           'マスタ取得
    Public gFrmモニター明細 As New Frmモニター明細.mFrmモニター明細 'モニター明細
    Public gFrm集計合計 As New Frm集計合計.mFrm集計合計            '集計合計
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細             '集計明細
    Public gFrm特別集計 As New Frm特別集計.mFrm特別集計
    '***************************************************************
    '*初期設定値
    '***************************************************************
    Public gintIni会社 As Integer
    ''' <summary>
    ''' Every field in this block, down to gintIniTotalPage, is assigned only in main from
    ''' gobjCommDB.Xml初期設定. Code that reads them earlier sees 0, False or Nothing.
    ''' </summary>
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    ''' <summary>
    ''' Written back to the settings object after the main form closes, padded to five digits, so 42
    ''' is stored as "00042".
    ''' </summary>
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    ''' <summary>
    ''' Main writes the write-path counterpart below back after the form closes, but it does not
    ''' write this read-path field back.
    ''' </summary>
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    ''' <summary>
    ''' Written back after the form closes with format "0", so a level of 3 is stored as "3".
    ''' </summary>
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer                   '製品特殊変更用
    Public gintIni処理店舗 As Integer               '製品特殊変更用
    Public gstrIniプリンター As String          　　'製品特殊変更用
    Public gintIni下代表示 As Integer               '製品特殊変更用
    Public gintIniTotalPage As Integer
    ''' <summary>
    ''' This starts at 0 and is set from name master 999/40.
    ''' </summary>
    Public gintSyohnTenpoLock As Integer            '商品点数LOCK
    Public gint処理タイプ As Integer                '処理タイプ(0:全て対象 1:選択対象)
    Public gintIniSenmon As Integer                 '専門店仕様（0:No1:Yes)
    Public gintIniColorNM As Integer                '色名称
    Public gintIniSizeNM As Integer                 'サイズ名称
    '***************************************************************
    '*ＡＣＴＩＶＥレポート
    '***************************************************************
    Public gintIni棚卸Type As Integer               ' 1:棚卸端末
    ''' <summary>
    ''' A value of 1 means the back-stock correction value applies. It is set from 999/12.
    ''' </summary>
    Public gintIni棚卸補正 As Integer               ' 1:バック棚補正値
    ''' <summary>
    ''' Main sets this from Application.StartupPath and passes it to gobjCommDB.mstrPATH before the
    ''' common start step runs.
    ''' </summary>
    Public gstrAPL_PATH As String                   'アプリケーション・パス
    ''' <summary>
    ''' Both values are copied from gobjCommDB.mintSYSDATE and mintSYSDATE_Time right after
    ''' pfcGetSysdate, so they are captured once at startup and never refreshed here.
    ''' </summary>
    Public gintSTART_Date As Integer                '開始日付
    Public gintSTART_Time As Integer
    ''' <summary>
    ''' Created empty; main does not fill it.
    ''' </summary>
    Public gdtbMain As New DataTable                'Main
    Public gcntFP As New cntFkeyPanel.cntFkeyPanel

    Public gintPrintType As Integer                 '出力タイプ
    Public gHeaderTitle As String                   'テキスト出力時のヘッダータイトル
    Public gintRbnFlag As Integer
    Public gstrPrinterNm As String                  'プリンター名称


    '共通汎用テーブル

#Region "ADO"
    ''' <summary>
    ''' These tables start empty, and main does not fill any of them.
    ''' </summary>
    Public gdtbTenpo As New DataTable
    Public gdtbDbnri As New DataTable
    Public gdtbBunri As New DataTable
    Public gdtbBumon As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbClass As New DataTable
    Public gdtbTanto As New DataTable
    Public gdtbRegmf As New DataTable
    Public gdtbSname As New DataTable
    Public gdtbToknm As New DataTable
    Public gdtbBainm As New DataTable
    Public gdtbMixmt As New DataTable

#End Region

    ''' <summary>
    ''' This holds one row of stock figures: earlier stock, purchases, transfers, sales, adjustment
    ''' and counted quantities, plus the adjustment and count amounts.
    ''' </summary>
    Public Structure PrintData
        ''' <summary>
        ''' The Decimal fields hold quantities and amounts exactly, so fractional figures are kept
        ''' without floating-point rounding.
        ''' </summary>
        Public intTenpo As Integer
        Public intBumon As Integer
        Public intMaker As Integer
        Public intTana As Integer
        Public lngSyohn As Long
        Public decZen_Tana_Kosu As Decimal
        Public decSiire_Kosu As Decimal
        Public decFuri_Kosu As Decimal
        Public decUri_Kosu As Decimal
        Public decTyo_Kosu As Decimal
        Public decTana_Kosu As Decimal
        Public decTyo_Dkei As Decimal
        Public decTana_Dkei As Decimal

    End Structure
    ''' <summary>
    ''' Because PrintData is a Structure, assigning gItemData to a local copies all thirteen fields,
    ''' and changes to that copy do not reach the global.
    ''' </summary>
    Public gItemData As PrintData

    ''' <summary>
    ''' Visual Basic array declarations give the upper index, so gPara基本(30) holds 31 entries, 0
    ''' through 30, and gpara取得M and gpara取得T hold 61 each.
    ''' </summary>
    Public gPara基本(30) As Frmモニター明細.mFrmモニター明細.基本項目
    Public gpara取得M(60) As Frmモニター明細.mFrmモニター明細.取得項目
    Public gpara取得T(60) As Frmモニター明細.mFrmモニター明細.取得項目

    ''' <summary>
    ''' By the same bound rule, the total report gets 21 basic, 31 detail, 51 fetched and 6 sort
    ''' entries.
    ''' </summary>
    Public gPara基本合計(20) As Frm集計合計.mFrm集計合計.基本項目
    Public gpara明細合計(30) As Frm集計合計.mFrm集計合計.明細項目
    Public gpara取得合計(50) As Frm集計合計.mFrm集計合計.取得項目
    Public gparaソート合計(5) As Frm集計合計.mFrm集計合計.ソート項目

    ''' <summary>
    ''' The detail report gets 21 basic, 13 detail, 51 fetched and 6 sort entries.
    ''' </summary>
    Public gPara基本明細(20) As Frm集計明細.mFrm集計明細.基本項目
    Public gpara明細明細(12) As Frm集計明細.mFrm集計明細.明細項目
    Public gpara取得明細(50) As Frm集計明細.mFrm集計明細.取得項目
    Public gparaソート明細(5) As Frm集計明細.mFrm集計明細.ソート項目

    ''' <summary>
    ''' Thirty header captions are held as separate fields numbered 1 to 30, so code selects a
    ''' caption by field name, not by an index.
    ''' </summary>
    Public Structure 帳票ヘッダー項目
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure
    ''' <summary>
    ''' Describes one group box of up to four buttons: a flag, a summary name and a caption for each
    ''' button, plus the box's caption, an overall flag, and its location and size.
    ''' </summary>
    Public Structure ラジオボタン項目
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintRbnFlag1 As Integer
        Public mstrSumNm1 As String
        Public mstrRbnNm1 As String
        Public mintRbnFlag2 As Integer
        Public mstrSumNm2 As String
        Public mstrRbnNm2 As String
        Public mintRbnFlag3 As Integer
        Public mstrSumNm3 As String
        Public mstrRbnNm3 As String
        Public mintRbnFlag4 As Integer
        Public mstrSumNm4 As String
        Public mstrRbnNm4 As String
        Public mintLocationX As Integer
        Public mintLocationY As Integer
        Public mintSizeWidth As Integer
        Public mintSizeHeight As Integer

    End Structure
    ''' <summary>
    ''' Upper bound 1 gives two header sets. gudtラジオボタン項目Data(2) gives three button groups, and
    ''' gudtチェックボックス項目Data(1) gives two check box groups, which reuse the radio button structure.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(1) As 帳票ヘッダー項目
    Public gudtラジオボタン項目Data(2) As ラジオボタン項目
    Public gudtチェックボックス項目Data(1) As ラジオボタン項目
    ''' <summary>
    ''' Six command strings, indices 0 to 5.
    ''' </summary>
    Public gudtCommandData(5) As String
    Public gblnSaiZeroOff As Boolean = False
    ''' <summary>
    ''' FASTの色設定
    ''' </summary>
    ''' <remarks></remarks>
    Public gcolF表示 As Color = Color.FromArgb(40, 255, 40)
    ''' <summary>
    ''' Each F colour is a strong shade and the matching B colour a pale one for the same output
    ''' mode. Display is (40,255,40) against (190,255,190), immediate print (255,130,0) against
    ''' (255,255,190), PDF (255,0,130) against (255,190,255) and CSV (0,130,255) against
    ''' (190,255,255).
    ''' </summary>
    Public gcolF即印字 As Color = Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As Color = Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As Color = Color.FromArgb(0, 130, 255)
    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)
    ''' <summary>
    ''' Declared above the 項目 structure, which Visual Basic allows; the bound of 50 gives 51 item
    ''' entries.
    ''' </summary>
    Public gudt項目Data(50) As 項目
    Public Structure 項目
        Public mstrName As String
        Public mintFlag As Integer
        Public mintKey As Integer
        Public mintPosX As Integer
        Public mintPosY As Integer
        Public mintIndex As Integer
        Public mintTabStop As Integer
        Public mintHome As Integer
        Public mintOrder As Integer
        Public mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mlngInitFrom As Long
        Public mlngInitTo As Long
        Public mintNnsMaxByte As Integer
        Public mintCopyFlag As Integer
        Public mstrMemo1 As String
        Public mstrMemo2 As String
    End Structure

    '日付管理
    Public g日付管理 As New cls共通.mCls日付管理

    Public gHandle As IntPtr

    ''' <summary>
    ''' Windows Forms expects the UI thread to run in a single-threaded apartment, so the entry
    ''' point carries STAThread.
    ''' </summary>
    <STAThread()> _
    Sub main()
        ' Held only long enough to show the dialog, then released.
        Dim frmobj As mFrmMT0710
        ' This must come first, because the path is handed to gobjCommDB.mstrPATH before pfc共通開始
        ' runs.
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH
        ' Startup stops here with only a message box if the common start step fails. No connection
        ' has been opened yet, so there is nothing to close.
        If gobjCommDB.pfc共通開始() = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            Exit Sub
        End If
        '接続されていない場合、再接続を行う
        If gobjCommDB.pfcDBOpen() = False Then
            MsgBox("データベースに接続できませんでした。強制終了いたします。")
            Exit Sub
        End If
        '店舗マスタ
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjToknm.mcnnMate = gobjCommDB.mcnnMate
        gobjBainm.mcnnMate = gobjCommDB.mcnnMate
        gobjMixmt.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate

        ' The report forms get the connection through gcnnMate and receive no log paths here.
        gFrmモニター明細.gcnnMate = gobjCommDB.mcnnMate
        gFrm集計合計.gcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrm特別集計.gcnnMate = gobjCommDB.mcnnMate

        ' The inner mobjcommDB of each class is given the same connection. gFrmMs_Get gets its log
        ' paths through mobjCmn instead.
        gobjTenpo.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjDbnri.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjRegmf.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjToknm.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjBainm.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate
        gobjMixmt.mobjcommDB.mcnnMate = gobjCommDB.mcnnMate

        ' Each inner mobjcommDB gets its log path from gobjCommDB, and the master-fetch form gets
        ' it last through mobjCmn.
        gobjTenpo.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjDbnri.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjBunri.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjBumon.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjSiire.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjMaker.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjClass.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjSyohn.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjTanto.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjRegmf.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjKmf.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjSname.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjSystm.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjToknm.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjBainm.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gobjMixmt.mobjcommDB.mstrLOG_Path = gobjCommDB.mstrLOG_Path
        gFrmMs_Get.mobjCmn.mstrLOG_Path = gobjCommDB.mstrLOG_Path

        ' The master log setting is handed out in the same pattern, ending with the master-fetch
        ' form's mobjCmn.
        gobjTenpo.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjDbnri.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjBunri.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjBumon.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjSiire.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjMaker.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjClass.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjSyohn.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjTanto.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjRegmf.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjKmf.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjSname.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjSystm.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjToknm.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjBainm.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log
        gobjMixmt.mobjcommDB.mstrMs_Log = gobjCommDB.mstrMs_Log

        gFrmMs_Get.mobjCmn.mstrMs_Log = gobjCommDB.mstrMs_Log

        'オラクルよりシステム日付を取得
        Call gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '初期設定ファイルの読込
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)     '会社の初期値
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)     '店舗の初期値
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称           '会社名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)     '端末の初期値
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称   '端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者) '担当者の初期値
        gintIni複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)     '複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        ' CBool accepts "True" or "False", and numeric text as well: "0" gives False, and any
        ' other number, such as "1", gives True.
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)
        gintIniTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)

        ' Reset first so that if no 999/40 row is found, the lock stays 0 and that 0 is still
        ' handed to gobjSyohn below.
        gintSyohnTenpoLock = 0 '初期化
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get Then
                ' VALUE1 is a Decimal, and CInt rounds half to even: 1.5 becomes 2, and 2.5 also
                ' becomes 2.
                gintSyohnTenpoLock = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With
        ' Runs after the lookup whether or not it found a row, so gobjSyohn always receives the
        ' final value.
        gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock

        '棚卸Typeと補正値 2003.01.23
        gintIni棚卸Type = 0
        gintIni棚卸補正 = 0

        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 11
            If .fncその他名_get Then
                gintIni棚卸Type = CInt(.mudtSNAME(0).mdecVALUE1)
            End If

            ' Only the sub key changes here. The company and 999 keys set above are reused for
            ' this second lookup.
            .mudtSNAME(0).mlngSUB = 12
            If .fncその他名_get Then
                gintIni棚卸補正 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        '--------------------------------------------------------------------------------

        '初期化（専門店対応）
        gintIniSenmon = 0
        gintIniColorNM = 0
        gintIniSizeNM = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 52
            If .fncその他名_get Then
                gintIniSenmon = CInt(.mudtSNAME(0).mdecVALUE1)
            End If

            If gintIniSenmon = 1 Then
                ' The keys are written again before each lookup, so the values left in
                ' mudtSNAME(0) by the previous call do not decide which row is read.
                .mudtSNAME(0).mintKAISYA = gintIni会社
                .mudtSNAME(0).mintMAIN = 999
                ' 999/49 is the colour name setting and 999/50 the size name setting, both read
                ' from VALUE1.
                .mudtSNAME(0).mlngSUB = 49
                If .fncその他名_get Then
                    gintIniColorNM = CInt(.mudtSNAME(0).mdecVALUE1)
                End If
                .mudtSNAME(0).mintKAISYA = gintIni会社
                .mudtSNAME(0).mintMAIN = 999
                .mudtSNAME(0).mlngSUB = 50
                If .fncその他名_get Then
                    gintIniSizeNM = CInt(.mudtSNAME(0).mdecVALUE1)
                End If
            End If
        End With


        'パスワード作成画面実行
        frmobj = New mFrmMT0710
        Call frmobj.ShowDialog()
        frmobj = Nothing

        '最終処理日時作成
        gobjCommDB.Xml初期設定.Xml担当者 = Format$(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        ' These three settings are assigned before psb共通終了 runs, so that step sees the values the
        ' form left behind.
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        ' 共通終了処理
        Call gobjCommDB.psb共通終了()
        '共通クラス
        gobjCommDB.mcnnMate.Close()
        ' After these lines the globals are Nothing. Nothing may use them once main returns.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjClass = Nothing
        gobjSyohn = Nothing
        gobjTanto = Nothing
        gobjRegmf = Nothing
        gobjKmf = Nothing
        gobjSname = Nothing
        gobjSystm = Nothing
        gobjToknm = Nothing
        gobjBainm = Nothing
        gobjMixmt = Nothing

        gFrmMs_Get = Nothing
        gFrmモニター明細 = Nothing
        gFrm集計合計 = Nothing
        gFrm集計明細 = Nothing
        gFrm特別集計 = Nothing

    End Sub
    '********************************************************
    '*機能      :名称マスタその他名DESCRIPTION_GET
    '*返り値    :NM名称
    '*機能説明  :MainとSubの指定によりその他名称を返す
    '********************************************************
    Public Function FncSNAME_Name_Get(ByVal intMain As Integer, ByVal intSub As Integer) As String

        ' The function returns "" when intSub is 0, without querying, and also when no row is
        ' found.
        FncSNAME_Name_Get = ""
        ' The company key comes from gintIni会社, so the intended company's rows are read only after
        ' main has loaded the settings. The function also needs gobjSname, which main sets to
        ' Nothing on exit. For example, (5, 0) returns "" with no lookup, while (5, 3) returns
        ' mstrNM of the company's 5/3 row, or "" if there is none.
        If intSub <> 0 Then
            With gobjSname
                ' The function writes its keys into the shared mudtSNAME(0), replacing whatever
                ' keys a caller had left there.
                .mudtSNAME(0).mintKAISYA = gintIni会社
                .mudtSNAME(0).mintMAIN = intMain
                ' mlngSUB is a Long, so the Integer intSub widens into it without loss.
                .mudtSNAME(0).mlngSUB = intSub
                If .fncその他名_get Then
                    FncSNAME_Name_Get = .mudtSNAME(0).mstrNM
                End If
            End With
        End If

    End Function

End Module
