<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Запускает программу так, как её запускает My.Application (на своём потоке окон), с прибором
''' (stubs/Panel) на другом конце линии, которую socat составляет из двух псевдотерминалов, и
''' отвечает на её окна сообщений и диалоги, как ответил бы пользователь.
''' </summary>
Public NotInheritable Class Ui

    ''' <summary>Тексты показанных окон сообщений, по порядку.</summary>
    Public Shared ReadOnly Messages As New List(Of String)
    ''' <summary>Что прибор вывел на свой терминал.</summary>
    Public Shared ReadOnly PanelSaid As New List(Of String)
    ''' <summary>Что сделать с открывшимся диалогом; без него диалог закрывается.</summary>
    Public Shared OnDialog As Action(Of Form)
    ''' <summary>
    ''' The panel stub process; lines written to its standard input act as events typed on its
    ''' terminal, and each line of its output is added to PanelSaid.
    ''' </summary>
    Public Shared Panel As Process
    ''' <summary>Все тексты строки состояния программы, по порядку.</summary>
    Public Shared ReadOnly Status As New List(Of String)

    ''' <summary>
    ''' Forms that have already been given a reply. Watch drops hidden forms from this set, so a
    ''' form that is shown again is answered again.
    ''' </summary>
    Private Shared ReadOnly handled As New HashSet(Of Form)
    ''' <summary>
    ''' Created on the first start only; it calls Watch every 100 ms on a thread-pool thread.
    ''' </summary>
    Private Shared watcher As Threading.Timer
    ''' <summary>
    ''' The socat process joining the two pseudo-terminals. Nothing means the line and the panel
    ''' must be started again.
    ''' </summary>
    Private Shared line As Process

    Public Shared ReadOnly Property Main As Global.GalneRex.Main
        Get
            ' Searched among open forms on each read, so this becomes Nothing as soon as the main
            ' form closes; Start relies on that when it waits for a close.
            Return Application.OpenForms.OfType(Of Global.GalneRex.Main)().FirstOrDefault()
        End Get
    End Property

    ''' <summary>Файл в папке программы (My.Application.Info.DirectoryPath), где она хранит свои настройки.</summary>
    Public Shared Function AppFile(name As String) As String
        Return Path.Combine(Global.GalneRex.My.MyProject.Application.Info.DirectoryPath, name)
    End Function

    ''' <summary>
    ''' Запускает программу, если она не запущена; с fresh - заново, вместе с линией и прибором, с
    ''' пустыми настройками программы.
    ''' </summary>
    Public Shared Sub Start(Optional fresh As Boolean = False)
        ' The form is closed on its own thread. Its serial port is closed from here only after the
        ' form has left OpenForms, and before the line under it is killed.
        If fresh AndAlso Main IsNot Nothing Then
            Dim form = Main
            [Do](Sub() form.Close())
            WaitFor(Function() Main Is Nothing)
            form.SerialPort1.Close()
        End If
        ' Killing the panel and socat and clearing line makes the block below build both again.
        If fresh AndAlso line IsNot Nothing Then
            [Stop]()
            line = Nothing
        End If
        ' Without fresh, a running program is reused as it is.
        If Main IsNot Nothing Then Return
        ' Relative names such as com3, panel3 and panel.txt resolve against the test output
        ' folder.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        If line Is Nothing Then
            SyncLock PanelSaid
                PanelSaid.Clear()
            End SyncLock
            ' Removing the settings files gives the program empty settings. Removing the old links
            ' lets the wait below see only the links that the new socat creates.
            File.Delete(AppFile("comport.txt"))
            File.Delete(AppFile("addrDev.txt"))
            File.Delete("com3")
            File.Delete("panel3")
            ' Two raw pseudo-terminals with echo off: the program opens com3 and the panel opens
            ' panel3.
            line = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=com3 pty,raw,echo=0,link=panel3") With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            WaitFor(Function() File.Exists("com3") AndAlso File.Exists("panel3"))
            StartPanel()
            ' The unload handler and the timer are set up once; later restarts keep using them.
            If watcher Is Nothing Then
                AddHandler AppDomain.CurrentDomain.DomainUnload, Sub(s, e) [Stop]()
                watcher = New Threading.Timer(AddressOf Watch, Nothing, 100, 100)
            End If
        End If
        ' Windows Forms needs an STA thread. As a background thread it does not keep the test
        ' process alive.
        Dim ui As New Thread(Sub() Global.GalneRex.My.MyProject.Application.Run(New String() {}))
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        ' A window handle is needed before Get can invoke on the form. The second wait requires
        ' that only the main form is open.
        WaitFor(Function() Main IsNot Nothing AndAlso Main.IsHandleCreated)
        WaitFor(Function() Main.Visible AndAlso Application.OpenForms.Count = 1)
        ' Status is never cleared, so callers compare against a count taken beforehand, as Connect
        ' does.
        [Do](Sub() AddHandler Main.ToolStripStatusLabel1.TextChanged, Sub(s, e) Status.Add(CType(s, ToolStripItem).Text))
    End Sub

    ''' <summary>Запускает прибор на линии с копией stubs/Panel/panel.txt, которую тест может менять.</summary>
    Private Shared Sub StartPanel()
        ' The stub prints at least one line once it is up. Waiting for the count to grow past this
        ' value detects that, and copying with overwrite resets panel.txt on every start.
        Dim count = PanelSaid.Count
        File.Copy("../../../../stubs/Panel/panel.txt", "panel.txt", True)
        Dim exe = Path.GetFullPath("../../../../stubs/Panel/bin/Debug/net48/Panel.exe")
        ' The executable path is quoted because it may contain spaces, and the output is decoded
        ' as UTF-8.
        Panel = Process.Start(New ProcessStartInfo("mono", """" & exe & """ panel3 panel.txt") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True,
            .StandardOutputEncoding = Text.Encoding.UTF8})
        AddHandler Panel.OutputDataReceived, Sub(s, e)
                                                 ' A Nothing line marks the end of the stream. The
                                                 ' lock is needed because this handler runs on
                                                 ' another thread.
                                                 If e.Data Is Nothing Then Return
                                                 SyncLock PanelSaid
                                                     PanelSaid.Add(e.Data)
                                                 End SyncLock
                                             End Sub
        Panel.BeginOutputReadLine()
        WaitFor(Function() PanelSaid.Count > count)
    End Sub

    ''' <summary>
    ''' Kills the panel and then socat. InvalidOperationException, for example from a process that
    ''' has already exited, is ignored so the other process is still killed.
    ''' </summary>
    Private Shared Sub [Stop]()
        For Each p In {Panel, line}
            Try
                p.Kill()
                p.WaitForExit()
            Catch ex As InvalidOperationException
            End Try
        Next
    End Sub

    ''' <summary>Событие, набранное на терминале прибора: код зона кодИсточника номерИсточника уточнение.</summary>
    Public Shared Sub PanelEvent(text As String)
        ' Writes the event to the stub's standard input and returns once the stub has printed at
        ' least one more line.
        Dim count = PanelSaid.Count
        Panel.StandardInput.WriteLine(text)
        Panel.StandardInput.Flush()
        WaitFor(Function() PanelSaid.Count > count)
    End Sub

    ''' <summary>Выполняет действие на потоке окон программы, как её пользователь.</summary>
    Public Shared Sub [Do](action As Action)
        ' The action is wrapped in a function returning True so that it shares Get's invoke and
        ' 60-second timeout.
        [Get](Function()
                  action()
                  Return True
              End Function)
    End Sub

    Public Shared Function [Get](Of T)(value As Func(Of T)) As T
        Dim form = Main
        ' BeginInvoke runs the function on the program's window thread. EndInvoke then hands back
        ' its value.
        Dim pending = form.BeginInvoke(value)
        If Not pending.AsyncWaitHandle.WaitOne(60000) Then Throw New TimeoutException("Окно программы не ответило; сообщения: " & String.Join(" | ", Messages) & If(Panel.HasExited, " (прибор завершён)", ""))
        Return CType(form.EndInvoke(pending), T)
    End Function

    ''' <summary>
    ''' Until the main window has a handle, the condition runs on this thread; after that it runs on
    ''' the window thread through Get. It is polled every 50 ms until the given number of seconds
    ''' has passed.
    ''' </summary>
    Public Shared Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20)
        Dim till = DateTime.Now.AddSeconds(seconds)
        Do
            Try
                If If(Main Is Nothing OrElse Not Main.IsHandleCreated, condition(), [Get](condition)) Then Return
            Catch ex As NullReferenceException
            End Try
            ' A NullReferenceException, for example from reading Main before it exists, counts as
            ' false. The timeout message shows the last six status texts: with 10 texts, 4 are
            ' skipped.
            If DateTime.Now > till Then Throw New TimeoutException("Не дождались условия; состояние: " & String.Join(" | ", Status.Skip(Math.Max(0, Status.Count - 6))) & "; сообщения: " & String.Join(" | ", Messages) & "; прибор: " & String.Join(" | ", PanelSaid) & If(Panel IsNot Nothing AndAlso Panel.HasExited, " (завершён)", ""))
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Runs on the timer thread. If OpenForms changes while being copied, the
    ''' InvalidOperationException is swallowed and the next tick tries again.
    ''' </summary>
    Private Shared Sub Watch(state As Object)
        Try
            SyncLock handled
                handled.RemoveWhere(Function(f) Not f.Visible)
            End SyncLock
            For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                ' The main form is never answered. A handle is required for BeginInvoke.
                If TypeOf f Is Global.GalneRex.Main OrElse Not f.Visible OrElse Not f.IsHandleCreated Then Continue For
                SyncLock handled
                    ' Add returns False for a form already in the set, so each shown form gets a
                    ' single reply.
                    If Not handled.Add(f) Then Continue For
                End SyncLock
                f.BeginInvoke(New Action(Sub() Reply(f)))
            Next
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Private Shared Sub Reply(f As Form)
        ' A form with a private instance field msgbox_text is treated as a message box: its text
        ' is recorded and it is answered Yes by setting DialogResult. Other forms go to OnDialog,
        ' or are closed if there is none.
        Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If text IsNot Nothing Then
            SyncLock Messages
                Messages.Add(CStr(text.GetValue(f)))
            End SyncLock
            f.DialogResult = DialogResult.Yes
        ElseIf OnDialog IsNot Nothing Then
            OnDialog(f)
        Else
            f.Close()
        End If
    End Sub

    Public Shared Function Said(part As String) As Boolean
        SyncLock Messages
            ' Matches a substring of any recorded message. The lock is needed because Reply adds
            ' messages on the window thread.
            Return Messages.Any(Function(m) m.Contains(part))
        End SyncLock
    End Function

    ''' <summary>Сохраняет файл в диалоге сохранения программы, как пользователь: имя файла и кнопка.</summary>
    Public Shared Sub SaveAs(dialog As FileDialog, fileName As String)
        ' Reads the dialog's private fields by name through reflection. If a field does not exist,
        ' GetField returns Nothing and the call fails.
        Dim field = Function(name As String) GetType(FileDialog).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
        CType(field("fileNameComboBox"), ComboBox).Text = fileName
        CType(field("openSaveButton"), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Подключается к прибору, как советует "Помощь": задаёт адрес прибора, если он ещё не задан, и
    ''' нажимает "Подключиться" с ответом "Да", если программа ещё не подключена.
    ''' </summary>
    Public Shared Sub Connect()
        Start()
        ' An enabled delAddrDevice is taken to mean the program is already connected.
        If [Get](Function() Main.delAddrDevice.Enabled) Then Return
        If [Get](Function() Main.numUpSetAddrDevice.Text = "") Then
            ' OnDialog is set only around this click, so later dialogs fall back to being closed.
            OnDialog = Sub(f)
                           CType(f, Global.GalneRex.setNumAddr).okAddrDev.PerformClick()
                           f.Close()
                       End Sub
            [Do](Sub() Main.tsbSetAddrDev.PerformClick())
            OnDialog = Nothing
        End If
        ' Only status texts that appear after the click are searched for the phrase.
        Dim said = Status.Count
        [Do](Sub() Main.setAddrDevice.PerformClick())
        WaitFor(Function() Status.Skip(said).Any(Function(t) t.Contains("новый адрес прибора")))
    End Sub

End Class
