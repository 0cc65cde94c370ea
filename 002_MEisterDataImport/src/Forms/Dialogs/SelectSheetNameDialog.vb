Namespace Forms.Dialogs

    ''' <summary>
    ''' Excelファイルのシート名を選択するダイアログ
    ''' </summary>
    Public Class SelectSheetNameDialog
        Inherits Form

        Friend WithEvents lstSheetNames As New ListBox
        Friend WithEvents btnOK As New Button
        Friend WithEvents btnCancel As New Button

        Public Sub New(sheetNames As String())
            Me.Text = "シートの選択"
            lstSheetNames.Items.AddRange(sheetNames)
            ' Selecting index 0 needs at least one name, so an empty array makes this assignment
            ' throw ArgumentOutOfRangeException, and a Nothing array already fails in AddRange
            ' above.
            lstSheetNames.SelectedIndex = 0
            lstSheetNames.SetBounds(12, 12, 260, 160)
            btnOK.Text = "OK"
            btnOK.DialogResult = DialogResult.OK
            btnOK.SetBounds(116, 180, 75, 25)
            btnCancel.Text = "キャンセル"
            btnCancel.DialogResult = DialogResult.Cancel
            btnCancel.SetBounds(197, 180, 75, 25)
            Me.Controls.AddRange(New Control() {lstSheetNames, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ClientSize = New Size(284, 217)
        End Sub

        ''' <summary>
        ''' The list always starts with the first name selected; if the selection is ever cleared,
        ''' SelectedItem is Nothing and CStr passes Nothing through.
        ''' </summary>
        Public ReadOnly Property SelectedSheetName As String
            Get
                Return CStr(lstSheetNames.SelectedItem)
            End Get
        End Property

        ''' <summary>
        ''' Setting DialogResult on a modally shown form closes it, so a double-click accepts the
        ''' highlighted sheet just as OK does.
        ''' </summary>
        Private Sub lstSheetNames_DoubleClick(sender As Object, e As EventArgs) Handles lstSheetNames.DoubleClick
            Me.DialogResult = DialogResult.OK
        End Sub
    End Class
End Namespace
