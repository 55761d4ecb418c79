''' <summary>Одна проверка на каждую работу программы (../shared/JOBS.md), как её делает пользователь.</summary>
Public Class JobsTests

    ''' <summary>
    ''' Each check starts from a fresh main form with no dialog handler and no recorded messages, so
    ''' the messages asserted later come only from that check.
    ''' </summary>
    Public Sub New()
        Ui.OnDialog = Nothing
        Ui.Start(fresh:=True)
        SyncLock Ui.Messages
            Ui.Messages.Clear()
        End SyncLock
    End Sub

    Private Shared ReadOnly Property M As Main
        Get
            Return Ui.Main
        End Get
    End Property

    ''' <summary>
    ''' Clicks delete only when an address is set, then waits until the set-address and port buttons
    ''' are enabled again, which marks the disconnected state.
    ''' </summary>
    Private Shared Sub Disconnect()
        If Ui.Get(Function() M.delAddrDevice.Enabled) Then Ui.Do(Sub() M.delAddrDevice.PerformClick())
        Ui.WaitFor(Function() M.setAddrDevice.Enabled AndAlso M.tsbSetComPort.Enabled)
    End Sub

    ''' <summary>
    ''' Indexes follow the tab order checked below: 0 journal, 1 configuration, 2 time, 3 monitor.
    ''' </summary>
    Private Shared Sub SelectTab(index As Integer)
        Ui.Do(Sub() M.tbCtrlSelectParam.SelectedIndex = index)
    End Sub

    <Fact>
    Public Sub StartFindsPortAndShowsToolbarAndTabs()
        Assert.Equal(New String() {"Журнал событий", "Конфигурация прибора", "Время", "Монитор"},
                     Ui.Get(Function() M.tbCtrlSelectParam.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text).ToArray()))
        Assert.Equal(7, Ui.Get(Function() M.ToolStrip1.Items.Count))
        Assert.Equal("3", Ui.Get(Function() M.SetNumComPort.Text))
    End Sub

    Private Shared Sub SetComPort(number As Integer)
        ' The handler is set before the click and cleared after it, so it fills and confirms the
        ' port dialog that this click opens and catches no later dialog.
        Ui.OnDialog = Sub(f)
                          Dim d = DirectCast(f, setComPort)
                          d.numComPort.Value = number
                          d.okComPort.PerformClick()
                          d.Close()
                      End Sub
        Ui.Do(Sub() M.tsbSetComPort.PerformClick())
        Ui.OnDialog = Nothing
    End Sub

    <Fact>
    Public Sub SetComPortWritesFileAndReopensPort()
        Disconnect()
        SetComPort(3)
        ' Confirming the dialog writes the number to comport.txt in the application directory, the
        ' file Main_Load reads, and reopens the port, which shows the success message.
        Assert.Equal("3", File.ReadAllText(Ui.AppFile("comport.txt")).Trim())
        Assert.Equal("3", Ui.Get(Function() M.SetNumComPort.Text))
        Assert.True(Ui.Said("Соединение с СОМ-портом 3 установлено."))
        Assert.True(Ui.Get(Function() M.SerialPort1.IsOpen))
    End Sub

    <Fact>
    Public Sub SetAddressWritesFileAndLabel()
        Disconnect()
        Dim before = Ui.Get(Function() M.numUpSetAddrDevice.Text)
        Dim offered As Decimal
        Ui.OnDialog = Sub(f)
                          Dim d = DirectCast(f, setNumAddr)
                          offered = d.numAddrDev.Value
                          d.numAddrDev.Value = 21
                          d.okAddrDev.PerformClick()
                          d.Close()
                      End Sub
        Ui.Do(Sub() M.tsbSetAddrDev.PerformClick())
        ' The dialog offers the address now on the label, or 19 when the label is empty.
        Assert.Equal(If(before = "", 19D, CDec(before)), offered)
        Assert.Equal("21", File.ReadAllText(Ui.AppFile("addrDev.txt")).Trim())
        Assert.Equal("21", Ui.Get(Function() M.numUpSetAddrDevice.Text))
    End Sub

    <Fact>
    Public Sub ConnectIdentifiesPanelAndSetsAddress()
        Disconnect()
        ' Deleting confDevice.txt first means the four lines checked below must have been written
        ' by this connect.
        File.Delete(Ui.AppFile("confDevice.txt"))
        Ui.Connect()
        Assert.Contains("«Удачное выполнение»: прибор успешно установил новый адрес прибора = " & Ui.Get(Function() M.numUpSetAddrDevice.Text), Ui.Status)
        ' The ID is the four uID bytes the panel reports in its identification reply, shown in
        ' decimal.
        Assert.Equal(" ID прибора = 18 52 86 120", Ui.Get(Function() M.id_device.Text))
        Assert.Equal({"1", "2", "3", "4"}, File.ReadAllLines(Ui.AppFile("confDevice.txt")))
        Assert.True(Ui.Get(Function() M.tbCtrlSelectParam.Enabled AndAlso M.getJournEvent.Enabled))
        ' The panel prints its new address only when the uID in the set-address request matches
        ' its own.
        Assert.Contains(Ui.PanelSaid, Function(l) l.StartsWith("Адрес прибора = "))
    End Sub

    ''' <summary>
    ''' Reads the whole journal or only the last N events, waits until the read button is enabled
    ''' again as the sign that reading ended, and returns the non-blank lines.
    ''' </summary>
    Private Shared Function ReadJournal(all As Boolean, Optional last As Integer = 1) As String()
        SelectTab(0)
        Ui.Do(Sub()
                  M.chbJrnEventAll.Checked = all
                  M.setNumEvent.Value = last
                  M.getJournEvent.PerformClick()
              End Sub)
        Ui.WaitFor(Function() M.getJournEvent.Enabled)
        Return Ui.Get(Function() M.winJournEvent.Lines.Where(Function(l) l.Trim() <> "").ToArray())
    End Function

    <Fact>
    Public Sub JournalReadsAllOrLastEventsNewestOnTop()
        Ui.Connect()
        ' Panel events are given as code, zone, source code, source number and specific, the order
        ' the panel's standard input takes.
        Ui.PanelEvent("5 2 10 1 0")
        Ui.PanelEvent("6 17 10 2 0")
        Ui.PanelEvent("22 0 252 0 0")
        Dim all = ReadJournal(True)
        Assert.True(all.Length >= 3, String.Join(vbLf, all))
        ' Newest events come first: the last one sent, code 22, heads the list.
        Assert.Contains("Запуск прибора", all(0))
        Assert.Contains("Пожар оповещения  Извещатель 2", all(1))
        Assert.Contains("Тревога 2  Извещатель 1", all(2))
        Assert.Equal("Журнал событий: " & all.Length & " событий в журнале.", Ui.Get(Function() M.ToolStripStatusLabel1.Text))
        ' Reading the last 2 makes the panel queue only its two newest records, so exactly two
        ' lines come back.
        Dim last = ReadJournal(False, 2)
        Assert.Equal(2, last.Length)
        Assert.Contains("Запуск прибора", last(0))
        Assert.Contains("Пожар оповещения", last(1))
    End Sub

    <Fact>
    Public Sub JournalShowsUnknownEventWithItsBytes()
        Ui.Connect()
        Ui.PanelEvent("99 1 10 1 0")
        Dim text = String.Join(vbLf, ReadJournal(False, 1))
        Assert.Contains("Нет расшифровки (неизвестное) событие! Код события = 99", text)
        ' The buffer dump begins with 5a, the first byte of every panel reply frame.
        Assert.Contains("Содержимое буфера  5a", text)
    End Sub

    <Fact>
    Public Sub ConfigurationListsParametersDetectorsAndRemotes()
        Ui.Connect()
        SelectTab(1)
        Ui.Do(Sub() M.getConfSys.PerformClick())
        Ui.WaitFor(Function() M.getConfSys.Enabled)
        Dim text = Ui.Get(Function() M.winConfSyst.Text)
        Assert.Contains("1" & vbTab & " Номер частотной литеры: 3", text)
        Assert.Contains("Извещатель 1 Номер зоны: 3", text)
        Assert.Contains("Оповещатель 2 Зона оповещения", text)
        Assert.Contains("Брелок 1 Номера зон: 1, 3, 9, ", text)
        Assert.Contains("Ключ ТМ 2 Номера зон: 1, 2,  ID ключа: 3C 32 28 1E 14 A", text)
    End Sub

    ''' <summary>
    ''' Reads the clock from the time tab and returns the label text once it is not empty.
    ''' </summary>
    Private Shared Function ReadClock() As String
        SelectTab(2)
        Ui.Do(Sub() M.getCurrTimeDevice.PerformClick())
        Ui.WaitFor(Function() M.lbTimeDevice.Text <> "")
        Return Ui.Get(Function() M.lbTimeDevice.Text)
    End Function

    ''' <summary>Разбирает кадр прибора так, как его оставляет приём с линии; возвращает исключение разбора.</summary>
    Private Shared Function Receive(frame As Byte()) As Exception
        ' On the UI thread, places the frame in a 101-byte input buffer, sets the data type from
        ' byte 4 and raises the input flag, then runs one Timer2 tick on it.
        Return Ui.Get(Function()
                          Dim field = Function(name As String) GetType(Main).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
                          Dim buffer(100) As Byte
                          frame.CopyTo(buffer, 0)
                          field("buf_in").SetValue(M, buffer)
                          field("datTyp").SetValue(M, CInt(frame(4)))
                          field("fInp").SetValue(M, True)
                          Try
                              GetType(Main).GetMethod("Timer2_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(M, {M, EventArgs.Empty})
                              Return Nothing
                          Catch ex As TargetInvocationException
                              ' Reflection wraps anything the tick throws in
                              ' TargetInvocationException, so the inner exception is what the
                              ' caller gets.
                              Return ex.InnerException
                          End Try
                      End Function)
    End Function

    <Fact>
    Public Sub ClockIsRead()
        Ui.Connect()
        Dim clock = ReadClock()
        Assert.Matches("^\d\d:\d\d:\d\d     \d\d\.\d\d\.\d{4}$", clock)
        ' Параметрическая запись с кодом 255 + 1 * 256 - не часы прибора.
        Assert.Null(Receive({&H5A, 19, 0, 7, 23, 255, 1, 0, 0, 0, 0}))
        ' The frame has size 7 and data type 23, the clock reply type; the label keeping the
        ' earlier reading shows the parameter record was not taken for the time.
        Assert.Equal(clock, Ui.Get(Function() M.lbTimeDevice.Text))
    End Sub

    <Fact>
    Public Sub ClockIsSetFromPickerAndFromPcClock()
        Ui.Connect()
        SelectTab(2)
        Ui.Do(Sub()
                  ' The picker value is sent when setting the clock; the half-second pause gives
                  ' the panel time to store its new offset before the clock is read back.
                  M.newDateTimePicker.Value = New Date(2030, 5, 6, 7, 8, 9)
                  M.setTimeDevice.PerformClick()
              End Sub)
        Thread.Sleep(500)
        Dim picked = ReadClock()
        ' Only hours, minutes and the date are compared, since seconds pass between setting and
        ' reading.
        Assert.StartsWith("07:08:", picked)
        Assert.EndsWith("06.05.2030", picked)
        Ui.WaitFor(Function() M.lbTimeDevice_Now.Text <> "")
        Ui.Do(Sub() M.setTimeDevice_Now.PerformClick())
        Thread.Sleep(500)
        ' Only the date is compared against the PC clock, since the time moves on before it is
        ' read.
        Assert.EndsWith(Date.Now.ToString("dd.MM.yyyy"), ReadClock())
    End Sub

    <Fact>
    Public Sub MonitorShowsEventsAndClears()
        Ui.Connect()
        SelectTab(3)
        ' Clearing first means the monitor text holds only the event sent next.
        Ui.Do(Sub() M.clearWinMonitor.PerformClick())
        Ui.PanelEvent("6 3 10 1 0")
        Ui.WaitFor(Function() M.winMonitor.Text.Contains("Пожар 3  Извещатель 1"))
        Assert.StartsWith("Мониторинг событий прибора: ", Ui.Get(Function() M.ToolStripStatusLabel1.Text))
        Ui.Do(Sub() M.clearWinMonitor.PerformClick())
        Assert.Equal("", Ui.Get(Function() M.winMonitor.Text))
        Assert.Equal("Мониторинг событий прибора: 0 событий принято.", Ui.Get(Function() M.ToolStripStatusLabel1.Text))
    End Sub

    <Fact>
    Public Sub WindowIsSavedToFileFromToolbarAndTab()
        Ui.Connect()
        ' Both the toolbar button and the journal tab's save button are tried; the file and
        ' messages are reset each pass so each check sees only its own save.
        Dim path = IO.Path.GetFullPath("saved.rtf")
        For Each save In New Action() {Sub() M.tsbSaveInFile.PerformClick(), Sub() M.btnSaveJournEvent.PerformClick()}
            File.Delete(path)
            SyncLock Ui.Messages
                Ui.Messages.Clear()
            End SyncLock
            SelectTab(0)
            ' The save dialog is answered with the full path, which the success message repeats.
            Ui.OnDialog = Sub(f) Ui.SaveAs(M.SaveFileDialog1, path)
            Ui.Do(save)
            Assert.True(Ui.Said("Содержимое окна вывода, успешно сохранено в файле " & path), String.Join(" | ", Ui.Messages))
            Assert.StartsWith("{\rtf", File.ReadAllText(path))
        Next
    End Sub

    <Fact>
    Public Sub StopEnablesReadButtonsAgain()
        Ui.Connect()
        SelectTab(0)
        ' Stop is clicked in the same UI call right after reading starts, so it arrives while the
        ' journal read is under way.
        Ui.Do(Sub()
                  M.chbJrnEventAll.Checked = True
                  M.getJournEvent.PerformClick()
                  M.stopComand.PerformClick()
              End Sub)
        Assert.True(Ui.Get(Function() M.getJournEvent.Enabled AndAlso M.getConfSys.Enabled))
    End Sub

    <Fact>
    Public Sub DisconnectDeletesAddressAndAllowsConnectAgain()
        Ui.Connect()
        ' Counting panel lines before the click means only a message printed after it satisfies
        ' the wait.
        Dim said = Ui.PanelSaid.Count
        Ui.Do(Sub() M.delAddrDevice.PerformClick())
        Ui.WaitFor(Function() Ui.PanelSaid.Skip(said).Contains("Адрес прибора удалён."))
        Assert.False(Ui.Get(Function() M.tbCtrlSelectParam.Enabled OrElse M.delAddrDevice.Enabled))
        Ui.Connect()
        Assert.True(Ui.Get(Function() M.delAddrDevice.Enabled))
    End Sub

    <Fact>
    Public Sub HelpTellsHowToPutThePanelIntoAddressMode()
        Dim shown As String = Nothing
        Ui.OnDialog = Sub(f)
                          shown = DirectCast(f, HelpMy).txtHelp.Text
                          f.Close()
                      End Sub
        Ui.Do(Sub() M.tsbHelpMy.PerformClick())
        Assert.Contains("""ЗВУК ОТКЛ./ТЕСТ"" более 7 сек.", shown)
        Assert.Contains("""Подключиться""", shown)
    End Sub

    <Fact>
    Public Sub AboutShowsNameVersionAndLogo()
        Dim shown As String() = Nothing
        Ui.OnDialog = Sub(f)
                          Dim about = DirectCast(f, fAbout)
                          shown = {about.lbTitle.Text, about.lbVersion.Text, about.lbCopyright.Text, CStr(about.pbLogo.Image IsNot Nothing)}
                          f.Close()
                      End Sub
        Ui.Do(Sub() M.tsbAbout.PerformClick())
        Assert.Equal({"GalneRex", "Версия 1.0.0.0", "© 2019", "True"}, shown)
    End Sub

    <Fact>
    Public Sub ConnectRefusesSilentLineAnd115()
        Disconnect()
        ' socat makes a linked pseudo-terminal pair com4 and line4 with nothing on line4, so the
        ' set-address request gets no answer.
        Dim silent = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=com4 pty,raw,echo=0,link=line4") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Try
            Ui.WaitFor(Function() File.Exists("com4"))
            SetComPort(4)
            Ui.Do(Sub() M.setAddrDevice.PerformClick())
            Assert.True(Ui.Said("Прибор не был переведен в режим задания адреса"))
        Finally
            ' The port is set back to 3 and socat is stopped even when the assertion fails.
            SetComPort(3)
            silent.Kill()
        End Try
        Dim settings = File.ReadAllText("panel.txt")
        ' The panel reads its settings again at each identification, so changing subtype 12 to 5
        ' takes effect on the next click without restarting it; the original text is restored
        ' afterwards.
        File.WriteAllText("panel.txt", settings.Replace("subtype=12", "subtype=5"))
        Try
            Ui.Do(Sub() M.setAddrDevice.PerformClick())
        Finally
            File.WriteAllText("panel.txt", settings)
        End Try
        Assert.True(Ui.Said("это прибор ""ВС-ПК ВЕКТОР-115"""))
        Assert.False(Ui.Get(Function() M.tbCtrlSelectParam.Enabled OrElse M.delAddrDevice.Enabled))
    End Sub

    <Fact>
    Public Sub ClosingTheWindowDeletesAddressAndEnds()
        Ui.Connect()
        ' The form is kept in a local because M reads Ui.Main, which the wait below expects to
        ' become Nothing after closing.
        Dim form = M
        Dim said = Ui.PanelSaid.Count
        Ui.Do(Sub() form.Close())
        Ui.WaitFor(Function() Ui.Main Is Nothing AndAlso Ui.PanelSaid.Skip(said).Contains("Адрес прибора удалён."))
    End Sub

End Class
