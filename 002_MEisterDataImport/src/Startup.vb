''' <summary>
''' Settings are loaded before the database connection is opened, and any second argument other than
''' exactly "RentHistory" falls back to the equipment import.
''' </summary>
Module Startup
    ''' <summary>
    ''' 起動: 設定を読み込み、データベースに接続して取込ウィザードを表示する。
    ''' 第1引数は設定ファイルのパス、第2引数 "RentHistory" で貸出履歴の取込。
    ''' </summary>
    Public Sub Main(args As String())
        CMN_ReadIniSetting()
        ADO_ConnectDB()
        If args.Length > 1 AndAlso args(1) = "RentHistory" Then
            Application.Run(New FA1_FileSelect_TRentHistory)
        Else
            Application.Run(New FA1_FileSelect_MEquipment)
        End If
    End Sub
End Module
