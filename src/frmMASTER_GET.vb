Imports System.Data.OracleClient

Namespace frmMASTER_GET
    'マスタ取得画面
    Public Class mfrmMASTER_GET
        Inherits Form
        Public mcnnMate As OracleConnection
        ''' <summary>
        ''' This settings object stays empty until pfc共通開始 runs on it.
        ''' </summary>
        Public mobjCmn As New clsCommDB.mclsCommDB
    End Class
End Namespace
