Namespace cntFkeyPanel
    'ファンクションキーパネル
    Public Class cntFkeyPanel
        Inherits UserControl
    End Class
End Namespace
