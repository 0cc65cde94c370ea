''' <summary>
''' パスワード入力画面のオーナーとなる見えないフォーム
''' </summary>
Public Class DummyForm
    Inherits Form

    Public Sub New()
        Me.ShowInTaskbar = False
        ' Zero opacity and a borderless 1x1 size keep the form invisible while shown.
        Me.Opacity = 0
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Size = New Size(1, 1)
    End Sub
End Class
