Imports BackupUtil
''' <summary>
''' Drives the programs' real forms: a timer on the UI thread plays the steps in turn while the
''' program's own code shows its forms and dialogs.
''' </summary>
Public Class Ui
    Public Class [Step]
        Public Ready As Func(Of Boolean)
        Public Act As Action
    End Class

    Private Shared ReadOnly firstSeen As New Dictionary(Of Form, Date)

    ''' <summary>The visible form of that type, once it has been shown for a moment.</summary>
    Public Shared Function Find(Of T As Form)(Optional match As Func(Of T, Boolean) = Nothing) As T
        For Each f In Application.OpenForms.OfType(Of T)().ToList()
            If Not f.Visible OrElse (match IsNot Nothing AndAlso Not match(f)) Then Continue For
            If Not firstSeen.ContainsKey(f) Then firstSeen(f) = Now
            If (Now - firstSeen(f)).TotalMilliseconds >= 400 Then Return f
        Next
        Return Nothing
    End Function

    Public Shared Function Shown(Of T As Form)(act As Action(Of T), Optional match As Func(Of T, Boolean) = Nothing) As [Step]
        Return New [Step] With {.Ready = Function() Find(Of T)(match) IsNot Nothing, .Act = Sub() act(Find(Of T)(match))}
    End Function

    ''' <summary>Answers the next message box; its text goes to seen when given.</summary>
    Public Shared Function Answer(result As DialogResult, Optional seen As List(Of String) = Nothing) As [Step]
        Return Shown(Of Form)(Sub(f)
                                  If seen IsNot Nothing Then seen.Add(MessageText(f))
                                  f.DialogResult = result
                              End Sub, Function(f) f.GetType().Name = "MessageBoxForm")
    End Function

    ''' <summary>Chooses a path in the next file dialog (Mono's own dialog form).</summary>
    Public Shared Function ChooseFile(fileName As String) As [Step]
        Return Shown(Of Form)(Sub(f)
                                  Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                                  Dim dialog = f.GetType().GetField("owner", flags).GetValue(f)
                                  CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = fileName
                                  GetType(FileDialog).GetMethod("OnClickOpenSaveButton", flags).Invoke(dialog, {Nothing, EventArgs.Empty})
                              End Sub, Function(f) f.GetType().Name = "DialogForm")
    End Function

    ''' <summary>Chooses a folder in the next folder dialog (Mono's own dialog form).</summary>
    Public Shared Function ChooseFolder(folder As String) As [Step]
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Return Shown(Of Form)(Sub(f)
                                  Dim dialog = f.GetType().GetField("owner", flags).GetValue(f)
                                  GetType(FolderBrowserDialog).GetField("selectedPath", flags).SetValue(dialog, folder)
                                  GetType(FolderBrowserDialog).GetMethod("OnClickOKButton", flags).Invoke(dialog, {Nothing, EventArgs.Empty})
                              End Sub, Function(f) f.GetType().Name = "DialogForm" AndAlso TypeOf f.GetType().GetField("owner", flags).GetValue(f) Is FolderBrowserDialog)
    End Function

    ''' <summary>Holds modifier keys down as Mono's X11 keyboard sees them (Keys.None lets go).</summary>
    Public Shared Sub HoldKeys(keys As Keys)
        If Control.ModifierKeys = keys Then Return
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance
        Dim x11 = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim keyboard = x11.GetField("Keyboard", flags).GetValue(Nothing)
        Dim table = CType(keyboard.GetType().GetField("key_state_table", flags).GetValue(keyboard), Byte())
        table(&H10) = If((keys And Keys.Shift) = Keys.Shift, CByte(&H80), CByte(0))
        table(&H11) = If((keys And Keys.Control) = Keys.Control, CByte(&H80), CByte(0))
    End Sub

    Public Shared Function MessageText(f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return f.Text & ": " & CStr(field.GetValue(f))
    End Function

    ''' <summary>Runs start, which shows the program's forms, while the steps are played.</summary>
    Public Shared Sub Run(start As Action, ParamArray steps As [Step]())
        Dim queue As New Queue(Of [Step])(steps)
        Dim failure As Exception = Nothing
        Dim deadline As Date = Now.AddSeconds(90)
        Dim timer As New Timer With {.Interval = 100}
        Dim poster As New Control
        poster.CreateControl()
        AddHandler timer.Tick,
            Sub()
                If failure Is Nothing AndAlso Now > deadline Then failure = New TimeoutException("steps left: " & queue.Count)
                If failure IsNot Nothing Then
                    Dim open = Application.OpenForms.OfType(Of Form)().Where(Function(f) f.Visible).ToList()
                    Dim modal = open.LastOrDefault(Function(f) f.Modal)
                    If modal IsNot Nothing Then modal.DialogResult = DialogResult.Cancel Else open.ForEach(Sub(f) f.Close())
                    Return
                End If
                If queue.Count = 0 OrElse Not queue.Peek().Ready() Then Return
                Dim s = queue.Dequeue()
                ' Posted, so that a dialog the step opens runs its own loop outside this handler.
                poster.BeginInvoke(Sub()
                                       Try
                                           s.Act()
                                       Catch ex As Exception
                                           failure = ex
                                       End Try
                                   End Sub)
            End Sub
        timer.Start()
        Try
            start()
        Finally
            timer.Stop()
            timer.Dispose()
            poster.Dispose()
            firstSeen.Clear()
        End Try
        If failure IsNot Nothing Then Throw New Exception("UI script failed", failure)
        Assert.Empty(queue)
    End Sub
End Class

''' <summary>BackupUtil as a host runs it: the menu from the program's start, then a job.</summary>
Public Module Menu
    ''' <summary>The program's start in a fresh process: no connection left from an earlier start.</summary>
    Public Sub Start()
        FreshProcess()
        Startup.Main()
    End Sub

    ''' <summary>Opens the menu from the program's start and runs a job from it, as a host would.</summary>
    Public Sub FromMenu(job As Action, ParamArray steps As Ui.Step())
        Ui.Run(AddressOf Start, {Ui.Shown(Of frmMenu)(Sub(f) f.BeginInvoke(Sub()
                                                                                      Try
                                                                                          job()
                                                                                      Finally
                                                                                          f.Close()
                                                                                      End Try
                                                                                  End Sub))}.Concat(steps).ToArray())
    End Sub

    Public Function EnterPassword(text As String) As Ui.Step
        Return Ui.Shown(Of frmEnterPassword)(Sub(f)
                                                 f.txtPassword.Text = text
                                                 f.btnOK.PerformClick()
                                             End Sub)
    End Function
End Module

''' <summary>MEisterDataImport as its users start it (a fresh process: no connection left over).</summary>
Public Module Import
    Public Sub StartEquipment()
        FreshProcess()
        MEisterDataImport.Startup.Main({SettingsFile})
    End Sub

    Public Sub StartRentHistory()
        FreshProcess()
        MEisterDataImport.Startup.Main({SettingsFile, "RentHistory"})
    End Sub

    ''' <summary>Picks a file through the wizard's own browse button and file dialog.</summary>
    Public Function Browse(Of T As Form)(fileName As String) As Ui.Step()
        Return {Ui.Shown(Of T)(Sub(f) CType(f.Controls.Find("btnFileBrowse", True)(0), Button).PerformClick()), Ui.ChooseFile(fileName)}
    End Function
End Module
