Imports System.IO
Imports System.Threading

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    '==============================================================================
    '============================== КОНСТАНТЫ И ПЕРЕМЕННЫЕ ========================
    '==============================================================================

    Private Function GetNameSourceDevOfCodeSourceDev(codeSourcDev As Integer) As String
        Dim ret As String = ""
        Dim i As Integer = 0
        ' Only rows 0 to 46 are scanned, so tableEventSource must have at least 47 rows.
        ' Column 0 is compared as a number with the integer code, so a cell that is not
        ' numeric throws.
        For i = 0 To 46
            ' A matching row returns its name from column 2. An unknown code returns a marker
            ' text with the code appended.
            If tableEventSource(i, 0) = codeSourcDev Then
                ret = tableEventSource(i, 2) 'наименование устройства по коду устройства
                Return ret
            End If
        Next
        Return " <Неизв. назв.ист.> = " + codeSourcDev.ToString
    End Function

    '-----------Выполнение проверок, отладка------ НИГДЕ НЕ ИСПОЛЬЗУЕТСЯ ---------

    Private Function convPacketDataBrlOrKeyTMToStr(numDev As Integer, codeDev As Integer, maskaZoneL As Integer, maskaZoneH As Integer, remID1 As Integer, remID2 As Integer, remID3 As Integer, remID4 As Integer, remID5 As Integer, remID6 As Integer) As String

        '---- Данная процедура позволяет узнать, с каким конкретно прибором связано событие о блокировке.
        '---- Если байт пакета "код устройства" не равен 255 (пакет не <пустой>), то происходит поиск имени устройства,
        '---- удовлетворяющего данного параметра.
        '---- Затем в строке ret получаем строку, содержащую: наименование устройства, номер устройства, и номера зон,
        '---- помещаемых данным прибором под охрану.

        Dim ret As String = "" 'строка, в которой собираем данные строки
        Dim temp As String = ""
        Dim lenTbl As Integer = 0

        lenTbl = tableEventSource.GetLength(0) 'число строк таблицы

        countCalcStrGlob = countCalcStrGlob + 1 'Глобальный счетчик строк
        ret = ret & countCalcStrGlob & vbTab

        Dim i As Integer
        For i = 0 To lenTbl - 1
            If tableEventSource(i, 0) = codeDev Then
                temp = tableEventSource(i, 2)
                Dim x As Integer = 0
                ' The match is case-insensitive. A source whose name contains "ключ" is
                ' treated as a key reader and also prints its six ID bytes, highest first. Hex
                ' does not pad, so 10 prints as "A".
                x = InStr(1, Trim(temp), "ключ", CompareMethod.Text)
                If x > 0 Then ' сработка по ключу ТМ
                    ret = ret & " " & temp & " " & numDev & " Номера зон: " & convPacketDataBrlOrKeyTMToStr(maskaZoneL, maskaZoneH) & " ID ключа: " & Hex(remID6) & " " & Hex(remID5) & " " & Hex(remID4) & " " & Hex(remID3) & " " & Hex(remID2) & " " & Hex(remID1) & vbCr
                Else ' сработка по БРЛ
                    ret = ret & " " & temp & " " & numDev & " Номера зон: " & convPacketDataBrlOrKeyTMToStr(maskaZoneL, maskaZoneH) & vbCr
                End If
                Return ret
            End If
        Next
        ' Code 255 marks an empty packet and yields an empty string. The line counter has
        ' already been advanced by then.
        If codeDev = notDATA Then
            ret = ""
        Else
            ret = "Нет расшифровки (неизвестное) устройства. Код устройства = " & codeDev & ". Номер устройства = " & numDev & vbCr
        End If
        Return ret
    End Function

    ''' <summary>
    ''' This overload takes only the two mask bytes. The ten-argument overload above calls it to
    ''' build the zone list.
    ''' </summary>
    Private Function convPacketDataBrlOrKeyTMToStr(maskaZoneL As Integer, maskaZoneH As Integer) As String

        '---- Данная функция расшифровывает информацию по номерам зон, помещаемых под охрану.
        '---- Номера зон получаются прямым кодированием.
        '---- Т.е. каждый единичный бит (начиная с младшего) указывает на номер конкретной зоны охраны.

        '---- Информация по номерам передается в виде двух байтов - нижнего (зоны 1-8) и верхнего (зоны 9-16).

        '---- Проверяем каждый бит от младшего до старшего на установленность в единицу
        '---- и если да, то запоминаем номер этого бита (номер зоны).

        Dim ret As String = ""
        Dim i As Integer = 0
        For i = 0 To 7
            ' Each set bit gives one zone number, counting from 1 at the lowest bit. For
            ' example, maskaZoneL = 5 (bits 0 and 2) gives "1, 3, ", and maskaZoneH = 1 gives
            ' "9, ". A trailing ", " is always left. Both masks 0 give an empty string.
            If ((1 << i) And maskaZoneL) = (1 << i) Then
                ret = ret & CStr(i + 1) & ", "
            End If
        Next
        For i = 0 To 7
            If ((1 << i) And maskaZoneH) = (1 << i) Then
                ret = ret & CStr(8 + i + 1) & ", "
            End If
        Next

        Return ret
    End Function

    Private Function convPacketDataIzvOPovBtnToStr(numDev As Integer, codeDev As Integer, numZone As Integer) As String
        Dim temp As String
        Dim ret As String = ""
        temp = ""

        countCalcStrGlob = countCalcStrGlob + 1 'Глобальный счетчик строк
        ret = ret & countCalcStrGlob & vbTab

        Dim i As Integer
        For i = 0 To tableEventSource.GetUpperBound(0)
            If tableEventSource(i, 0) = codeDev Then
                temp = tableEventSource(i, 2)
                ' Zone number 17 denotes the alert zone, not a guarded zone, the same rule
                ' change_17On_Alerts applies.
                If numZone = 17 Then ' зона оповещения
                    ret = ret & " " & temp & " " & numDev & " Зона оповещения " & vbCr
                Else
                    ret = ret & " " & temp & " " & numDev & " Номер зоны: " & numZone & " " & vbCr
                End If
                Return ret
            End If
        Next
        If codeDev = notDATA Then
            ret = ""
        Else
            ret = "Нет расшифровки (неизвестное) устройства. Код устройства = " & codeDev & ". Номер устройства = " & numDev & ". Номер зоны = " & numZone & "." & vbCr
        End If
        Return ret
    End Function

    Private Function change_17On_Alerts(inputVal As Integer) As String
        If inputVal = 17 Then
            Return "оповещения"
        End If
        Return inputVal.ToString
    End Function

    Private Function DecryptEventLog(eventCode As Integer, numSection_Zone As Integer, sourceCode As Integer, sourceNumber As Integer, specific As Integer, hours As Integer, minutes As Integer, seconds As Integer, day As Integer, month As Integer, year As Integer, maskaZone1_8 As Integer, maskaZone9_16 As Integer, maskaZone17_24 As Integer, maskaZone25_32 As Integer) As String

        '-------- Создание и начальная иницилизация переменных -------

        Dim ret As String = ""
        Dim h, m, S As String 'часы, минуты, секунды
        Dim eventName, zoneWord As String
        eventName = ""
        zoneWord = ""
        Dim dayStr As String 'день
        Dim srcName As String = "" 'наименование источника
        Dim srcNum As String = "" 'номер источника
        Dim monthStr As String 'месяц
        Dim yearStr As String = "" 'год
        Dim k As Integer
        Dim ih, im, iRest, iTab As Integer 'величины отступов и счетчики

        '----------- ВЫПОЛНЕНИЕ ЗАДАННОГО ДЕЙСТВИЯ ---------

        Select Case eventCode
            Case 10 'Запись недоступна
                ' An unavailable record returns one blank line and does not advance the global
                ' line counter.
                ret = ret & " " & vbCr
                Return ret

            Case Else

        End Select

        ' The counter numbers lines across calls. It is only reset to 0 by PROC_SetAddrDevice
        ' and PROC_CMD_IDENT_GET.
        countCalcStrGlob = countCalcStrGlob + 1
        ret = ret & countCalcStrGlob & vbTab

        ' Output type 1 puts three tabs where the time and date would be, so the columns stay
        ' aligned.
        If typeOutJM = 1 Then
            '------------ Тип А (без даты и времени) -----------
            h = "" : m = "" : S = "" : dayStr = "" : monthStr = "" : ret = ret & vbTab & vbTab & vbTab
            '----------- Тип Б (с датой и временем) -------------
        Else
            h = "00"
            m = "00"
            S = "00"
            dayStr = "00"
            monthStr = "00"

            ' The hour carries a leading space. For example, 5 gives " 05" and 14 gives " 14".
            If hours < 10 Then
                h = " 0" & hours.ToString
            Else
                h = " " & hours.ToString
            End If

            If minutes < 10 Then
                m = "0" & minutes.ToString
            Else
                m = minutes.ToString
            End If

            If seconds < 10 Then
                S = "0" & seconds.ToString
            Else
                S = seconds.ToString
            End If

            If day < 10 Then
                dayStr = "0" & day.ToString
            Else
                dayStr = day.ToString
            End If

            If month < 10 Then
                monthStr = "0" & month.ToString
            Else
                monthStr = month.ToString
            End If

            If year.ToString.Length = 0 Then yearStr = "200" & year.ToString
            If year.ToString.Length = 1 Then yearStr = "200" & year.ToString
            If year.ToString.Length = 2 Then yearStr = "20" & year.ToString
            If year.ToString.Length > 2 Then yearStr = year.ToString

            ret = ret & h & ":" & m & ":" & S & "   " & dayStr & "." & monthStr & "." & yearStr & vbTab
        End If

        ret = ret & vbTab

        ' The event codes listed here carry no specific value in the table, so any received
        ' value is replaced by 0 before the lookup.
        Select Case eventCode
            Case Msg_Sh_ATTENTION, Msg_Sh_FIRE, Msg_Sh_ALERT, Msg_Sh_ALERT_RESET, Msg_Sh_BREAK, Msg_Program_Is, Msg_START
                specific = 0
        End Select

        '------- Расшифровка наименования события и недостающей части -----

        For k = 0 To countEventInTable - 1 'по строкам таблицы
            ' An entry matches only when both its event code and its specific value equal the
            ' inputs. For codes 5, 6, 7, 8, 12, 20 and 22, specific was forced to 0 just
            ' above, so those rows must carry 0 in column 2.
            If tableClarificEventCode(k, 0) = eventCode And tableClarificEventCode(k, 2) = specific Then 'по кодам событий
                eventName = tableClarificEventCode(k, 1)
                zoneWord = " зоны "

                Select Case tableClarificEventCode(k, 0) 'при некоторых кодах событий недостающая часть события не выводится
                    Case Msg_START, Msg_Program_Is, Msg_INVALID, Msg_NORM_RE, Msg_Sh_ALERT_RESET
                        ' For these codes the zone word and the source fields are replaced by
                        ' tabs, and only the trimmed event name is printed.
                        zoneWord = vbTab
                        srcName = vbTab
                        srcNum = vbTab
                End Select

                '------- Расшифровка источника события -------

                If tableClarificEventCode(k, 0) <> Msg_START And tableClarificEventCode(k, 0) <> Msg_Program_Is And tableClarificEventCode(k, 0) <> Msg_INVALID And tableClarificEventCode(k, 0) <> Msg_NORM_RE And tableClarificEventCode(k, 0) <> Msg_Sh_ALERT_RESET And tableClarificEventCode(k, 0) <> Msg_Sh_ALERT Then
                    srcName = GetNameSourceDevOfCodeSourceDev(sourceCode) '------ Наименование источника (устройства) по коду устройства -------
                    '------ Номер устройства/номер неназначенного устройства -------
                    If sourceCode = codeSource252IsDevice Or sourceCode = codeSource254IsDevice And eventCode = Msg_Sh_ALERT Then
                        srcNum = ""
                    Else
                        srcNum = sourceNumber
                    End If
                End If

                '------- Коррекция недостающей информации пробелами ----------

                ih = 0
                im = 0
                iRest = 0

                '------------ ФОРМИРОВАНИЯ СТРОКИ РАСШИФРОВКИ СОБЫТИЯ ---------------

                Select Case eventCode
                    Case Msg_START, Msg_Program_Is, Msg_INVALID, Msg_NORM_RE, Msg_Sh_ALERT_RESET  'при некоторых кодах событий не выводится недостающая часть события
                        ret = ret & Trim(eventName)
                    Case Msg_Sh_ALERT, Msg_Sh_FIRE, Msg_Sh_BREAK, Msg_Sh_ATTENTION 'Отсутствует параметр specific 
                        ret = ret & eventName & " " & change_17On_Alerts(numSection_Zone) & "  " & srcName & " " & srcNum & " "
                    Case Msg_Sh_ON, Msg_Sh_OFF
                        If specific = 0 Then
                            ret = ret & eventName & " " & change_17On_Alerts(numSection_Zone) & "  " & srcName & " " & srcNum & " "
                        Else
                            ret = ret & tableClarificEventCode(k, 3) & " " & change_17On_Alerts(numSection_Zone) & "  " & srcName & " " & srcNum & " " & tableClarificEventCode(k, 4)
                        End If
                    Case Msg_Sh_INVALID, Msg_Sh_INVALID_F
                        ' With specific 6 or 7, the source name and number are left out of the
                        ' line.
                        If specific = 6 Or specific = 7 Then
                            ret = ret & tableClarificEventCode(k, 3) & " " & change_17On_Alerts(numSection_Zone) & " " & tableClarificEventCode(k, 4)
                        Else
                            ret = ret & tableClarificEventCode(k, 3) & " " & change_17On_Alerts(numSection_Zone) & "  " & srcName & " " & srcNum & " " & tableClarificEventCode(k, 4)
                        End If
                    Case Msg_Sh_NORM, Msg_Sh_NORM_F, Msg_Sh_ALARM
                        ret = ret & tableClarificEventCode(k, 3) & " " & change_17On_Alerts(numSection_Zone) & "  " & srcName & " " & srcNum & " " & tableClarificEventCode(k, 4)
                    Case Msg_Sh_Group_ON, Msg_Sh_Group_OFF
                        ret = ret & eventName & " " & tableClarificEventCode(k, 3) & " " & change_17On_Alerts(numSection_Zone) & "  " & srcName & " " & srcNum & " " & tableClarificEventCode(k, 4)
                End Select

                '----------------------------- ВЫПОЛНЕНИЕ ЗАКЛЮЧИТЕЛЬНЫХ ДЕЙСТВИЙ -------------------
                ih = 88 - ret.Length
                im = ih \ 8   '------------ кол-во целых отступов в 8 пробелов ------
                iRest = ih Mod 8  '------------ Остаток от деления на 8 -------

                For iTab = 0 To im
                    ret = ret & vbTab
                Next iTab

                ' A message box is shown for every decoded event while isBadCRC is set.
                If isBadCRC Then '----- если CRC не совпадает
                    MsgBox("CRC не совпадает! ", MsgBoxStyle.Critical, "")
                    ret = ret & " CRC не совпадает . " & vbCr
                Else
                    ret = ret & vbCr
                End If

                Return ret
            End If
        Next k

        ' No table row matched. The raw buf_in bytes are appended in lowercase hex without
        ' padding, so 10 prints as "a".
        ret = ret & "Нет расшифровки (неизвестное) событие! Код события = " & eventCode & ". Источник (устройство) = " & sourceCode & " . Уточнение = " & specific & vbCr
        ret = ret & " Содержимое буфера "
        For iTab = 0 To buf_in.Length - 1
            ret = ret & " " & Convert.ToString(buf_in(iTab), 16)
        Next iTab
        ret = ret & " " & vbCr
        Return ret
    End Function

    Private Sub SerialPort1_ErrorReceived(sender As Object, e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles SerialPort1.ErrorReceived
        MsgBox(" Конфликт работы с драйвером!!!", MsgBoxStyle.Critical, "")
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------

    Private Sub PROC_SetAddrDevice()
        setAddrDevice.Enabled = False
        flagNoBlockEmptyComand = False
        exitTimer2 = False
        simaphorForEmptyDataPacket = False
        'Глобальные переменные, используемые при расшифровке событий и вывода на печать (нужен сброс).
        countCalcStrGlob = 0  'С помощью данной переменной делаем сквозную нумерацию всех событий
        ToolStripStatusLabel1.Text = " Задание адреса прибора"
        countStrInWinJrnEvn = 0
        '
        buf_out = New Byte(11) {}
        buf_out(0) = directFrame
        buf_out(1) = 250  'системный номер на время выполнения данной команды
        ' Only the low nibble of fieldStatusNumb(0) is sent, and the high nibble is always 0.
        buf_out(2) = 0 Or (&HF And fieldStatusNumb(0))
        ' The data length counts bytes 4 to 10: the command, the new address, four ID bytes
        ' and the trailing 7.
        buf_out(3) = 7
        buf_out(4) = cmd_ADDR_SET
        ' CByte throws if the label text is not a whole number from 0 to 255.
        buf_out(5) = CByte(numUpSetAddrDevice.Text)
        ' uID_ must already hold the ID taken from the identification reply.
        buf_out(6) = uID_(0)
        buf_out(7) = uID_(1)
        buf_out(8) = uID_(2)
        buf_out(9) = uID_(3)
        buf_out(10) = 7
        ' The checksum fills index 11, so the frame is 12 bytes. lengthCommand and the size
        ' passed to bodySendComndToDevice must match that.
        buf_out(11) = CrcSet(buf_out, 11)
        lengthCommand = 12

        ' The port is probed only while no link error is recorded. A failed probe records one
        ' and returns before anything is sent.
        If errorLinkComNotOutMsg = False Then
            If Not isOpenComPort(SerialPort1) Then
                errorLinkComNotOutMsg = True
                tbCtrlSelectParam.Enabled = True
                Exit Sub
            End If
        End If

        '------- Очистка буфера приема -------

        winJournEvent.Clear()

        Try
            ' Stale input is dropped so the reply is not mixed with earlier bytes.
            SerialPort1.DiscardInBuffer() ' Очистка внутреннего буфера входных данных порта.
        Catch ex As Exception
            MsgBox("Потеря связи с СОМ-портом " & SetNumComPort.Text & "!", MsgBoxStyle.Critical, "Внимание!")
        End Try

        datTyp = 222 'датчик не определен
        bodySendComndToDevice(12, 200)
        Timer2.Enabled = True
        ' The address is taken from the frame just sent, not from the label.
        aDDR = buf_out(5)
    End Sub

    Private Sub setAddrDevice_Click(sender As System.Object, e As System.EventArgs) Handles setAddrDevice.Click
        'нажата кнопка "задать адрес прибору"
        If MsgBox("Внимание! Для подключения переведите прибор в режим задания адреса, для этого: убедитесь, что прибор не находится в режиме ""Блокировка"" - индикатор ""Блокировка""  погашен, в дежурном режиме работы нажмите и удерживайте кнопку ""ЗВУК ОТКЛ./ТЕСТ"" (более 7 сек.) до появления индикации ""все индикаторы светятся КРАСНЫМ"". " & vbCr & vbLf & "Подключиться?", MsgBoxStyle.YesNo, "!!!") = MsgBoxResult.No Then
            Exit Sub
        End If

        If Not isOpenComPort(SerialPort1) Then
            errorLinkComNotOutMsg = True
            Exit Sub
        End If

        ' A link error recorded earlier still stops the command even when the port check above
        ' succeeded. The flag is not cleared here.
        If errorLinkComNotOutMsg Then
            Exit Sub
        End If

        ' These values are replaced from the reply further below.
        uID_(0) = 9
        uID_(1) = 9
        uID_(2) = 9
        uID_(3) = 9
        PROC_CMD_IDENT_GET()
        Thread.Sleep(1000)

        '--- Проверка правильности полученных параметров и извещение в случае ошибки ------

        '--- Сохраняем id прибора ---

        uID_(0) = buf_in(5)
        uID_(1) = buf_in(6)
        uID_(2) = buf_in(7)
        uID_(3) = buf_in(8)
        id_device.Text = " ID прибора = " & uID_(0) & " " & uID_(1) & " " & uID_(2) & " " & uID_(3)

        '----- Если пакет неправильный или содержит нулевой id прибора ------

        If (buf_in(4) <> cmd_IDENT_RESP) Or (uID_(0) = 0 And uID_(1) = 0 And uID_(2) = 0 And uID_(3) = 0) Then
            MsgBox("Внимание! Прибор не был переведен в режим задания адреса. Выполните это согласно ""Помощи"" и повторите действия. ", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        '--- Сохраняем в файл параметры прибора ---

        Dim st As StreamWriter
        Dim str As String

        str = "" 'имя файла конфиг прибора

        ' Only type 50 with subtype 10 to 19 is accepted. Subtypes 1 to 9 and any other type
        ' stop the procedure before the address is set.
        Select Case buf_in(9) 'Configuration[0] / тип прибора
            Case typeDevVector115_Or_116
                Select Case buf_in(10)
                    Case 10 To 19
                        str = My.Application.Info.DirectoryPath & "\" & "confDevice" & ".txt"
                        If File.Exists(str) = False Then
                            ' Disposing releases the handle that File.Create opens. Otherwise
                            ' the StreamWriter below would fail to open the file.
                            File.Create(str).Dispose()
                        End If

                        ' The file is overwritten in code page 1251, with one configuration
                        ' byte per line, written as a decimal number.
                        st = New StreamWriter(str, False, System.Text.Encoding.GetEncoding(1251))
                        st.WriteLine(buf_in(12))
                        st.WriteLine(buf_in(13))
                        st.WriteLine(buf_in(14))
                        st.WriteLine(buf_in(15))
                        st.Close()
                    Case 1 To 9
                        MsgBox("Внимание! Этот тип прибора не поддерживается программой (это прибор ""ВС-ПК ВЕКТОР-115"") !", MsgBoxStyle.Critical, "")
                        Exit Sub
                    Case Else
                        MsgBox("Внимание! Этот тип прибора не поддерживается программой (не является ни ВС-ПК ВЕКТОР-115 ни ВС-ПК ВЕКТОР-116)!", MsgBoxStyle.Critical, "")
                        Exit Sub
                End Select
            Case Else
                MsgBox("Внимание! Этот тип прибора не поддерживается программой (не является ни ВС-ПК ВЕКТОР-115 ни ВС-ПК ВЕКТОР-116)!", MsgBoxStyle.Critical, "")
                Exit Sub
        End Select

        '------- Делаем доступными необходимые пункты меню и блокируем запрещенные ------

        getJournEvent.Enabled = True
        stopComand.Enabled = True
        delAddrDevice.Enabled = True
        btnSaveJournEvent.Enabled = True
        chbJrnEventAll.Enabled = True
        tbCtrlSelectParam.Enabled = True

        setAddrDevice.BackColor = SystemColors.Control
        setAddrDevice.ForeColor = Color.Black
        tsbSetComPort.Enabled = False

        '--- Сверяем идентификационный номер устройства с ранее сохраненным ----

        If CompareUID_Device(uID_, uID_Save) = False Then
            MsgBox("Внимание! Получен иной uID прибора, нежели хранился!", MsgBoxStyle.Critical, "")
        End If

        '---- Задаем новый адрес прибору. ----

        numUpSetAddrDevice.Text = numNewAddrDevice

        PROC_SetAddrDevice()

        tsbSetAddrDev.Enabled = False
    End Sub

    Private Sub PROC_CMD_IDENT_GET()
        'посылка команды запрос "Идентификатор"
        flagNoBlockEmptyComand = False
        exitTimer2 = False
        simaphorForEmptyDataPacket = False

        'Глобальные переменные, используемые при расшифровке событий и вывода на печать (нужен сброс).

        countCalcStrGlob = 0  'С помощью данной переменной делаем сквозную нумерацию всех событий
        ToolStripStatusLabel1.Text = "Запрос идентификационной информации устройства"

        countStrInWinJrnEvn = 0

        '-----------------ЭТАП 1- ФОРМИРОВАНИЕ ПАКЕТА ДАННЫХ ------------

        buf_out = New Byte(6) {}
        buf_out(0) = directFrame
        buf_out(1) = 250  'системный номер на время выполнения данной команды
        buf_out(2) = 0 Or (&HF And fieldStatusNumb(0))
        ' The data length covers bytes 4 and 5.
        buf_out(3) = 2 'длина данных
        buf_out(4) = cmd_IDENT_GET 'Код команды запроса идентификационной информации
        buf_out(5) = 0
        buf_out(6) = CrcSet(buf_out, 6)
        lengthCommand = 7

        If errorLinkComNotOutMsg = False Then
            If Not isOpenComPort(SerialPort1) Then
                tbCtrlSelectParam.Enabled = True
                errorLinkComNotOutMsg = True
                Exit Sub
            End If
        End If

        '------- Очистка буфера приема -------

        winJournEvent.Clear()

        Try
        Catch ex As Exception
            MsgBox("Потеря связи с СОМ-портом " & SetNumComPort.Text & "!", MsgBoxStyle.Critical, "Внимание!")
        End Try

        Try
            SerialPort1.DiscardInBuffer() ' Очистка внутреннего буфера входных данных порта.
        Catch ex As Exception
            MsgBox("Потеря связи с СОМ-портом " & SetNumComPort.Text & "!", MsgBoxStyle.Critical, "Внимание!")
        End Try

        datTyp = 222 'датчик не определен
        ' The size 7 must match the frame built above and lengthCommand.
        bodySendComndToDevice(7, 200)
        Timer2.Enabled = True
    End Sub

    Private Function CompareUID_Device(newUID() As Byte, SaveUID() As Byte) As Boolean '(если true, то сравниваемые UID идентичны и наоборот)
        '---- Процедура сверяет два id устройства, переданных в нее. ----
        Dim i As Integer

        ' An all-zero saved ID means no ID is stored, and any new ID is accepted. Both arrays
        ' need at least four elements.
        If (SaveUID(0) = 0 And SaveUID(1) = 0 And SaveUID(2) = 0 And SaveUID(3) = 0) Then
            Return True 'сохраненного id нет - сравнение не проводим
        Else
            For i = 0 To 3
                If newUID(i) <> SaveUID(i) Then
                    Return False
                End If
            Next i
            Return True
        End If
    End Function
End Class
