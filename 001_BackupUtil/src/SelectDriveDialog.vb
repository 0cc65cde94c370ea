' Shows a modal drive picker that is used either to choose a backup target or, in restore mode, to
' choose a drive that holds a backup. LoadComboBox builds the list from the logical drives:
' IsAvailableDrive filters them, and hasEnoughFolders checks the backup layout when restoring.
' Each kept drive gets a shell small icon in a shared ImageList, which cboDrives_DrawItem paints
' by index. The OK click sets a private result that FormClosed copies into DialogResult, so every
' other way of closing yields Cancel.
Imports System.IO
Imports System.Runtime.InteropServices
Imports GD = GlobalDefinitions.Definitions
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal


Public Class SelectDriveDialog
    ''' <summary>
    ''' Stays Cancel unless btnOk_Click accepts a real drive, and is applied to DialogResult when
    ''' the form closes.
    ''' </summary>
    Private _dlgRet As DialogResult = Windows.Forms.DialogResult.Cancel
    ''' <summary>
    ''' Set only at load time from the Ctrl key. It widens the filter from removable drives to every
    ''' ready drive.
    ''' </summary>
    Private _showAllDrive As Boolean
    Private _ImageList As ImageList

    Private _restore As Boolean


    ''' <summary>
    ''' Returns Nothing for an empty list or for the placeholder entry, so callers get either a real
    ''' drive or Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedItem() As DriveInfoItem
        Get
            If cboDrives.Items.Count = 0 Then Return Nothing

            Dim ret As DriveInfoItem = CType(cboDrives.SelectedItem, DriveInfoItem)
            If (IsNothing(ret.DriveInfo)) Then Return Nothing

            Return ret
        End Get
    End Property    '・・・ReadOnly Property SelectedItem() As DriveInfoItem

    ''' <summary>
    ''' In restore mode the label asks for the drive holding the backup and the help link is shown.
    ''' Otherwise the label asks for the drive to back up to.
    ''' </summary>
    Public Sub New(restore As Boolean)
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _restore = restore
        If restore = True Then
            lblDrive.Text = "バックアップが保存されているドライブ:"
        Else
            lblDrive.Text = "バックアップに使用するドライブ:"
        End If
        lnkHelp.Visible = restore

    End Sub

    Private Sub SelectDriveDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkIncludeOtherDrive.Checked = False

        ' Holding Ctrl while the dialog opens lists all ready drives instead of only removable
        ' ones. The warning icon and label are shown only in that case.
        If Control.ModifierKeys = Keys.Control Then
            _showAllDrive = True
        Else
            _showAllDrive = False
        End If

        pbWarning.Visible = _showAllDrive
        lblWarning.Visible = _showAllDrive

        LoadComboBox()
    End Sub    '・・・Private Sub SelectDriveDialog_Load


    Private Sub SelectDriveDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The initial selection is set after showing. With several drives, index 0 is the
        ' placeholder prompt.
        If cboDrives.Items.Count > 0 Then cboDrives.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' The result is copied on close, so Cancel, the close box and Alt+F4 all return Cancel.
    ''' </summary>
    Private Sub SelectDriveDialog_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.DialogResult = _dlgRet
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim di As DriveInfoItem = CType(cboDrives.SelectedItem, DriveInfoItem)
        ' The placeholder item has no DriveInfo, so choosing it re-opens the list instead of
        ' closing.
        If IsNothing(di.DriveInfo) Then
            MessageBox.Show("ドライブを選択してください。", "バックアップ", MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            cboDrives.DroppedDown = True
        Else
            _dlgRet = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnRefreshDrives_Click(sender As Object, e As EventArgs) Handles btnRefreshDrives.Click
        LoadComboBox()
    End Sub

    Private Sub cboDrives_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cboDrives.DrawItem
        ' A closed combo with no selection asks for index -1. There is nothing to draw for it.
        If e.Index = -1 Then Return

        '背景を描画する
        e.DrawBackground()

        'フォアカラー
        Dim b As SolidBrush
        '項目が選択されているか調べる
        Dim isSelected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected
        ' Highlight text colour is used only inside the open list. The closed edit area is
        ' repainted with the control colour below, so it keeps ForeColor.
        If isSelected And cboDrives.DroppedDown Then
            'フォアカラーを決定する（選択されている場合）
            b = New SolidBrush(SystemColors.HighlightText)
        Else
            'フォアカラーを決定する（選択されていない場合）
            b = New SolidBrush(cboDrives.ForeColor)
        End If

        'ドロップダウン リストが閉じているときは背景塗りつぶす
        If cboDrives.DroppedDown = False Then
            e.Graphics.FillRectangle(SystemBrushes.Control, e.Bounds)
        End If

        'アイコンを描画する
        Dim drvinfo As DriveInfoItem = CType(cboDrives.Items.Item(e.Index), DriveInfoItem)
        ' The placeholder has IconIndex -1 and is drawn without an icon. Its text is still shifted
        ' by the 16-pixel image width, so all entries line up.
        If drvinfo.IconIndex >= 0 Then
            e.Graphics.DrawImage(_ImageList.Images.Item(drvinfo.IconIndex),
                             e.Bounds.X,
                             e.Bounds.Y)
        End If

        '文字列を描画する
        e.Graphics.DrawString(cboDrives.Items(e.Index).ToString(),
                          cboDrives.Font, b, e.Bounds.X + _ImageList.ImageSize.Width, e.Bounds.Y)

        'フォーカスを示す四角を描画する
        e.DrawFocusRectangle()
        b.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the list and a fresh ImageList on every call (load and refresh), trying to keep the
    ''' previously selected index.
    ''' </summary>
    Private Sub LoadComboBox()
        Cursor.Current = Cursors.WaitCursor

        cboDrives.DrawMode = DrawMode.OwnerDrawFixed
        Dim shfi As SHFILEINFO = New SHFILEINFO
        _ImageList = New ImageList()
        _ImageList.ImageSize = New Size(16, 16)
        _ImageList.ColorDepth = ColorDepth.Depth32Bit
        ' Remembers the old position before clearing. For example, if index 2 was selected and the
        ' new list has four items, 4 > 3, so index 2 is selected again.
        Dim selIndex As Integer = cboDrives.SelectedIndex
        If selIndex = -1 Then selIndex = 0
        cboDrives.Items.Clear()

        'ドライブ一覧の取得
        Dim drives As String() = Directory.GetLogicalDrives()
        Dim i As Integer = 0
        For Each drive As String In drives
            Dim di As New IO.DriveInfo(drive)

            If (IsAvailableDrive(di)) Then
                ' Asks the shell for the drive root's small icon. The handle is returned in
                ' shfi.hIcon.
                Win32.SHGetFileInfo(di.Name, 0, shfi,
                                    System.Runtime.InteropServices.Marshal.SizeOf(shfi),
                                    Win32.SHGFI_ICON Or Win32.SHGFI_SMALLICON)

                Dim ic As Icon = Icon.FromHandle(shfi.hIcon)
                _ImageList.Images.Add(ic)

                Dim drive_item As New DriveInfoItem(di)
                ' The counter only advances for kept drives, so IconIndex matches the image's
                ' position in _ImageList.
                drive_item.IconIndex = i

                cboDrives.Items.Add(drive_item)

                i += 1
            End If

        Next


        ' The prompt entry is added only when there is a real choice. A single drive is listed
        ' alone and Shown selects it.
        If cboDrives.Items.Count > 1 Then
            cboDrives.Items.Insert(0, New DriveInfoItem("(選択してください)"))
        ElseIf cboDrives.Items.Count = 0 Then
            ' With no usable drive, OK is disabled and the method returns before any selection is
            ' made.
            MessageBox.Show("選択できるドライブがありません。",
                            Me.Text,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            btnOk.Enabled = False
            Return
        End If

        If cboDrives.Items.Count > selIndex + 1 Then
            cboDrives.SelectedIndex = selIndex
        End If

        Cursor.Current = Cursors.Default
    End Sub    '・・・Private Sub LoadComboBox()

    ''' <summary>
    ''' A drive must be ready. In restore mode it must also contain the backup folder layout.
    ''' Without Ctrl only drives reporting DriveType.Removable qualify.
    ''' </summary>
    Private Function IsAvailableDrive(di As DriveInfo) As Boolean
        If di.IsReady = False Then Return False     ' ドライブの準備ができていない

        If _showAllDrive = True Then
            If _restore Then Return hasEnoughFolders(di, True)
            Return True
        Else
            If di.DriveType = DriveType.Removable Then      ' リムーバルかつ統合またはネットワークでない
                If _restore Then Return hasEnoughFolders(di, True)
                Return True
            End If
        End If

        Return False
    End Function


    ''' <summary>
    ''' システム共有フォルダ、チェックリストフォルダ、DBバックアップフォルダまでのパスに存在していれば「足りる」とする
    ''' （ファイル自体は検知できない）
    ''' </summary>
    ''' <param name="di"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function hasEnoughFolders(di As DriveInfo, fromBackup As Boolean) As Boolean
        ' Only the last path segment of the shared folder is reused under the backup root on the
        ' chosen drive.
        Dim dirinfo = New DirectoryInfo(GD.PATHInfo.SharedFolder)
        Dim [shared] As String
        ' When fromBackup is True the path is drive root, then the backup root folder, then that
        ' folder name. When it is False, the live shared folder itself is checked.
        If fromBackup Then
            [shared] = Path.Combine(di.Name, "MEisterLE_Backup", dirinfo.Name)
        Else
            [shared] = dirinfo.FullName
        End If
        ' Checks fail in order: shared folder, attached files, check lists, DB backup. Any missing
        ' directory returns False, and only existence is tested.
        If Directory.Exists([shared]) = False Then Return False

        Dim AttachedFile = Path.Combine([shared], Classes.Definitions.GetFolderName_AttachedFiles())
        If Directory.Exists(AttachedFile) = False Then Return False

        Dim CheckLists = Path.Combine([shared], Classes.Definitions.GetFolderName_CheckLists())
        If Directory.Exists(CheckLists) = False Then Return False

        Dim DBBackup = Path.Combine([shared], Classes.Definitions.GetFolderName_DBBackup())
        If Directory.Exists(DBBackup) = False Then Return False

        Return True
    End Function
    
    Private Sub lnkHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkHelp.LinkClicked
        Dim dirinfo = New DirectoryInfo(GD.PATHInfo.SharedFolder)
        ' Builds the same folder layout that hasEnoughFolders checks. {0} is a line break and {1}
        ' to {5} are the folder names.
        Dim msg As String = String.Format("復元に使用するドライブには{0}「{1}」フォルダーがあり、その中に{0}「{2}」フォルダーがバックアップされている必要があります。{0}{0}「{2}」フォルダーには{0}　「{3}」フォルダー{0}　「{4}」フォルダー{0}　「{5}」フォルダー{0}が含まれていなければなりません。",
                                          vbCrLf, "MEisterLE_Backup", dirinfo.Name,
                                          Classes.Definitions.GetFolderName_AttachedFiles(),
                                          Classes.Definitions.GetFolderName_CheckLists(),
                                          Classes.Definitions.GetFolderName_DBBackup()
                                          )
        MessageBox.Show(msg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub    '・・・Private Sub lnkHelp_LinkClicked

    ''' <summary>
    ''' P/Invoke access to the shell icon lookup plus its flag values. The flags are combined with
    ''' Or.
    ''' </summary>
    Public Class Win32
        Public Const SHGFI_ICON As UInteger = &H100
        Public Const SHGFI_LARGEICON As UInteger = &H0
        Public Const SHGFI_SMALLICON As UInteger = &H1

        Public Declare Function SHGetFileInfo Lib "shell32.dll" Alias _
            "SHGetFileInfo" (ByVal pszPath As String, ByVal dwFileAttributes As UInteger,
                             ByRef psfi As SHFILEINFO, ByVal cbSizeFileInfo As UInteger,
                             ByVal uFlags As UInteger) As IntPtr
    End Class    '・・・Class Win32

    ''' <summary>
    ''' Combo entry wrapping a drive. The item built from a name alone is the non-selectable
    ''' placeholder.
    ''' </summary>
    Public Class DriveInfoItem
        Public ReadOnly Property Path As String
        Public ReadOnly Property VolumeLabel As String

        Private _DriveInfo As DriveInfo
        Public Property DriveInfo As DriveInfo
            Get
                Return _DriveInfo
            End Get
            Set(value As DriveInfo)
                _DriveInfo = value
                ' Path comes from DriveInfo.Name, for example "E:\". VolumeLabel is kept only when
                ' the drive reports one.
                _Path = value.Name

                If (Not (IsNothing(value.VolumeLabel))) Then
                    _VolumeLabel = value.VolumeLabel
                End If
            End Set
        End Property

        Private _IconIndex As Integer
        Public Property IconIndex As Integer
            Get
                Return _IconIndex
            End Get
            Set(value As Integer)
                _IconIndex = value
            End Set
        End Property


        ''' <summary>
        ''' Placeholder constructor: no DriveInfo, no label and IconIndex -1, so drawing skips the
        ''' icon and OK rejects it.
        ''' </summary>
        Public Sub New(name As String)
            _Path = name
            _VolumeLabel = String.Empty
            _DriveInfo = Nothing
            _IconIndex = -1
        End Sub

        ''' <summary>
        ''' Goes through the property setter so Path and VolumeLabel are filled. IconIndex stays 0
        ''' until LoadComboBox sets it.
        ''' </summary>
        Public Sub New(di As DriveInfo)
            DriveInfo = di
        End Sub

        ''' <summary>
        ''' Shows "E:\ (LABEL)" when a label exists, otherwise just the path or placeholder text.
        ''' </summary>
        Public Overrides Function ToString() As String
            If (String.IsNullOrEmpty(_VolumeLabel)) Then
                Return _Path
            End If

            Return String.Format("{0} ({1})", _Path, _VolumeLabel)
        End Function    '・・・Public Overrides Function ToString() As String
    End Class    '・・・Class DriveInfoItem

    ''' <summary>
    ''' Layout passed by reference to SHGetFileInfo. Its marshaled size is sent as cbSizeFileInfo.
    ''' </summary>
    Public Structure SHFILEINFO
        Dim hIcon As IntPtr 'アイコン・ハンドル
        ' : 使用後に DestroyIcon() する事
        Dim iIcon As IntPtr 'アイコン・リストのインデックス
        Dim dwAttributes As UInteger 'ファイル属性 : SFGAO_XXX 値の組み合わせ
        ''' <summary>
        ''' Fixed 260-character buffers are marshaled inline to match the native structure.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szTypeName As String
    End Structure    '・・・Public Structure SHFILEINFO
End Class    'End Class SelectDriveDialog
