''' <summary>
''' データ操作用パスワードの入力画面
''' </summary>
Public Class frmEnterPassword
    Inherits Form

    Friend WithEvents txtPassword As New TextBox
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button
    Private lblMessage As New Label

    Public Sub New()
        lblMessage.Text = "データ操作用パスワードを入力してください。"
        lblMessage.SetBounds(12, 12, 300, 20)
        ' Masking only changes what is displayed; Text still holds the characters as typed.
        txtPassword.UseSystemPasswordChar = True
        txtPassword.SetBounds(12, 36, 300, 20)
        btnOK.Text = "OK"
        ' Giving each button a DialogResult closes a modal ShowDialog call with that result, so no
        ' click handlers are needed.
        btnOK.DialogResult = DialogResult.OK
        btnOK.SetBounds(156, 66, 75, 25)
        btnCancel.Text = "キャンセル"
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.SetBounds(237, 66, 75, 25)
        Me.Controls.AddRange(New Control() {lblMessage, txtPassword, btnOK, btnCancel})
        ' Enter presses OK and Esc presses Cancel through these two properties.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(324, 103)
    End Sub

    ''' <summary>
    ''' The caption is simply the window title, so no separate field holds it.
    ''' </summary>
    Public Property Caption As String
        Get
            Return Me.Text
        End Get
        Set(value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Read this after ShowDialog returns OK, since Cancel leaves the typed text in place too.
    ''' </summary>
    Public ReadOnly Property Password As String
        Get
            Return txtPassword.Text
        End Get
    End Property
End Class
