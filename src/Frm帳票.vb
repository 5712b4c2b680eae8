Imports System.Data.OracleClient

Namespace Frmモニター明細
    'モニター明細
    Public Class mFrmモニター明細
        Inherits Form
        ''' <summary>
        ''' Public and without an initializer, so it stays Nothing until a caller assigns a
        ''' connection; nothing in this class opens or closes it.
        ''' </summary>
        Public gcnnMate As OracleConnection
        Public Class 基本項目
        End Class
        Public Class 取得項目
        End Class
    End Class
End Namespace

Namespace Frm集計合計
    '集計合計
    Public Class mFrm集計合計
        Inherits Form
        ''' <summary>
        ''' Like the field in mFrmモニター明細, this is Nothing until a caller assigns it.
        ''' </summary>
        Public gcnnMate As OracleConnection
        Public Class 基本項目
        End Class
        Public Class 明細項目
        End Class
        Public Class 取得項目
        End Class
        Public Class ソート項目
        End Class
    End Class
End Namespace

Namespace Frm集計明細
    '集計明細
    Public Class mFrm集計明細
        Inherits Form
        ''' <summary>
        ''' Also Nothing until a caller assigns it; no code shown here sets it.
        ''' </summary>
        Public gcnnMate As OracleConnection
        Public Class 基本項目
        End Class
        Public Class 明細項目
        End Class
        Public Class 取得項目
        End Class
        Public Class ソート項目
        End Class
    End Class
End Namespace

Namespace Frm特別集計
    '特別集計
    Public Class mFrm特別集計
        Inherits Form
        ''' <summary>
        ''' Same rule: no connection exists until a caller sets this field.
        ''' </summary>
        Public gcnnMate As OracleConnection
    End Class
End Namespace
