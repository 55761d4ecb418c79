' Builds and sends serial command frames that read a device's configuration and clock, set its
' clock and poll it with empty frames, plus the form handlers that drive them and save the output
' windows to files. Each request fills the shared buf_out array with a header, a length byte,
' command bytes and a trailing CrcSet checksum, and records the frame size in lengthCommand. It
' then tries to open SerialPort1 unless a port error is already flagged, and hands the frame to a
' sender; RepeatCommandDev can resend the same buf_out later. The errorLinkComNotOutMsg flag
' limits port-failure messages to one until a new port is applied, and handlers clear exitTimer2
' and enable Timer2 after a request. Text helpers split CR-separated text and turn configuration
' values into numbered lines.
Option Compare Text
Imports System.IO.Ports
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Printing
Imports System.Math
Partial Public Class Main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Takes an untyped, late-bound port object and opens it if it is closed. On a failed open it
    ''' returns False and shows the warning box only while errorLinkComNotOutMsg is still clear,
    ''' then sets the flag so repeated failures stay silent until bodySetNumComPort clears it after
    ''' a successful open.
    ''' </summary>
    Private Function isOpenComPort(ByVal comPort_) As Boolean

        If Not (comPort_.IsOpen) Then
            Try
                comPort_.Open()
            Catch ex As Exception
                If Not (errorLinkComNotOutMsg) Then
                    errorLinkComNotOutMsg = True
                    MsgBox("Не открывается данный сом-порт. Подключите, пожалуйста, прибор или смените номер сом-порта.", MsgBoxStyle.Critical, "Внимание!")
                End If
                Return False
            End Try
        End If

        Return True

    End Function
    ''' <summary>
    ''' Resets the configuration-reading state (the nDET_ and nREM_ counters, the output window,
    ''' datTyp) before sending, and disables the button so the request cannot be started twice;
    ''' stopComand_Click re-enables it.
    ''' </summary>
    Private Sub getConfSys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles getConfSys.Click


        getConfSys.Enabled = False
        fInp = False
        nDET_ = 0
        nREM_ = 0
        winConfSyst.Clear()
        datTyp = 222
        simaphorForEmptyDataPacket = False

        bodyGetConfDevice()

        ' Timer2 is enabled only after the request has been handed to the sender, with exitTimer2
        ' cleared first.
        exitTimer2 = False
        Timer2.Enabled = True

    End Sub
    Private Sub bodyGetConfDevice()

        ReDim buf_out(6)

        ' Frame layout shared by the requests here: directFrame, the device address aDDR, a status
        ' byte, a length byte, the command bytes, then a CRC over everything before it.
        buf_out(0) = directFrame
        buf_out(1) = aDDR
        ' Bit 6 is always set and the low nibble carries fieldStatusNumb(0); for example &H23
        ' keeps 3, giving 64 Or 3 = 67.
        buf_out(2) = (64 Or (fieldStatusNumb(0) And 15))
        ' The length byte counts the bytes between it and the CRC, here the two command bytes at
        ' indices 4 and 5.
        buf_out(3) = 2
        buf_out(4) = cmd_116
        buf_out(5) = cmd_CNF_DEV_GET
        ' The CRC covers indices 0 to 5, so it must be computed after every other byte is filled.
        buf_out(6) = CrcSet(buf_out, 6)
        ' Stored so RepeatCommandDev can resend the same frame with the right size.
        lengthCommand = 7


        ' The open attempt is skipped when a port error is already flagged; otherwise a failed
        ' open ends the request without sending.
        If Not errorLinkComNotOutMsg Then
            If Not isOpenComPort(SerialPort1) Then
                errorLinkComNotOutMsg = True
                Exit Sub
            End If
        End If

        bodySendComndToDevice(7, 200)

    End Sub
    Private Sub bodyGetCurrTimeDevice()
        ' Clears the previous device time before requesting a new one.
        lbTimeDevice.Text = ""

        ReDim buf_out(7)

        buf_out(0) = directFrame
        buf_out(1) = aDDR
        buf_out(2) = (64 Or (fieldStatusNumb(0) And 15))
        ' Three payload bytes follow: the parameter-read command and the pair 1, 0 at indices 5
        ' and 6, the same pair bodyConfRTC sends after cmd_PARAM_SET_.
        buf_out(3) = 3
        buf_out(4) = cmd_PARAM_GET_
        buf_out(5) = 1
        buf_out(6) = 0
        buf_out(7) = CrcSet(buf_out, 7)

        If Not errorLinkComNotOutMsg Then
            If Not isOpenComPort(SerialPort1) Then
                errorLinkComNotOutMsg = True
                Exit Sub
            End If
        End If

        bodySendComndToDevice(8, 200)

    End Sub
    Private Sub getCurrTimeDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles getCurrTimeDevice.Click
        exitTimer2 = False
        bodyGetCurrTimeDevice()
        Timer2.Enabled = True

    End Sub
    ''' <summary>
    ''' Resends whatever frame is currently in buf_out using lengthCommand, so it relies on the last
    ''' builder having set both. inpStat is set to 1 before writing, as the other senders do after
    ''' writing, and to 0 when the port cannot be opened.
    ''' </summary>
    Private Sub RepeatCommandDev()

        If Not errorLinkComNotOutMsg Then
            If Not isOpenComPort(SerialPort1) Then
                errorLinkComNotOutMsg = True
                inpStat = 0
                Exit Sub
            End If
        End If

        inpStat = 1

        ' A threshold of 1 raises DataReceived as soon as a single byte arrives.
        SerialPort1.ReceivedBytesThreshold = 1
        Try
            SerialPort1.Write(buf_out, 0, lengthCommand)
        Catch ex As Exception
            MsgBox("Потеря связи с СОМ-портом " & SetNumComPort.Text & "!", MsgBoxStyle.Critical, "Внимание!")
        End Try

    End Sub
    Private Sub tsbExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExit.Click

        ' PROC_DelAddrDevice runs before End, which stops the process at once without raising the
        ' form's closing events.
        PROC_DelAddrDevice()
        End

    End Sub
    Private Sub tsbSaveInFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSaveInFile.Click

        saveWindowInFile()

    End Sub
    Private Sub tsbSetComPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSetComPort.Click

        bodySetNumComPort()

    End Sub
    Private Sub tsbAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAbout.Click

        Dim fAbout_ As New fAbout
        tbCtrlSelectParam.TabPages(tabePageConfDev).Enabled = False
        fAbout_.ShowDialog()

    End Sub
    ''' <summary>
    ''' Picks a default file name from the active tab, lets the user confirm it in the save dialog,
    ''' then writes the matching rich-text box with RichTextBox.SaveFile, which stores rich text
    ''' format.
    ''' </summary>
    Private Sub saveWindowInFile()

        Dim fileName_ As String = ""

        SaveFileDialog1.InitialDirectory = conStr

        Select Case tbCtrlSelectParam.SelectedIndex
            Case tabePageInpJou
                SaveFileDialog1.FileName = "saveJrnEvnt.rtf"
            Case tabePageConfDev
                SaveFileDialog1.FileName = "saveConfDevice.rtf"
            Case tabePageMonitor
                SaveFileDialog1.FileName = "saveMonitor.rtf"
            Case Else
                SaveFileDialog1.FileName = "saveResult.rtf"
        End Select

        SaveFileDialog1.Filter = "txt-файлы (*.txt)|*.txt|Все файлы (*.*)|*.*"

        ' FilterIndex is 1-based, so 2 preselects the all-files entry, which matches the .rtf
        ' default names.
        SaveFileDialog1.FilterIndex = 2

        fileName_ = SaveFileDialog1.InitialDirectory & SaveFileDialog1.FileName

        ' Cancelling the dialog leaves without writing or reporting anything.
        If SaveFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        ' This second Select uses the FileName returned by the dialog, which the user may have
        ' changed from the default.
        Select Case tbCtrlSelectParam.SelectedIndex
            Case tabePageInpJou
                winJournEvent.SaveFile(SaveFileDialog1.FileName)
            Case tabePageConfDev
                winConfSyst.SaveFile(SaveFileDialog1.FileName)
            Case tabePageMonitor
                winMonitor.SaveFile(SaveFileDialog1.FileName)
        End Select

        MsgBox("Содержимое окна вывода, успешно сохранено в файле " & SaveFileDialog1.FileName, MsgBoxStyle.Information, "")

    End Sub
    ''' <summary>
    ''' setComPort is shown modally and reports through the shared isPressApplyNewComPort and
    ''' newValueComPort values, which are read only after it closes.
    ''' </summary>
    Private Sub bodySetNumComPort()

        Dim setComPort_ As New setComPort
        setComPort_.ShowDialog()

        If (isPressApplyNewComPort) Then

            ' The port is closed first because SerialPort refuses a PortName change while it is
            ' open.
            If (SerialPort1.IsOpen) Then SerialPort1.Close()
            ' The name is "com" plus the trimmed dialog value, e.g. "com5".
            SerialPort1.PortName() = "com" & Trim(newValueComPort)
            ' Fixed line settings of 38400 baud and two stop bits; autoSetComPort sets only the
            ' baud rate.
            SerialPort1.BaudRate = 38400
            SerialPort1.StopBits = StopBits.Two

            SerialPort1.ReceivedBytesThreshold = 1

            Try
                SerialPort1.Open()
                MsgBox("Соединение с СОМ-портом " & SetNumComPort.Text & " установлено.", MsgBoxStyle.Information, "Внимание!")

                ' A successful open restarts Timer2 and clears errorLinkComNotOutMsg, so
                ' isOpenComPort may warn again on a later failure.
                Timer2.Enabled = True
                errorLinkComNotOutMsg = False

            Catch ex As Exception
                MsgBox("Ошибка соединения с СОМ-портом " & SetNumComPort.Text & "!", MsgBoxStyle.Critical, "Внимание!")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Writes the PC clock as "HH:mm:ss  dd.MM.yy" (two spaces) into lbTimeDevice_Now.
    ''' setTimeDevice_Now_Click parses that label back with CDate, so the format must stay parseable
    ''' in the current culture.
    ''' </summary>
    Private Sub CurrentTimeDate()

        Dim CurrentTime As String = ""

        CurrentTime = Format(Now, "HH:mm:ss  dd.MM.yy")

        lbTimeDevice_Now.Text = CurrentTime

    End Sub
    ''' <summary>
    ''' Updates the status line for the tab being switched. Journal and monitor counts are the line
    ''' total minus deltaStrScr, and an empty box is reported as 0 without subtracting.
    ''' </summary>
    Private Sub tbCtrlSelectParam_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tbCtrlSelectParam.Selecting


        Select Case tbCtrlSelectParam.SelectedIndex

            Case tabePageInpJou
                tbCtrlSelectParam.SelectTab(tpJrnEvnt.Name)
                tbCtrlSelectParam.SelectTab(tabePageInpJou)

                If winJournEvent.Lines.Length = 0 Then
                    ToolStripStatusLabel1.Text = "Журнал событий: " & "0" & " событий в журнале."
                Else
                    ToolStripStatusLabel1.Text = "Журнал событий: " & CStr(winJournEvent.Lines.Length - deltaStrScr) & " событий в журнале."
                End If

            Case tabePageConfDev

                ToolStripStatusLabel1.Text = "Запрос конфигурации прибора."

            Case tabePageTimeDate

                exitTimer2 = False

                CurrentTimeDate()
                Timer2.Enabled = True
                ToolStripStatusLabel1.Text = "Запрос и установка времени прибора."

            Case tabePageMonitor

                ' Entering the monitor tab prepares reception through BodyOnMonitor_Click and
                ' restarts Timer2.
                BodyOnMonitor_Click()

                If winMonitor.Lines.Length = 0 Then
                    ToolStripStatusLabel1.Text = "Мониторинг событий прибора: " & "0" & " событий принято."
                Else
                    ToolStripStatusLabel1.Text = "Мониторинг событий прибора: " & CStr(winMonitor.Lines.Length - deltaStrScr) & " событий принято."
                End If

                Timer2.Enabled = True
                exitTimer2 = False

            Case Else

                ToolStripStatusLabel1.Text = "Программа думает..."

        End Select


    End Sub
    ''' <summary>
    ''' Returns the text between the CR at position posStrOfCR_ (0 for the start) and the next CR,
    ''' and advances posStrOfCR_ to that CR so repeated calls walk the string line by line.
    ''' Positions are 1-based InStr and Mid values. For "ab"+CR+"cd"+CR starting at 0, InStr finds 3
    ''' and Mid(s,1,2) gives "ab"; the next call finds 6 and returns "cd". When no CR remains, it
    ''' returns "" and posStrOfCR_ becomes 0.
    ''' </summary>
    Private Function selectSubStr(ByRef posStrOfCR_ As Integer, _
                                    ByVal outStr__ As String) As String

        Dim beginPos As Integer = 0
        Dim outStr_ As String = ""
        Dim subStrOneLine As String = ""

        beginPos = posStrOfCR_
        posStrOfCR_ = InStr(posStrOfCR_ + 1, outStr__, Chr(13))
        subStrOneLine = ""

        If posStrOfCR_ > 0 Then subStrOneLine = Mid(outStr__, beginPos + 1, posStrOfCR_ - 1 - beginPos)

        Return subStrOneLine

    End Function
    Private Sub btnSaveJournEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveJournEvent.Click
        saveWindowInFile()

    End Sub
    ''' <summary>
    ''' Takes the value between the "=" at posEqual and the CR at posStrOfCR, using 1-based
    ''' positions in subStr_. For "FREQ=12"+CR with posEqual 5 and posStrOfCR 8, Mid(s,6,2) gives
    ''' "12". The result is the integer as text, "-" when CInt rejects it, and "" when posEqual is
    ''' 0.
    ''' </summary>
    Private Function getNumParHConf(ByVal subStr_ As String, ByVal posEqual As Integer, ByVal posStrOfCR As Integer) As String

        Dim outNum As String = ""
        Dim tmpNum1 As String = ""

        outNum = ""
        If posEqual > 0 Then
            subStr_ = Mid(subStr_, posEqual + 1, posStrOfCR - 1 - posEqual)
            Try
                tmpNum1 = CInt(subStr_)

                outNum = tmpNum1
            Catch ex As Exception
                outNum = "-"
            End Try
        End If

        Return outNum
    End Function
    ''' <summary>
    ''' Converts the picker value to a seconds count since the Unix epoch and writes it to the
    ''' device clock through bodyConfRTC. Fields are cut from Value.ToString at fixed positions,
    ''' which assumes a day.month.year date with a four-digit year at the start and an HH:mm:ss time
    ''' in the last eight characters.
    ''' </summary>
    Private Sub setTimeDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles setTimeDevice.Click

        Dim unixTime_ As Long = 0
        Dim strDate_ As String = ""

        exitTimer2 = False

        strDate_ = newDateTimePicker.Value.ToString


        Dim hour_ As Byte
        Dim month_ As Byte
        Dim day_ As Byte
        Dim minute_ As Byte
        Dim sec_ As Byte
        Dim year_ As UInt16
        Dim len_ As Byte
        Dim date1970 As DateTime
        Dim curDate_ As DateTime

        ' len_ anchors the time fields to the end of the string; for a 19-character value, hours
        ' are read at indices 11 and 12, minutes at 14 and 15, and seconds at 17 and 18.
        len_ = strDate_.Length
        'Год
        year_ = strDate_(6) & strDate_(7) & strDate_(8) & strDate_(9)
        'Месяц
        month_ = strDate_(3) & strDate_(4)
        'День
        day_ = strDate_(0) & strDate_(1)
        'Часы
        hour_ = strDate_(len_ - 8) & strDate_(len_ - 7)
        'Минуты 
        minute_ = strDate_(len_ - 5) & strDate_(len_ - 4)
        'Секунды
        sec_ = strDate_(len_ - 2) & strDate_(len_ - 1)

        date1970 = Nothing
        curDate_ = Nothing
        ' The parts are rejoined as "H:m:s d/M/yyyy" and reparsed by CDate, so the result depends
        ' on the current culture reading that order.
        curDate_ = CDate( _
                            hour_.ToString & ":" & _
                            minute_.ToString & ":" & _
                            sec_.ToString & " " & _
                            day_.ToString & "/" & _
                            month_.ToString & "/" & _
                            year_.ToString _
                    )
        date1970 = CDate("01.01.1970")
        ' DateDiff in seconds uses the local wall-clock values as they are; no time-zone offset is
        ' applied.
        unixTime_ = DateDiff(DateInterval.Second, date1970, curDate_)

        bodyConfRTC(unixTime_)

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        saveWindowInFile()
    End Sub
    ''' <summary>
    ''' Same conversion as setTimeDevice_Click, but the source is the PC time shown in
    ''' lbTimeDevice_Now, parsed by CDate and formatted again with ToString.
    ''' </summary>
    Private Sub setTimeDevice_Now_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles setTimeDevice_Now.Click
        Dim unixTime_ As Long = 0
        Dim strDate_ As String = ""

        exitTimer2 = False
        Dim curDateTime As DateTime
        curDateTime = CDate(lbTimeDevice_Now.Text)
        strDate_ = curDateTime.ToString

        Dim hour_ As Byte
        Dim month_ As Byte
        Dim day_ As Byte
        Dim minute_ As Byte
        Dim sec_ As Byte
        Dim year_ As UInt16
        Dim len_ As Byte

        len_ = strDate_.Length
        'Год
        year_ = strDate_(6) & strDate_(7) & strDate_(8) & strDate_(9)
        'Месяц
        month_ = strDate_(3) & strDate_(4)
        'День
        day_ = strDate_(0) & strDate_(1)
        'Часы
        hour_ = strDate_(len_ - 8) & strDate_(len_ - 7)
        'Минуты 
        minute_ = strDate_(len_ - 5) & strDate_(len_ - 4)
        'Секунды
        sec_ = strDate_(len_ - 2) & strDate_(len_ - 1)

        unixTime_ = DateDiff(DateInterval.Second, #10/8/2106#, curDateTime)
        If (unixTime_ > 0) Then
            curDateTime = #10/8/2106#
        End If

        unixTime_ = DateDiff(DateInterval.Second, #1/1/1970#, curDateTime)
        If (unixTime_ < 0) Then
            curDateTime = #1/1/1970#
        End If

        Dim date1970 As DateTime
        Dim curDate_ As DateTime

        date1970 = Nothing
        curDate_ = Nothing
        curDate_ = CDate(strDate_)
        date1970 = CDate("01.01.1970")

        ' The seconds count sent comes from strDate_ parsed again by CDate and compared with the
        ' epoch parsed from its string form.
        unixTime_ = DateDiff(DateInterval.Second, date1970, curDate_)

        bodyConfRTC(unixTime_)
    End Sub

#Region "СИНХРОНИЗАЦИЯ ПРИИМА ДАННЫХ"
    ''' <summary>
    ''' Replaces buf_out with a four-byte array whose first byte is 4 and writes nothing to the
    ''' port. It only opens the port if needed, sets the DataReceived threshold to 1 and sets
    ''' inpStat to 1.
    ''' </summary>
    Private Sub BodyOnMonitor_Click()

        ReDim buf_out(3)

        buf_out(0) = 4

        If Not errorLinkComNotOutMsg Then
            If Not isOpenComPort(SerialPort1) Then
                errorLinkComNotOutMsg = True
                Exit Sub
            End If
        End If

        SerialPort1.ReceivedBytesThreshold = 1

        inpStat = 1

    End Sub
    Private Sub onMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        exitTimer2 = False

        BodyOnMonitor_Click()

    End Sub
    ''' <summary>
    ''' Also resets countStrInWinJrnEvnMon, so the count restarts along with the cleared window.
    ''' </summary>
    Private Sub clearWinMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearWinMonitor.Click

        winMonitor.Clear()

        countStrInWinJrnEvnMon = 0

        ToolStripStatusLabel1.Text = "Мониторинг событий прибора: 0 событий принято."

    End Sub
    Private Sub btnSaveMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveMonitor.Click

        saveWindowInFile()

    End Sub
    Private Sub numEvntInJorn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If winJournEvent.Lines.Length = 0 Then
            ToolStripStatusLabel1.Text = "Журнал событий: " & "0" & " событий в журнале."
        Else
            ToolStripStatusLabel1.Text = "Журнал событий: " & CStr(winJournEvent.Lines.Length - deltaStrScr) & " событий в журнале."
        End If
    End Sub
    Private Sub numGetEvnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If winMonitor.Lines.Length = 0 Then
            ToolStripStatusLabel1.Text = "Мониторинг событий прибора: " & "0" & " событий принято."
        Else
            ToolStripStatusLabel1.Text = "Мониторинг событий прибора: " & CStr(winMonitor.Lines.Length - deltaStrScr) & " событий принято."
        End If
    End Sub
    ''' <summary>
    ''' Tries COM3 up to COM300 at 38400 baud and returns the first number that opens, after copying
    ''' it into SetNumComPort; a port that fails to open throws, and the loop moves on. If
    ''' SerialPort1 is already open, the first pass skips reconfiguration and returns 3. When no
    ''' port opens, it warns and returns 0.
    ''' </summary>
    Private Function autoSetComPort() As Integer

        Dim comPortDef As Integer = 0
        Dim setComPort_ As Integer = 0

        For comPortDef = 3 To 300

            Try
                If Not (SerialPort1.IsOpen) Then

                    SerialPort1.PortName() = "com" & comPortDef.ToString
                    SerialPort1.BaudRate() = 38400
                    SerialPort1.Open()
                    SetNumComPort.Text = comPortDef
                End If
                setComPort_ = comPortDef
                ' Jumps past the failure message to return the number found.
                GoTo step1
            Catch ex As Exception

            End Try

        Next

        MsgBox("Неудалось определить номер СОМ-порта автоматически, попробуйте установить его в ручную!", MsgBoxStyle.Critical, "Внимание!")
        Return 0

STEP1:
        Return setComPort_

    End Function
#End Region

#Region "СИНХРОНИЗАЦИЯ ОТПРАВКИ КОМАНД НА ПРИБОР И ПРИЕМА СИГНАЛОВ ИЗ КОМ-ПОРТА"

#Region "ПОДПРОГРАММА ОСТАНОВКИ КОМАНДЫ"
    Private Sub stopComand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stopComand.Click

        stopComandBody()

        getJournEvent.Enabled = True
        getConfSys.Enabled = True

    End Sub
    ''' <summary>
    ''' Sets exitTimer2 before calling StopCommand and DefaultInterface; the request handlers clear
    ''' it again when a new command starts.
    ''' </summary>
    Private Sub stopComandBody()


        exitTimer2 = True
        StopCommand()

        DefaultInterface()

    End Sub
#End Region

#Region "ФУНКЦИИ формирования вычеслении контрольной суммы (CRC)"

    ''' <summary>
    ''' Bit-serial 8-bit CRC over buf(0) to buf(lenBuf-1), with the register starting at 0 and each
    ''' byte fed least significant bit first. When the incoming bit differs from register bit 0, the
    ''' register is shifted right, XORed with &amp;H0C and ORed with &amp;H80; since the shift
    ''' leaves bit 7 clear, this equals an XOR with &amp;H8C. Worked example: the single byte
    ''' &amp;H01 gives &amp;H5E. A lenBuf of 0 returns 0, and the buffer is only read.
    ''' </summary>
    Private Function CrcSet(ByRef buf() As Byte, ByVal lenBuf As Integer) As Byte

        Dim c_out As Byte = 0
        Dim b_Input As Byte = 0
        Dim j As Integer = 0

        For i = 0 To lenBuf - 1
            b_Input = buf(i)

            For j = 0 To 7

                ' The And &H1 result is an Integer used as a Boolean, so any nonzero value takes
                ' this branch.
                If ((b_Input Xor c_out) And &H1) Then

                    c_out >>= 1
                    c_out = c_out Xor &HC   'POLIN _CDMA
                    c_out = c_out Or &H80        'FLAG_LINE | POLIN_CDMA; 
                Else
                    c_out >>= 1
                End If
                b_Input >>= 1


            Next
        Next

        Return c_out

    End Function

#Region "ФУНКЦИИ ОТПРАВКИ ДАННЫХ (query) НА ПРИБОР"

    ' ПОДГРАЧМА ОТПРАВКИ КОМАНДЫ НА ПРИБОР
    Private Sub bodySendComndEmptyToDevice(ByVal numByteComnd As Integer, ByVal waitWorkComnd As Integer)

        ' Writes only when the port is already open and does nothing otherwise.
        If SerialPort1.IsOpen Then
            Try

                ' Unread input is discarded first, so bytes left over from an earlier exchange are
                ' not taken as the reply to this frame.
                SerialPort1.DiscardInBuffer()

                SerialPort1.Write(buf_out, 0, numByteComnd)

                SerialPort1.ReceivedBytesThreshold = 1
                ' inpStat is set only after a successful write; a write exception skips it and
                ' shows the link-loss message.
                inpStat = 1

            Catch ex As Exception
                MsgBox("Потеря связи с СОМ-портом " & SetNumComPort.Text & "!", MsgBoxStyle.Critical, "Внимание!")
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Five-byte frame with length byte 0 (header, status byte and CRC only), sent through the path
    ''' that discards stale input first.
    ''' </summary>
    Private Sub SendEmptyPacket()

        ReDim buf_out(4)

        buf_out(0) = directFrame
        buf_out(1) = aDDR
        buf_out(2) = (64 Or (15 And fieldStatusNumb(0)))
        buf_out(3) = 0
        buf_out(4) = CrcSet(buf_out, 4)
        lengthCommand = 5

        If Not errorLinkComNotOutMsg Then
            If Not isOpenComPort(SerialPort1) Then
                errorLinkComNotOutMsg = True
                Exit Sub
            End If
        End If

        bodySendComndEmptyToDevice(5, 200)

    End Sub

    ''' <summary>
    ''' Builds the 23-byte clock-set frame. Length 18 covers indices 4 to 21: the command, the 1, 0
    ''' pair, four time bytes and eleven zero bytes.
    ''' </summary>
    Private Sub bodyConfRTC(ByVal unixTime_ As Long)

        ReDim buf_out(22)

        buf_out(0) = directFrame
        buf_out(1) = aDDR
        buf_out(2) = (64 Or (fieldStatusNumb(0) And 15))
        buf_out(3) = 18
        buf_out(4) = cmd_PARAM_SET_
        buf_out(5) = 1
        buf_out(6) = 0
        ' The time goes out least significant byte first in indices 7 to 10; e.g. &H12345678
        ' becomes &H78, &H56, &H34, &H12. Only the low 32 bits of unixTime_ are sent.
        buf_out(7) = unixTime_ And &HFF
        buf_out(8) = (unixTime_ >> 8) And &HFF
        buf_out(9) = (unixTime_ >> 16) And &HFF
        buf_out(10) = (unixTime_ >> 24) And &HFF

        For byt_ = 1 To 11
            buf_out(10 + byt_) = 0
        Next
        ' The frame is 23 bytes: the zero fill above ends at index 21 and the checksum goes into
        ' index 22.
        buf_out(22) = CrcSet(buf_out, 22)
        lengthCommand = 23


        If Not errorLinkComNotOutMsg Then
            If Not isOpenComPort(SerialPort1) Then
                errorLinkComNotOutMsg = True
                Exit Sub
            End If
        End If

        bodySendComndToDevice(23, 200)

    End Sub

    ''' <summary>
    ''' Same 8-byte frame as bodyGetCurrTimeDevice, but the three payload bytes are cmd_116,
    ''' cmd_CNF_DET_GET and numDev.
    ''' </summary>
    Private Sub BodyGETPacketDataDetectSirenBtn(ByVal numDev As Integer)

        ReDim buf_out(7)

        buf_out(0) = directFrame
        buf_out(1) = aDDR
        buf_out(2) = (64 Or (fieldStatusNumb(0) And 15))
        buf_out(3) = 3
        buf_out(4) = cmd_116
        buf_out(5) = cmd_CNF_DET_GET
        buf_out(6) = numDev
        buf_out(7) = CrcSet(buf_out, 7)


        If Not errorLinkComNotOutMsg Then
            If Not isOpenComPort(SerialPort1) Then
                errorLinkComNotOutMsg = True
                Exit Sub
            End If
        End If

        lengthCommand = 8
        bodySendComndToDevice(8, 200)
    End Sub
    Private Sub getPacketDataIzvOPovBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BodyGETPacketDataDetectSirenBtn(1)
    End Sub

    ''' <summary>
    ''' Same frame as BodyGETPacketDataDetectSirenBtn except that the subcommand is cmd_CNF_REM_GET.
    ''' </summary>
    Private Sub BodyGETPacketDataKeyTM(ByVal numDev As Integer)

        ReDim buf_out(7)

        buf_out(0) = directFrame
        buf_out(1) = aDDR
        buf_out(2) = (64 Or (fieldStatusNumb(0) And 15))
        buf_out(3) = 3
        buf_out(4) = cmd_116
        buf_out(5) = cmd_CNF_REM_GET
        buf_out(6) = numDev
        buf_out(7) = CrcSet(buf_out, 7)


        If Not errorLinkComNotOutMsg Then
            If Not isOpenComPort(SerialPort1) Then
                errorLinkComNotOutMsg = True
                Exit Sub
            End If
        End If

        lengthCommand = 8
        bodySendComndToDevice(8, 200)

    End Sub
    Private Sub getPacketDataBrlOrKeyTM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BodyGETPacketDataKeyTM(1)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Formats configuration values into numbered lines of the form "n&lt;TAB&gt; text", each ended
    ''' by Chr(13) only, the separator selectSubStr splits on. Zero and nonzero values choose
    ''' between two fixed phrases, INT equal to notDATA prints "-", and a RELAY value outside 0 to 2
    ''' prints a not-described line. nDET and nREM are accepted ByRef but not used here.
    ''' </summary>
    Private Function convConfToStrNew(ByVal FREQ As Integer, _
                                        ByVal INT As Integer, _
                                        ByVal RELAY As Integer, _
                                        ByVal DELAY As Integer, _
                                        ByVal AVTP As Integer, _
                                        ByVal ALERT As Integer, _
                                        ByVal LACTRL As Integer, _
                                        ByRef nDET As Integer, _
                                        ByRef nREM As Integer, _
                                        ByRef INTA_ As Integer, _
                                        ByRef BLA_ As Integer _
                                        ) As String

        Dim beginStrConf As Integer = 0
        Dim tmpStrParam As String = ""

        beginStrConf = 0

        '' ОПРЕДЕЛЕНИЕ ДАННЫХ О СТАТУСЕ ИЗВЕЩАТЕЛЕЙ
        tmpStrParam = ""

        '' ОПРЕДЕЛЕНИЕ ДАННЫХ ОБ ОХРАННЫХ ИЗВЕЩАТЕЛЯХ
        beginStrConf += 1

        ' beginStrConf numbers the lines from 1, and each section increments it before appending.
        tmpStrParam = tmpStrParam & beginStrConf & vbTab
        tmpStrParam = tmpStrParam + " Номер частотной литеры: " + CStr(FREQ) + Chr(13)

        ' ОПРЕДЕЛЕНИЕ ПАРАМЕТРОВ
        beginStrConf += 1
        tmpStrParam = tmpStrParam & beginStrConf & vbTab

        If (INT = notDATA) Then
            tmpStrParam += " Интервал передачи извещений охранных извещателей, в секундах: -" + Chr(13)
        Else
            tmpStrParam = tmpStrParam + " Интервал передачи извещений охранных извещателей, в секундах: " + CStr(INT) + Chr(13)
        End If

        '' ОПРЕДЕЛЕНИЕ ДАННЫХ ОПОВЕЩАТЕЛЕЙ
        beginStrConf += 1
        tmpStrParam = tmpStrParam & beginStrConf & vbTab
        tmpStrParam = tmpStrParam + " Интервал передачи извещений оповещателей, в секундах: " + CStr(INTA_) + Chr(13)

        '' ОПРЕДЕЛЕНИЕ ДАННЫХ О РЕЖИМЕ РЕЛЕ
        beginStrConf += 1
        tmpStrParam = tmpStrParam & beginStrConf & vbTab
        tmpStrParam += " Параметр реле: " + Chr(13)

        ' RELAY is an Integer compared with string cases; with Option Strict off the strings are
        ' converted to numbers, so 0, 1 and 2 match.
        Select Case RELAY
            Case "0"
                tmpStrParam += vbTab + " Реле 1 - управление прибором 'ПОЖАР'" + Chr(13)
                tmpStrParam += vbTab + " Реле 2 - управление прибором 'ТРЕВОГА'" + Chr(13)
                tmpStrParam += vbTab + " Реле 3 - управление прибором 'НЕИСПРАВНОСТЬ'" + Chr(13)
            Case "1"
                tmpStrParam += vbTab + " Реле 1 - управление прибором 'ПОЖАР'" + Chr(13)
                tmpStrParam += vbTab + " Реле 2 - управление прибором 'ТРЕВОГА'" + Chr(13)
                tmpStrParam += vbTab + " Реле 3 - управляется прибором (включено, если взят или ставится на охрану хотя бы один исправный охранный извещатель)'" + Chr(13)
            Case "2"
                tmpStrParam += vbTab + " Реле 1 - управление брелком" + Chr(13)
                tmpStrParam += vbTab + " Реле 2 - управление брелком" + Chr(13)
                tmpStrParam += vbTab + " Реле 3 - управление прибором 'НЕИСПРАВНОСТЬ'" + Chr(13)
            Case Else
                tmpStrParam += " Режим реле не описан!!!" + Chr(13)
        End Select

        '' ОПРЕДЕЛЕНИЕ ДАННЫХ О РЕЖИМЕ РАБОТЫ ЗАДЕРЖКИ НА ВХОД И ВЫХОД
        beginStrConf += 1
        tmpStrParam = tmpStrParam & beginStrConf & vbTab
        tmpStrParam += " Параметр задержки на вход и выход: "
        If DELAY = 0 Then
            tmpStrParam += " задержка запрещена." + Chr(13)
        Else
            tmpStrParam += " задержка разрешена." + Chr(13)
        End If


        '' ОПРЕДЕЛЕНИЕ ДАННЫХ АВТОПОСТАНОВКИ КНОПОК НА ОХРАНУ
        beginStrConf += 1
        tmpStrParam = tmpStrParam & beginStrConf & vbTab
        tmpStrParam += " Параметр автопостановки кнопок на охрану: "
        If AVTP = 0 Then
            tmpStrParam += " автопостановка запрещена." + Chr(13)
        Else
            tmpStrParam += " автопостановка разрешена." + Chr(13)
        End If

        '' ОПРЕДЕЛЕНИЕ ДАННЫХ О РЕЖИМЕ РАБОТЫ ВРЕМЕНИ ОПОВЕЩЕНИЙ
        beginStrConf += 1
        tmpStrParam = tmpStrParam & beginStrConf & vbTab
        tmpStrParam += " Параметр времени оповещения при пожаре: "
        If ALERT = 0 Then
            tmpStrParam += " оповещение продолжается до нажатия кнопки «ЗВУК» или снятия зоны с охраны." + Chr(13)
        Else
            tmpStrParam += " оповещение продолжается 5 минут или до нажатия кнопки «ЗВУК» или снятия зоны с охраны." + Chr(13)
        End If

        '' ОПРЕДЕЛЕНИЕ ДАННЫХ О РЕЖИМЕ РАБОТЫ ПРОВЕРКИ ЛИНИИ ОПОВЕЩАНИЯ И ЛИНИИ ТМ
        beginStrConf += 1
        tmpStrParam = tmpStrParam & beginStrConf & vbTab
        tmpStrParam += " Параметр контроля линий оповещений и Порта ТМ: "
        If LACTRL = 0 Then
            tmpStrParam += " контроль линий оповещения и Порта ТМ запрещён " + Chr(13)
        Else
            tmpStrParam += " контроль линий оповещения и Порта ТМ разрешён " + Chr(13)
        End If

        '' ОПРЕДЕЛЕНИЕ ДАННЫХ О РЕЖИМЕ РАБОТЫ АВТОБЛОКИРОВКИ КОЛЬЦЕВОЙ ЗОНЫ
        beginStrConf += 1
        tmpStrParam = tmpStrParam & beginStrConf & vbTab
        tmpStrParam += " Параметр блокировки автоматики:"
        ' A BLA_ of 0 reports the blocking as enabled, the reverse of the other flags here, where
        ' 0 means off.
        If BLA_ = 0 Then
            tmpStrParam += " автоматическая блокировка клавиатуры включена  " + Chr(13)
        Else
            tmpStrParam += " автоматическая блокировка клавиатуры отключена " + Chr(13)
        End If

        beginStrConf += 1

        Return tmpStrParam
    End Function


#End Region

End Class
