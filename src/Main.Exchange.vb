Imports System
Imports System.Threading
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Событие принятия кадра данных по СОМ порту
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, _
                    ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) _
                    Handles SerialPort1.DataReceived

        Dim crc_ As Integer = 0

        Dim nDFCom As Integer = 0
        '' Если мы хотим запретить прием кадров из СОМ-порта, то поднимаем этот флаг.
        If flagBlockComPort = True Then Exit Sub

        Dim byteChecksum As Byte = 0
        Dim time_rx_2 As Long
        Dim time_rx_1 As Long

        j = SerialPort1.BytesToRead ''Проверка на наличие данных в входной очереди порта
        If j <> 0 Then

            '' Если есть байты данных сидят в прерванном буфере ввода, то их вычитываем.
            Try
                SerialPort1.Read(buf_in, 0, 1)
            Catch ex As Exception
                MsgBox("Потеря связи с СОМ-портом " & SetNumComPort.Text & "!", MsgBoxStyle.Critical, "Внимание!")
            End Try

            ''Сдесь реализуем подход считывания прямого кадра
            ''Ждем пока придет прямой кадр по типу
            ''Проверим, а может это наш прямой кадр от прибора.
            If buf_in(0) = backFrame Then
                ''Тогда буфер обнуляем , ставим курсор на 0-ю позицию
                ''и запускаем часы и ждем пока придет весь пакет
                ReDim buf_in(100)
                buf_in(0) = backFrame
                pointerBuf_in = 1 ''Указатель вставки
                ''Обновляем буфер предыдущих значений
                buf_in_Copy(0) = backFrame
                buf_in_Copy2(0) = backFrame

                time_rx_1 = GetTickCount ''Снимаем время
                time_rx_2 = GetTickCount
                ''Тонкий расчет времени делаем 80 мс ожидания от прибора

                While (SerialPort1.BytesToRead > 0) Or (time_rx_2 - time_rx_1 < 80)
                    ''проверяем на то, что данные пришли
                    If (SerialPort1.BytesToRead > 0) Then
                        ''наш буфер прямого пакета будет обновляться по одному байту
                        ''И мы его будем сравнивать с предыдущим кадром,
                        ''чтобы если кто-то влез в содержимое кадра сам себя исключил
                        Try
                            SerialPort1.Read(buf_in, pointerBuf_in, 1)
                        Catch exp As Exception
                            Exit Sub
                        End Try

                        ''Сравниваем новые
                        buf_in_Copy(pointerBuf_in) = buf_in(pointerBuf_in)
                        pointerBuf_in = pointerBuf_in + 1
                        ''Обновляем буфер данных с предыдущими значениями
                        buf_in_Copy2(0) = backFrame
                        time_rx_1 = GetTickCount ''Снимаем время
                    End If
                    time_rx_2 = GetTickCount

                    If (time_rx_2 - time_rx_1) > 80 Then
                        '' Теперь настало время послать пустой кадр
                        countTestTransf(1) = countTestTransf(1) + 1
                        RepeatCommandDev()
                        Exit Sub

                    End If

                    If pointerBuf_in = 4 Then Exit While
                End While

                '' Выставляем диреционный статус значительно (в том числе и интерфейс должен обновиться)
                N = buf_in(3)

                buf_in_Copy(0) = buf_in(0)
                buf_in_Copy(1) = buf_in(1)
                buf_in_Copy(2) = buf_in(2)
                buf_in_Copy(3) = buf_in(3)
                buf_in_Copy2(0) = backFrame

                time_rx_1 = GetTickCount
                time_rx_2 = GetTickCount
                While (SerialPort1.BytesToRead > 0) Or (time_rx_2 - time_rx_1 < 80)
                    ''проверяем на то, что данные пришли
                    If (SerialPort1.BytesToRead > 0) Then
                        ''наш буфер прямого пакета будет обновляться по одному байту
                        ''И мы его будем сравнивать с предыдущим кадром,
                        ''чтобы если кто-то влез в содержимое кадра сам себя исключил
                        Try
                            SerialPort1.Read(buf_in, pointerBuf_in, 1)
                        Catch exp As Exception
                            Exit Sub
                        End Try
                        buf_in_Copy(pointerBuf_in) = buf_in(pointerBuf_in)
                        pointerBuf_in = pointerBuf_in + 1
                        time_rx_1 = GetTickCount ''Снимаем время
                    End If
                    time_rx_2 = GetTickCount


                    If (time_rx_2 - time_rx_1) > 80 Then
                        '' Теперь настало время послать пустой кадр
                        countTestTransf(1) = countTestTransf(1) + 1
                        RepeatCommandDev()
                        '' Если за 80 мс. не ответил прибор - то считаем что при передачи
                        '' кадра - по кадровый обмен будет нарушен (две посылки подряд, без промежутков).

                        Exit Sub
                    End If
                    ''Если кадр принят целиком (с учетом поля длины данных) - то мы выходим
                    If buf_in(3) = 0 Then
                        If pointerBuf_in = 4 + 1 Then Exit While
                    Else
                        If pointerBuf_in = 3 + (buf_in(3)) + 2 Then Exit While
                    End If

                End While

                '' Выставляем копию всех передаваемых полей сигнала, кроме бита О (прямого - обратного контроля)
                datTyp = buf_in(4)
                If buf_in(3) = 0 Then datTyp = 0 Else datTyp = datTyp
                ''Выставляем прямую и обратную контрольные суммы
                fieldCRC = buf_in(pointerBuf_in - 1)

                buf_in_Copy(pointerBuf_in - 1) = fieldCRC

                crc_ = CrcSet(buf_in, pointerBuf_in - 1)
                ''Тут проверим на наличие ошибок при передачи (наличие ошибок в
                ''прямом кадре передачи)
                isBadCRC = False
                fInp = True
                If fieldCRC <> crc_ Then
                    MsgBox("CRC не совпадает! ", MsgBoxStyle.Critical, "")
                    isBadCRC = True
                    fInp = False
                Else
                    ''Если все хорошо и связь есть и CRC совпала
                    fInp = True
                End If
                ''нам теперь в буфере остался верный кадр - его и обрабатываем в исходном программе

                '' Проверяем буфер - очищаем его от "мусора".
                Try
                    SerialPort1.DiscardInBuffer()
                    inpStat = 1

                Catch ex As Exception
                    MsgBox("Потеря связи с СОМ-портом " & SetNumComPort.Text & "!", MsgBoxStyle.Critical, "Внимание!")
                End Try
            End If
        End If

        ''Дальше кадр обрабатывается в таймере
    End Sub

    ''' <summary>
    ''' Сбрасываем входной интерфейс
    ''' </summary>
    Private Sub StopCommand()
        '' =============================================================================
        '' Проверяем буфер - очищаем его от "мусора".
        Try
            SerialPort1.DiscardInBuffer()
        Catch ex As Exception
            MsgBox("Потеря связи с СОМ-портом " & SetNumComPort.Text & "!", MsgBoxStyle.Critical, "Внимание!")
        End Try

        '' Выставляем входной статус: ничего не получаем
        inpStat = 0
        N = 0 '' Команда остановки

    End Sub

    ''' <summary>
    ''' Обновляет интерфейс на экране программного монитора
    ''' </summary>
    Private Sub DefaultInterface()
        Select Case tbCtrlSelectParam.SelectedIndex
            Case tabePageInpJou
                tbCtrlSelectParam.Enabled = True
            Case tabePageConfDev
                '' Установочные параметры
            Case tabePageTimeDate
                '' Расширенные параметры
            Case tabePageMonitor
                '' В режиме мониторинга
                inpStat = 0
            Case Else
                ToolStripStatusLabel1.Text = "Программа думает..."
        End Select

    End Sub

    ''' <summary>
    ''' Проверяем наличие принимаемых пакетов данных - если этого не было
    ''' пока неопределенное время то расцениваем это как ошибку на выходе и низх
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        ''=========================================================================
        ''Выдаем таймер на экран
        countTickPC = countTickPC + 1
        ''8 ноября используем счетчик для отправления пустого пакета для периодического ответа
        countTickPCforTime = countTickPCforTime + 1
        If exitTimer2 = True Then
            '' Программа смогла получить всю конфигурацию - в опеределенный момент
            '' В главном окне программы сделала завершающий определенный момент программы
            Call periodPing(1000)
            ''Делаем завершение таймера - ну таймер может и работать еще, только если мы
            ''не будем принимать - то и не страшно, только часики отсчитывают...
            If tbCtrlSelectParam.SelectedIndex = tabePageTimeDate Then
                ''Делаем вывод даты и времени в данной вкладке:
                CurrentTimeDate()
            End If
        Else
            '' Программа не смогла получить всю конфигурацию - до определенного момента выполнения
            '' Когда не смогла, то мы вывели сообщение в главном окне и рабочее место подняла
            '' в главном окне.

            '' Поэтому здесь будем только просто принимать часики и конфигурацию этого прибора
            '' в каждом тике, чтобы не прерывать работу программы.
            Timer2.Enabled = False
            If fInp = True Then
                countTickPCforTime = 0
                ''Обновляем вкладки
                '' Если мы зашифрованы - то отправляем запрос на расшифровку
                If (buf_in(2) And &H40) = &H40 Then
                    If Ciphering(uID_, fieldStatusNumb(0), buf_in) <> 1 Then
                        ''Неудачное шифрование
                        MsgBox("Неудачно зашифрован/расшифрован пакет данных!", MsgBoxStyle.Critical, "Внимание!")
                        fInp = False
                        Timer2.Enabled = True
                        Exit Sub
                    Else
                        '' Удачное шифрование
                        If buf_in(3) > 0 Then datTyp = buf_in(4)
                        '' исключение 4-я команда - пустой кадр.
                    End If
                End If

                ''Прибор смог принять пакет запросу от ПК
                flagBlockComPort = True
                ''После принятия удачного кадра данных от спектона
                '' Перепишим, что прибор удачно принял кадр от нас
                isLostTransfer = False
                countTickPC_NoTrans = 0
                fieldStatusNumb(0) = buf_in(2)
                '''''''''''' =========================================================
                Dim byteRes As String = ""
                '' Обновляем нулевые кадры
                If datTyp = 0 Then
                    For j As Integer = 0 To 1 + 3
                        byteRes = byteRes & buf_in(j) & " "
                    Next
                Else
                    ''Тогда обновляем счетчик тестового обмена
                    ''Расчитан по ремоут-контролу, и по зональным приборам
                    ''при условии, что сообщение приняло.
                    If buf_in(1) < countTestTransf.Length Then
                        countTestTransf(buf_in(1)) = 0
                    End If

                End If

                ''Обновляем вывод на экран
                ''Сдесь обрабатываем в зависимости от кода команды, находим, что за команда пришла
                Select Case datTyp

                    Case 0 ''Опрос состояния

                        '' получаем финальную всю конфигурацию - значит включаем
                        '' кнопку ЖС и запрещаем настраиваться:
                        getJournEvent.Enabled = True
                        tbCtrlSelectParam.Enabled = True

                        '' Делаем отправку пустых кадров самых. Запрещаем обновляться экрану
                        If flagNoBlockEmptyComand = True Then
                            simaphorForEmptyDataPacket = False
                            stopComandBody()
                        End If
                        ''=============================================================
                        flagNoBlockEmptyComand = False

                    Case CMD_FSTATUS_RESP ''Чтение пустого кадра - по приему запускаем таймер
                        Call SendEmptyPacket()
                        flagNoBlockEmptyComand = False

                    Case cmd_PARAM_RESP_ '' Параметрическая запись.
                        ''Компонент 0 старший байт, 1-й - код, 2-й вид, 3-й, 4-й и 5-й -
                        ''указатель даты-времени в секундах от 01.01.1970 (формат UNIX time), а потом достаем его по-подробней
                        ''Получим его младший байт
                        Dim codeMessage As Integer = 0
                        Dim unixTime_ As Int64 = 0
                        Dim dT As DateTime
                        codeMessage = buf_in(5) + (CInt(buf_in(6)) << 8)
                        ToolStripStatusLabel1.Text = "Получили параметрическую запись от прибора. "
                        Select Case codeMessage
                            Case 1 ''Перезапуск ЭБ в 1-й зоне
                                '' Если мы получили кадр об информации то событие неважно
                                ''Тогда нас только время запуска интересует
                                '' наша информация - начинается с 7-го байта

                                lbTimeDevice.Text = ""
                                unixTime_ = CLng(buf_in(7)) + (CLng(buf_in(8)) << 8) + (CLng(buf_in(9)) << 16) + (CLng(buf_in(10)) << 24)
                                ''Декодируем время и обновляем локально
                                dT = myTrueConvertUnixToEasyDate(unixTime_)
                                lbTimeDevice.Text = Format(dT, "HH:mm:ss     dd.MM.yyyy")
                        End Select

                    Case cmd_IDENT_RESP ''Чтение идентификационной информации устройства
                        ToolStripStatusLabel1.Text = "Получили идентификационную информацию устройства. В том числе uID устройства: " & buf_in(8) & ":" & buf_in(7) & ":" & buf_in(6) & ":" & buf_in(5)
                        ToolStripStatusLabel1.Text = ToolStripStatusLabel1.Text & " тип прибора: " & buf_in(9) & " подтип прибора:" & buf_in(10)
                        ToolStripStatusLabel1.Text = ToolStripStatusLabel1.Text & " Число зон прибора: " & buf_in(11) & " Ревизия ПО прибора:" & buf_in(12)
                        ToolStripStatusLabel1.Text = ToolStripStatusLabel1.Text & "  Версия ПО прибора: " & buf_in(13) & " Рев. верс.Пр:" & buf_in(14) & " " & buf_in(15)
                        ''Обновляем все переменные uID, тип, подтип и число зон
                        ''инфо от 11 ноября 2014
                        ''Обновляем uID
                        uID_(0) = buf_in(5) : uID_(1) = buf_in(6) : uID_(2) = buf_in(7) : uID_(3) = buf_in(8)
                        typeDevice = buf_in(9) : subTypeDevice = buf_in(10) : countZoneDevice = buf_in(11)
                        revSoftwareDevice = buf_in(12) : verSoftwareDevice = buf_in(13)
                        revHardwareDevice = buf_in(14) : verHardwareDevice = buf_in(15)

                    Case cmd_OK ''Успешно выполнение
                        ToolStripStatusLabel1.Text = "«Удачное выполнение»"
                        If buf_in(5) = cmd_ADDR_SET Then
                            ToolStripStatusLabel1.Text = "«Удачное выполнение»: прибор успешно установил новый адрес прибора = " & buf_in(6)
                            '' Обновляем также флаг использования кодирования:
                            ''используется кодирование, если кадр отправляется прибору:
                            fieldStatusNumb(0) = &H40 Or (fieldStatusNumb(0) And &HF)

                        End If

                        '' Прибор принял команду - изменить формат записи журнала
                        If buf_in(5) = cmd_PARAM_SET_ Then
                            ToolStripStatusLabel1.Text = "«Удачное выполнение»: прибор успешно сменил формат записей журнала событий (передовать события с датой-временем)"
                        End If

                        If buf_in(6) = cmd_JOURN_GET Then
                            ToolStripStatusLabel1.Text = "«Удачное выполнение»: прибор успешно принял запрос ЖС"
                        End If
                        '' Если прибор-вектор получил достоверно команду на удаление
                        If buf_in(5) = CMD_ADR_DEL Then
                            ToolStripStatusLabel1.Text = "«Удачное выполнение»: прибор успешно принял запрос 'Удалить адрес прибора'"
                        End If

                        '' Делаем отправку пустых кадров самых.
                        Call SendEmptyPacket()

                    Case 19 ''Передача события в ЖС с датой-временем
                        ToolStripStatusLabel1.Text = "«Передача события в зоне для регистрации»"
                        If buf_in(10) = Msg_Sh_Group_ON Or buf_in(10) = Msg_Sh_Group_OFF Then
                            ''Расширение двух типов событий КДЗ и Выход в Чаты
                            winJournEvent.Text = DecryptEventLog(buf_in(10), buf_in(11), buf_in(13), buf_in(12), buf_in(14), buf_in(21), buf_in(20), buf_in(19), buf_in(22), buf_in(23), buf_in(24), 0, 0, 0, 0) & winJournEvent.Text
                        Else
                            ''Расширение трех типов событий (включая событие водитель на смене) и расширение ЭБ

                            winJournEvent.Text = DecryptEventLog(buf_in(10), buf_in(11), buf_in(13), buf_in(12), buf_in(14), buf_in(17), buf_in(16), buf_in(15), buf_in(18), buf_in(19), buf_in(20), 0, 0, 0, 0) & winJournEvent.Text

                        End If

                    Case cmd_ERROR '2 - ошибка выполнения
                        ToolStripStatusLabel1.Text = "«Ошибка выполнения» "
                        If buf_in(5) = cmd_ADDR_SET Then
                            ToolStripStatusLabel1.Text = "«Ошибка выполнения». Прибор не смог установить новый адрес прибора = " & buf_in(6)
                        End If

                    Case cmd_JOURN_GET
                        winJournEvent.Clear()
                        flagNoBlockEmptyComand = True
                        Call SendEmptyPacket()

                    Case cmd_116

                        '' Принятый пакет ответ с конфигурацией: Нам достаточно
                        ''только обновить лог-окно
                        Dim str_data As String = ""
                        Select Case buf_in(5)

                            Case cmd_JOURN_RESP
                                Dim unixTime_ As Int64
                                unixTime_ = CLng(buf_in(11)) + CLng(buf_in(12)) * 256 + CLng(buf_in(13)) * 256 * 256 + CLng(buf_in(14)) * 256 * 256 * 256
                                If buf_in(6) = Msg_Sh_Group_ON Or buf_in(6) = Msg_Sh_Group_OFF Then
                                    unixTime_ = CLng(buf_in(15)) + CLng(buf_in(16)) * 256 + CLng(buf_in(17)) * 256 * 256 + CLng(buf_in(18)) * 256 * 256 * 256
                                End If
                                Dim uNumTime As DateTime

                                Try
                                    uNumTime = myTrueConvertUnixToEasyDate(unixTime_)
                                Catch ex As Exception
                                    MsgBox("Превышение даты 2038 года!", MsgBoxStyle.Information, "Дата переполнилась!")
                                End Try

                                If buf_in(6) = Msg_Sh_Group_ON Or buf_in(6) = Msg_Sh_Group_OFF Then

                                    str_data = DecryptEventLog_UTC(buf_in(6), buf_in(7), buf_in(9), buf_in(8), buf_in(10), uNumTime, buf_in(11), buf_in(12), buf_in(13), buf_in(14))
                                Else
                                    Try
                                        str_data = DecryptEventLog_UTC(buf_in(6), buf_in(7), buf_in(9), buf_in(8), buf_in(10), uNumTime, buf_in(11), buf_in(12), buf_in(13), buf_in(14))
                                    Catch ex As Exception
                                        str_data = DecryptEventLog_UTC(buf_in(6), buf_in(7), buf_in(9), buf_in(8), buf_in(10), uNumTime, buf_in(11), buf_in(12), buf_in(13), buf_in(14))
                                    End Try

                                End If

                                If tbCtrlSelectParam.SelectedIndex = tabePageMonitor Then
                                    winMonitor.Text = str_data & winMonitor.Text
                                    If InStr(str_data, "Прибор выключен") Or (buf_in(6) = Msg_INVALID And (buf_in(10) = 1)) Then
                                        MsgBox("Внимание! Пониженное питание прибора. Прибор выключен. Нажатие кнопки 'ОК' - выход из программы.", MsgBoxStyle.Critical, "Внимание!")
                                        Call PROC_DelAddrDevice()
                                        End
                                    End If
                                Else
                                    If getJournEvent.Enabled = False Then
                                        winJournEvent.Text = str_data & winJournEvent.Text
                                    End If
                                End If
                                ''Считаем число строк
                                deltaStrScr = 0
                                If winJournEvent.Lines.Length > 1 Then deltaStrScr = 1

                                If tbCtrlSelectParam.SelectedIndex = tabePageMonitor Then
                                    ToolStripStatusLabel1.Text = "Мониторинг событий прибора: " & winMonitor.Lines.Length - deltaStrScr & " событий принято."
                                Else
                                    ToolStripStatusLabel1.Text = "Журнал событий: " & winJournEvent.Lines.Length - deltaStrScr & " событий в журнале."
                                End If

                                ''Все равно посылаем пустой пакет... если это нужно 07 октября 2014 новая команда!
                                simaphorForEmptyDataPacket = True
                                Call SendEmptyPacket()

                            Case cmd_CNF_DEV_RESP
                                flagNoBlockEmptyComand = True
                                winConfSyst.Clear()
                                ToolStripStatusLabel1.Text = "Получена конфигурация прибора."

                                '' Обновляем окно конфигурации прибора.
                                ''А только после этого обновляем окно инфомации о конфигурации прибора
                                Dim alertTime As Integer
                                ''Это кол-во самого прибора
                                Dim freqLitera, intervalDetect, relayMode, delayInOut, autoArmBtn, lineControl, intervalAlert As Integer
                                freqLitera = buf_in(6) ' Номер частотной литеры
                                intervalDetect = buf_in(7) ' Интервал извещений охранных извещателей
                                relayMode = buf_in(8) ' Режим реле
                                delayInOut = buf_in(9) ' Задержка на вход и выход
                                autoArmBtn = buf_in(10) ' Автопостановка кнопок на охрану
                                alertTime = buf_in(11) ' Время оповещения при пожаре
                                lineControl = buf_in(12) ' Контроль линий оповещения и Порта ТМ
                                nDETMax = buf_in(13) ' Количество адресуемых приборов в системе
                                nREMMax = buf_in(14) ' Количество пультов управления в системе
                                intervalAlert = buf_in(15) ' Интервал извещений оповещателей
                                Dim keyLock As Integer

                                keyLock = buf_in(16) ' Блокировка клавиатуры

                                nDET_ = 0
                                nREM_ = 0
                                winConfSyst.AppendText(convConfToStrNew(freqLitera, intervalDetect, relayMode, delayInOut, autoArmBtn, alertTime, lineControl, nDETMax, nREMMax, intervalAlert, keyLock))
                                countCalcStrGlob = 9

                                ''Все равно посылаем пустой пакет... если это нужно
                                simaphorForEmptyDataPacket = True
                                If (nDETMax = 0 And nREMMax = 0) Then
                                    exitTimer2 = True
                                    getConfSys.Enabled = True
                                End If

                            Case cmd_CNF_DET_RESP
                                '' Обновляем окно конфигурации прибора,
                                ''которое находится в вкладке конфигурации
                                winConfSyst.AppendText(convPacketDataIzvOPovBtnToStr(buf_in(6), buf_in(7), buf_in(8)))
                                ''Тогда запускаем таймер еще раз, разрешаем ему работать,
                                ''А запрещаем запускать командные кадры, принимаем кадр и обрабатываем его.
                                Timer2.Enabled = True
                                simaphorForEmptyDataPacket = True
                                If nDET_ >= nDETMax And nREMMax = 0 Then
                                    exitTimer2 = True
                                    getConfSys.Enabled = True
                                End If

                            Case cmd_CNF_REM_RESP

                                ''Обновляем окно конфигурации прибора,
                                ''которое находится в вкладке конфигурации
                                Try
                                    winConfSyst.AppendText(convPacketDataBrlOrKeyTMToStr(buf_in(6), buf_in(7), buf_in(8), buf_in(9), _
                                                    buf_in(10), buf_in(11), buf_in(12), buf_in(13), _
                                                buf_in(14), buf_in(15)))
                                Catch ex As Exception
                                    Try
                                        winConfSyst.AppendText(convPacketDataBrlOrKeyTMToStr(buf_in(6), buf_in(7), buf_in(8), buf_in(9), _
                                                                                             buf_in(10), buf_in(11), buf_in(12), buf_in(13), _
                                                                                             0, 0))
                                    Catch ex2 As Exception
                                        winConfSyst.AppendText(" --------------------------------------------------------------------------------------------------- ")
                                    End Try

                                End Try

                                ''Делаем анализ - там есть ли эта информация... если нет - то
                                '' выводим байты пакета

                                If winConfSyst.Lines(winConfSyst.Lines.Length - 2).IndexOf("Нет расшифровки") <> -1 Then
                                    Dim txtByte As String = ""
                                    For i As Integer = 0 To buf_in.Length - 1
                                        txtByte = txtByte & buf_in(i).ToString + " "
                                    Next
                                    winConfSyst.AppendText(txtByte & vbCr)
                                End If

                                If nREM_ >= nREMMax Then
                                    ''получаем конфигурацию - включаем
                                    '' кнопку ЖС и разрешаем настраиваться
                                    getConfSys.Enabled = True
                                    '' Делаем отправку пустых кадров самых. Запрещаем обновляться экрану
                                    simaphorForEmptyDataPacket = False
                                    flagBlockComPort = False
                                    fInp = False
                                    Call bodyCMD_FSTATUS_GET()
                                Else
                                    ''промежуточная запись ТМ
                                    Timer2.Enabled = True
                                    simaphorForEmptyDataPacket = True
                                End If
                        End Select

                End Select
                ''себя разблокируем
                fInp = False

                ''и СОМ-порт разблокируем: теперь можно посылать новые команды.
                flagBlockComPort = False

                '' Выводим время с компьютера, если мы находимся в ручном (расширенном) режиме
                '' программного обеспечения
                If tbCtrlSelectParam.SelectedIndex = tabePageTimeDate Then CurrentTimeDate()

                Timer2.Enabled = True

            Else

                '' Выводим время с компьютера, если мы находимся в ручном (расширенном) режиме
                '' программного обеспечения
                If tbCtrlSelectParam.SelectedIndex = tabePageTimeDate Then CurrentTimeDate()

                ''Делаем условия для активности нулевых кадров
                countTickPC_NoTrans = countTickPC_NoTrans + 1
                ''===================================================================
                If countTickPC_NoTrans >= 10 Then
                    If ((flagNoBlockEmptyComand = True And buf_out(3) = 0) Or tbCtrlSelectParam.SelectedIndex = tabePageMonitor Or (tbCtrlSelectParam.SelectedIndex = -1 And getJournEvent.Enabled = False)) Then
                        Call SendEmptyPacket()
                    ElseIf buf_out.Length > 5 Then
                        Select Case buf_out(5)
                            Case cmd_JOURN_GET ''64 Чтение состояния зоны
                                RepeatCommandDev()
                            Case cmd_CNF_DEV_GET ''66 Чтерение состояния зоны ТМ
                                RepeatCommandDev()
                            Case cmd_CNF_DET_GET ''68 Чтерение id ТМ
                                RepeatCommandDev()
                            Case cmd_CNF_REM_GET '' 70
                                RepeatCommandDev()
                        End Select

                    End If
                    ''И обновляем таймер
                    countTickPC_NoTrans = 0

                End If


            End If

            If simaphorForEmptyDataPacket And flagNoBlockEmptyComand Then

                Thread.Sleep(30)

                ''Делаем установку по ней: решаем, что делать дальше:
                If datTyp = cmd_116 Then
                    ''Сначала забираем еще, используя датТИп, затем добавляем только те команды
                    ''которые содержат или нужны для передачи в виде активных команд
                    datTyp = buf_in(5)
                    Select Case datTyp
                        Case cmd_CNF_DEV_RESP, cmd_CNF_DET_RESP, cmd_CNF_REM_RESP
                            If nDET_ < nDETMax Then
                                nDET_ = nDET_ + 1
                                Call BodyGETPacketDataDetectSirenBtn(nDET_)
                            Else
                                If nREM_ < nREMMax Then
                                    nREM_ = nREM_ + 1

                                    Call BodyGETPacketDataKeyTM(nREM_)

                                End If

                            End If
                        Case Else
                            Call SendEmptyPacket()

                    End Select

                End If
                simaphorForEmptyDataPacket = False
                countTickPC = 0

                ''Тут мы считаем за цикл число циклов покуда мы опрашиваем приборы
                If isLostTransfer Then
                    countIsLostTransfer = countIsLostTransfer + 1
                    If countIsLostTransfer = 50 Then
                        countIsLostTransfer = 0
                    End If
                End If
                isLostTransfer = True
                ''Проверка повтора кадров
                For i As Integer = 0 To maxDevInSystem
                    If countTestTransf(i) > 10 Then
                        MsgBox("Внимание! Число повторяющихся прямых кадров, после которого принимается решение о потери связи с прибором, превысило допустимо значение. (" & 10 & ")", MsgBoxStyle.Critical, "Внимание!")
                        countTestTransf(i) = 0
                        exitTimer2 = True
                    End If
                Next

            End If

            ''Опрашиваем часики UTL
            Call periodPing(1000)
            Timer2.Enabled = True

        End If

    End Sub

    Private Sub periodPing(freqPingInSec As Integer)
        ''Обновляем счетчик времени для отправки пустого пакета
        Dim nCountFreqPingInSec As Integer

        nCountFreqPingInSec = CInt(freqPingInSec / Timer2.Interval)
        If (countTickPCforTime / nCountFreqPingInSec) >= 1 Then
            countTickPCforTime = 0
            If tbCtrlSelectParam.SelectedIndex = tabePageTimeDate Then CurrentTimeDate()
            Call SendEmptyPacket()
        End If
    End Sub

    ''' <summary>
    ''' Проверяем событие установки флажка чтения всего журнала
    ''' </summary>
    Private Sub chbJrnEventAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbJrnEventAll.CheckedChanged
        ''Если выбрано чтение всего журнала, тогда номер события не задаем
        If chbJrnEventAll.Checked Then
            setNumEvent.Enabled = False
        Else
            setNumEvent.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Общяя процедура посылки команды устройству
    ''' </summary>
    ''' <param name="numByteComnd">битовая длина пакета команды</param>
    ''' <param name="waitWorkComnd">время реализации таймера разм.: мс</param>
    Private Sub bodySendComndToDevice(ByVal numByteComnd As Integer, ByVal waitWorkComnd As Integer)
        '' на вход подается:
        '' numByteComnd - количество байт, которое нужно записать в порт
        '' waitWorkComnd - время ожидания в мс - до тех пор пока не обновится буфер чтения команд
        Try
            SerialPort1.DiscardInBuffer()
            SerialPort1.ReceivedBytesThreshold = 1
        Catch ex As Exception
            MsgBox("Проверьте связь прибора с компьютером!", MsgBoxStyle.Critical, "")
            Exit Sub
        End Try
        '' Если мы находимся в зашифрованном состоянии то зашифровать посылаемый пакет
        If (fieldStatusNumb(0) And &H40) = &H40 Then
            ''зашифровали, тогда обновляем значение CRC
            If Ciphering(uID_, fieldStatusNumb(0), buf_out) <> 1 Then
                ''Неудачное шифрование
                MsgBox("Неудачно зашифрован/расшифрован пакет данных!", MsgBoxStyle.Critical, "Внимание!")
                Exit Sub
            Else
                '' Удачное шифрование
                buf_out(buf_out(3) + 4) = CrcSet(buf_out, buf_out(3) + 4)
            End If
        End If
        inpStat = 1
        Try
            SerialPort1.Write(buf_out, 0, numByteComnd)

        Catch ex As Exception
            MsgBox("Проверьте связь прибора с компьютером!", MsgBoxStyle.Critical, "")
        End Try
    End Sub

    Private Sub GetJournEvent_Body()

        getJournEvent.Enabled = False
        ''Обновляем интерфейс и ждем ответа: работаем в ручном режиме: можем проводить управление и мониторить и
        flagNoBlockEmptyComand = False
        exitTimer2 = False
        simaphorForEmptyDataPacket = False
        countCalcStrGlob = 0
        ToolStripStatusLabel1.Text = "Журнал событий: " & 0 & " событий в журнале."
        ''Переднеобновляем счетчик событий в Журнале Событий - явно пнимаем на 0
        ''Часто может случиться когда мы делаем запрос к прибору, а он нам не отвечает вообще
        ''нам приходиться ждать - повторять команду.
        countStrInWinJrnEvn = 0
        buf_out = New Byte(8) {}
        ''Делаем формирование полей буфера на выход
        buf_out(0) = directFrame
        buf_out(1) = aDDR
        buf_out(2) = 64 Or (fieldStatusNumb(0) And 15)
        buf_out(3) = 4
        buf_out(4) = cmd_116
        buf_out(5) = cmd_JOURN_GET
        '' Добавили правило - сперва читаем номер нужного события.
        '' Если выбрано чтение всего журнала - то запрашиваем последовательно
        If chbJrnEventAll.Checked Then
            buf_out(6) = notDATA
            buf_out(7) = notDATA
        Else
            Dim numEvent As Integer = Convert.ToInt32(setNumEvent.Value)
            Dim numEventHigh As Integer = numEvent >> 8
            buf_out(7) = CByte(numEventHigh)
            buf_out(6) = CByte(numEvent - (numEventHigh << 8))
        End If

        buf_out(8) = CrcSet(buf_out, 8)

        lengthCommand = 9
        ''Вызываем функцию, которая может проверять в зависимости от типа интерфейса
        ''порта работоспособность порта на текущий момент.
        If isOpenComPort(SerialPort1) = False Then

            errorLinkComNotOutMsg = True
            ''Разблокируем, иначе комп не сможет опрашивать:
            tbCtrlSelectParam.Enabled = True
        Else
            errorLinkComNotOutMsg = False
            '' 1 - Очищаем экран от информации
            ''Обновляем и очищаем лог журнала событий
            winJournEvent.Clear()
            '' 2 - очищаем входной буфер в порту
            ''3 - отправляем команду в порт
            ''4 - Запускаем таймер - ждем пока придет ответ
            Try
                SerialPort1.DiscardInBuffer()
            Catch ex As Exception
                MsgBox("Порт закрыт. Потеря связи с прибора.", MsgBoxStyle.Critical, "Внимание!")
            End Try
            datTyp = 222 '' может быть любое, шифруя поле, не забываем это
            Call bodySendComndToDevice(9, 200)

            Timer2.Enabled = True

        End If

    End Sub

    Private Sub getJournEvent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles getJournEvent.Click


        If uID_(0) = 9 AndAlso uID_(1) = 9 AndAlso uID_(2) = 9 AndAlso uID_(3) = 9 Then
            MsgBox("Перед посылкой любой команды, необходимо, сперва получить уникальный адрес прибора.", MsgBoxStyle.Critical, "Внимание!")
            Exit Sub
        End If
        tbCtrlSelectParam.Enabled = False
        Call GetJournEvent_Body()
        Timer2.Enabled = True

    End Sub

End Class
