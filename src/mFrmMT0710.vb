'***************************************************************
'*MT0710 メイン画面
'***************************************************************
Public Class mFrmMT0710
    Inherits Form

    ''' <summary>
    ''' The title joins program ID, name and version with single spaces.
    ''' </summary>
    Public Sub New()
        '画面タイトル
        Me.Text = gstrPGMID & " " & gstrName & " " & gstrVER
    End Sub
End Class
