''' <summary>
''' 修理後の状態選択フォーム
''' </summary>
Public Class FC_SelRepairResult
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Auto-implemented and not set anywhere in this class, so it starts at 0.
    ''' </summary>
    Public Property SelectedValue As Integer
End Class
