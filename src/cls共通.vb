Namespace cls共通
    '共通パスワード画面
    Public Class mFrmPassWord
        Inherits Form
    End Class

    '日付管理
    Public Class mCls日付管理
    End Class
End Namespace
