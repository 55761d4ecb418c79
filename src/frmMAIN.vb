Option Explicit On 

Imports System
Imports System.Math
Imports System.IO.Ports
Imports Microsoft.VisualBasic
Imports System.Runtime
Imports System.Threading.Thread

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    '****************************************************************
#Region " Расшифровка событий "


    ''' <summary>
    ''' Builds one journal line for a device event as tab-separated text ending in vbCr: a row
    ''' number, the date (or blank columns), then a description looked up in tableClarificEventCode
    ''' by the pair (event code, specific). Column 1 of a table row is the event name, column 3 a
    ''' prefix and column 4 a suffix. A matched line is padded with tabs toward character 88. An
    ''' unmatched pair yields an error text with a hex dump of buf_in instead.
    ''' </summary>
    Private Function DecryptEventLog_UTC(ByVal eventCode As Integer, ByVal numSection_Zone As Integer, ByVal sourceCode As Integer, ByVal sourceNumber As Integer, ByVal specific As Integer, ByVal dateTime_ As Date, ByVal maskaZone1_8 As Integer, ByVal maskaZone9_16 As Integer, ByVal maskaZone17_24 As Integer, ByVal maskaZone25_32 As Integer) As String
        DecryptEventLog_UTC = ""

        Dim eventName As String



        Dim zoneWord As String : zoneWord = ""
        Dim srcNum As String : srcNum = ""
        Dim srcName As String : srcName = ""

        Dim i, j As Integer

        ' Code 10 returns a blank line (a space and vbCr) without touching countCalcStrGlob or the
        ' table.
        Select Case eventCode
            Case 10                                     ' 10 десятичное == A  шестнадцатиричное
                DecryptEventLog_UTC += " " & vbCr
                GoTo ret_DecEventLog
        End Select

        countCalcStrGlob = countCalcStrGlob + 1

        ' The row number is the line count of whichever text box is being filled. It is
        ' winJournEvent while getJournEvent is disabled, otherwise winMonitor. An empty box gives
        ' "1".
        If Not getJournEvent.Enabled Then
            If winJournEvent.Lines.Length = 0 Then
                DecryptEventLog_UTC += "1" & vbTab
            Else
                DecryptEventLog_UTC += winJournEvent.Lines.Length & vbTab
            End If
        Else
            If winMonitor.Lines.Length = 0 Then
                DecryptEventLog_UTC += "1" & vbTab
            Else
                DecryptEventLog_UTC += winMonitor.Lines.Length & vbTab
            End If
        End If

        ' With typeOutJM = 1 the date is replaced by three tabs, so the following columns stay
        ' aligned. The cleared locals get overwritten anyway once a table row matches.
        If typeOutJM = 1 Then
            eventName = ""
            zoneWord = ""
            srcName = ""
            srcNum = ""
            DecryptEventLog_UTC += vbTab & vbTab & vbTab
        Else
            DecryptEventLog_UTC += dateTime_
        End If

        DecryptEventLog_UTC += vbTab

        ' These codes are looked up with specific forced to 0, so whatever refinement the device
        ' sent, they match the table row whose column 2 is 0.
        Select Case eventCode
            Case Msg_Sh_ATTENTION, Msg_Sh_FIRE, Msg_Sh_ALERT, Msg_Sh_ALERT_RESET, Msg_Sh_BREAK, Msg_Program_Is, Msg_START
                specific = 0
        End Select

        ' Верхний цикл
        For i = 0 To countEventInTable - 1

            'по table clarificEventCode
            If tableClarificEventCode(i, 0) = eventCode And tableClarificEventCode(i, 2) = specific Then

                ' The loop stops at the first matching row, so when rows repeat the same (code,
                ' specific) pair, only the earliest row is used.
                eventName = tableClarificEventCode(i, 1)

                'уточнение 
                zoneWord = " зоны "

                ' разделитель       
                Select Case tableClarificEventCode(i, 0)
                    ' Events with no zone or source get tabs in those slots. The same codes are
                    ' excluded just below, so srcName and srcNum stay as tabs for them.
                    Case Msg_START, Msg_Program_Is, Msg_INVALID, Msg_NORM_RE, Msg_Sh_ALERT_RESET
                        zoneWord = vbTab
                        srcName = vbTab
                        srcNum = vbTab
                End Select

                'источник == код исполнительного устройства
                If tableClarificEventCode(i, 0) <> Msg_START _
                And tableClarificEventCode(i, 0) <> Msg_Program_Is _
                And tableClarificEventCode(i, 0) <> Msg_INVALID _
                And tableClarificEventCode(i, 0) <> Msg_NORM_RE _
                And tableClarificEventCode(i, 0) <> Msg_Sh_ALERT_RESET _
                Then

                    'расшифровка кода устройства
                    srcName = GetNameSourceDevOfCodeSourceDev(sourceCode)

                    ' Source 252 is printed without a number, and so is source 254 for
                    ' Msg_Sh_ALERT. Every other source prints sourceNumber after its name.
                    If sourceCode = codeSource252IsDevice _
                    Or (sourceCode = codeSource254IsDevice And eventCode = Msg_Sh_ALERT) Then
                        srcNum = ""
                    Else
                        srcNum = sourceNumber
                    End If

                End If


                ' Branches on eventCode, not the table column, but both are equal here because the
                ' row matched eventCode.
                Select Case eventCode
                    Case Msg_START, Msg_Program_Is, Msg_INVALID, Msg_NORM_RE, Msg_Sh_ALERT_RESET

                        DecryptEventLog_UTC += Trim(eventName)

                    Case Msg_Sh_FIRE, Msg_Sh_BREAK, Msg_Sh_ATTENTION ' [Otkluchena obwaya bl-ka po cikly.]
                        DecryptEventLog_UTC += eventName & " " & change_17On_Alerts(numSection_Zone) & _
                                                      "  " & srcName & " " & srcNum & " "

                    Case Msg_Sh_ALERT ' [Otkluchena obwaya bl-ka Bo vremya ALARM]
                        DecryptEventLog_UTC += eventName & " " & change_17On_Alerts(numSection_Zone) & _
                                                      "  " & srcName & " " & srcNum

                    Case Msg_Sh_ON, Msg_Sh_OFF
                        ' Only a non-zero refinement uses the table's prefix and suffix columns.
                        ' With specific = 0 the plain event name is shown and no suffix is added.
                        If specific = 0 Then
                            DecryptEventLog_UTC += eventName & " " & change_17On_Alerts(numSection_Zone) & _
                                                          "  " & srcName & " " & srcNum & " "
                        Else
                            DecryptEventLog_UTC += tableClarificEventCode(i, 3) & " " & change_17On_Alerts(numSection_Zone) & _
                                                          "  " & srcName & " " & srcNum & " " & _
                                                        tableClarificEventCode(i, 4)
                        End If

                    Case Msg_Sh_INVALID, Msg_Sh_INVALID_F ' 'Neisprav(Fault) ' Обрыв
                        ' Refinements 6 and 7 (marked in the code as the device itself) omit the
                        ' source name and number.
                        If specific = 6 Or specific = 7 Then  ' ПРИБОР(ы)      
                            DecryptEventLog_UTC += tableClarificEventCode(i, 3) & " " & change_17On_Alerts(numSection_Zone) & _
                                                          " " & tableClarificEventCode(i, 4)
                        Else
                            DecryptEventLog_UTC += tableClarificEventCode(i, 3) & " " & change_17On_Alerts(numSection_Zone) & _
                                                          "  " & srcName & " " & srcNum & " " & _
                                                          tableClarificEventCode(i, 4)
                        End If

                    Case Msg_Sh_NORM, Msg_Sh_NORM_F, Msg_Sh_ALARM
                        DecryptEventLog_UTC += tableClarificEventCode(i, 3) & " " & change_17On_Alerts(numSection_Zone) & _
                                                      "  " & srcName & " " & srcNum & " " & _
                                                      tableClarificEventCode(i, 4)

                    Case Msg_Sh_Group_ON, Msg_Sh_Group_OFF
                        DecryptEventLog_UTC += eventName & ": "
                        ' When both mask pairs convert to blank text, nothing is added after the
                        ' colon. Otherwise the zone lists from the four mask parameters are
                        ' appended before the source.
                        If Trim(convPacketDataBrlOrKeyTMToStr(maskaZone9_16, maskaZone1_8)) = "" _
                        And Trim(convPacketDataBrlOrKeyTMToStr(maskaZone25_32, maskaZone17_24)) = "" Then
                        Else
                            DecryptEventLog_UTC += convPacketDataBrlOrKeyTMToStr(maskaZone1_8, maskaZone9_16) & convPacketDataBrlOrKeyTMToStr(maskaZone17_24, maskaZone25_32)
                        End If
                        DecryptEventLog_UTC += srcName & " " & srcNum & " " & _
                                               tableClarificEventCode(i, 4)
                End Select

                ' Искомое событие КОД & уточнение найдень... ВЫХОД
                GoTo find_event

            End If
        Next

        ' нет расшифровки неизвестное событие (код и уточнение) в таблице: не расшифрованные события
        DecryptEventLog_UTC += "Нет расшифровки (неизвестное) событие! " & _
                               "Код события = " & eventCode & ". " & _
                               "Источник (устройство) = " & sourceCode & " . " & _
                               "Уточнение = " & specific & vbCr
        ' The dump shows every byte of buf_in in hex without leading zeros, e.g. byte 10 prints as
        ' "a".
        DecryptEventLog_UTC += " Содержимое буфера "
        For i = 0 To buf_in.Length - 1
            DecryptEventLog_UTC = DecryptEventLog_UTC & " " & Convert.ToString(buf_in(i), 16)
        Next
        DecryptEventLog_UTC += " " & vbCr

' Unmatched events and code 10 leave here, so they get neither the padding nor the CRC note.
ret_DecEventLog:
        Exit Function

find_event:
        'возврат
        Dim j_Num As Integer
        Dim j_tab As Integer


        j_Num = (88 - DecryptEventLog_UTC.Length)
        'считаем сколько осталось пробелов
        '    88 - количество символ от начала строки до № события
        j_tab = j_Num \ 8  ' нацело
        j_Num = j_Num Mod 8 ' остаток

        For j = 0 To j_tab
            DecryptEventLog_UTC += vbTab
        Next


        ' isBadCRC is read as shared state, so the caller must set it for the current packet
        ' before calling.
        If isBadCRC Then
            DecryptEventLog_UTC += " CRC не совпадает . " & vbCr
        Else
            DecryptEventLog_UTC += vbCr
        End If
    End Function
#End Region

    ''' <summary>
    ''' Adds unixDate seconds to 1 Jan 1970 00:00 with no time-zone conversion, so the result is in
    ''' the same time base as the timestamp. Example: 86400 gives 2 Jan 1970 00:00.
    ''' </summary>
    Public Function convertUnixToEasyDate(ByVal unixDate As Long) As Date
        '     returns - нормальная дата
        '     параметр unixDate - дата в формате UNIX

        Dim date1 As Date
        Dim date2 As Date

        date2 = #8/14/1959#
        date1 = #1/1/1970#

        convertUnixToEasyDate = DateAdd(DateInterval.Second, unixDate, date1)

    End Function

    ''' <summary>
    ''' Converts a Unix timestamp in two steps when its magnitude exceeds the Int32 maximum.
    ''' Example: 3000000000 first adds 2147483647 seconds (19 Jan 2038 03:14:07), then the remaining
    ''' 852516353. Negative values go backwards from 1970 the same way.
    ''' </summary>
    Public Function myTrueConvertUnixToEasyDate(ByVal unixDate As Long) As Date
        Dim date1 As Date
        Dim date2 As Date
        Dim num As Long
        Dim date3 As Date

        ' The date is parsed from a day.month.year string, so the result depends on the current
        ' culture reading it that way.
        date1 = CDate("01.01.1970")

        'определяем из формата UNIX
        If Math.Abs(unixDate) > 2147483647 Then  'ошибка переполнения Intr (4 бая)
            'берем разницу
            num = Math.Abs(unixDate) - 2147483647
            If unixDate < 0 Then
                'до 1970
                Try
                    date2 = DateAdd(DateInterval.Second, -2147483647, date1)
                Catch ex As Exception

                End Try

                ' Failures inside DateAdd are swallowed. date3 then stays at the default Date
                ' value (1 Jan 0001 00:00:00), which is what gets returned.
                Try
                    date3 = DateAdd(DateInterval.Second, -num, date2)
                Catch ex As Exception

                End Try

            Else
                'после 1970
                Try
                    date2 = DateAdd(DateInterval.Second, 2147483647, date1)
                Catch ex As Exception

                End Try

                Try
                    date3 = DateAdd(DateInterval.Second, num, date2)
                Catch ex As Exception

                End Try

            End If
        Else
            'в пределах нормы
            Try
                date3 = DateAdd(DateInterval.Second, unixDate, date1)
            Catch ex As Exception

            End Try

        End If

        myTrueConvertUnixToEasyDate = date3
    End Function

    ''' <summary>
    ''' Sends the address-delete command to the device at aDDR. The frame is: start marker, address,
    ''' control byte (0x40 plus the low nibble of fieldStatusNumb(0)), payload length 2, command,
    ''' subcommand, then a CRC over the first six bytes.
    ''' </summary>
    Private Sub PROC_DelAddrDevice()
        ' The button stays disabled while the command is being sent and is re-enabled at the end.
        delAddrDevice.Enabled = False
        flagNoBlockEmptyComand = False


        exitTimer2 = False
        simaphorForEmptyDataPacket = False

        ToolStripStatusLabel1.Text = "Удаление адреса прибора"

        ReDim buf_out(6)
        buf_out(0) = directFrame
        buf_out(1) = aDDR      ' Здесь адрес прибора который придет из него читать настройки 
        buf_out(2) = &H40 Or (fieldStatusNumb(0) And &HF)
        ' Byte 3 is the count of payload bytes between it and the CRC; here those are cmd_116 and
        ' CMD_ADR_DEL.
        buf_out(3) = &H2
        buf_out(4) = cmd_116
        buf_out(5) = CMD_ADR_DEL
        buf_out(6) = CrcSet(buf_out, 6)
        lengthCommand = 7

        ' The port is checked only while no link error has been flagged. A closed port sets the
        ' flag, re-enables the tab control and returns without sending, and later calls skip the
        ' check.
        If Not errorLinkComNotOutMsg Then
            If isOpenComPort(SerialPort1) = False Then
                errorLinkComNotOutMsg = True
                tbCtrlSelectParam.Enabled = True
                Exit Sub
            End If
        End If

        ' Отчистка входного буфера приема
        Try
            ' A failed discard only shows a warning box; the send still goes ahead.
            SerialPort1.DiscardInBuffer()
        Catch ex As Exception
            MsgBox("Проверьте связь прибора с компьютером!", MsgBoxStyle.Critical, "")
        End Try

        ' datTyp is set to 222 before sending, and the first argument of the send matches the
        ' 7-byte frame length.
        datTyp = 222
        bodySendComndToDevice(7, 200)

        Timer2.Enabled = True


        delAddrDevice.Enabled = True


    End Sub


    ''' <summary>
    ''' Sends the delete command three times, 333 ms apart, blocking the UI thread for about a
    ''' second. After each send the controls are reset so that only address setup and port selection
    ''' remain available. Each send re-enables delAddrDevice at its end, which is why it is disabled
    ''' again in the loop.
    ''' </summary>
    Private Sub delAddrDevice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles delAddrDevice.Click

        Dim j As Integer

        For j = 1 To 3
            PROC_DelAddrDevice()
            tbCtrlSelectParam.Enabled = False
            setAddrDevice.Enabled = True
            delAddrDevice.Enabled = False
            getJournEvent.Enabled = False
            btnSaveJournEvent.Enabled = False
            stopComand.Enabled = False
            tsbSetAddrDev.Enabled = True
            tsbSetComPort.Enabled = True
            Threading.Thread.Sleep(333)
        Next


    End Sub

    ''' <summary>
    ''' On closing the form the delete command is sent once more.
    ''' </summary>
    Private Sub Main_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        PROC_DelAddrDevice()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tbCtrlSelectParam.Enabled = False
    End Sub

    ''' <summary>
    ''' XORs the payload bytes data_(4) through data_(data_(3)+3) with a byte stream, leaving the
    ''' four header bytes readable. The seed is the four uID_ bytes as a little-endian number,
    ''' shifted left by 4 with the low nibble of data_(2) added. Applying it again with the same
    ''' uID_ and data_(2) restores the original bytes. Example: data_(3) = 2 changes only bytes 4
    ''' and 5.
    ''' </summary>
    Public Function Ciphering(ByVal uID_() As Byte, ByVal Numb As Byte, ByRef data_() As Byte) As Integer
        Dim tmp As Byte
        Dim i As Byte
        Dim k As ULong


        Dim length As Byte = data_(3)


        ciphering = 0
        'uID_ - идентификатор прибора из FEPROM 
        'Numb - Номер протокола 
        'data_ - Массив который нужно зашифровать - должен начинаться с R , недошифрованным С, а также иметь в составе D 
        'length - длина массива data_ 
        'Результат будет в массиве data_ R - в открытом виде)) D -зашифрован 


        k = uID_(0) + (CULng(uID_(1)) << 8) + (CULng(uID_(2)) << 16) + (CULng(uID_(3)) << 24)

        k = (k << 4) + (data_(2) And &HF)

        For i = 4 To length + 3                              'глубина шифрования -только здесь 
            ' Each step takes the low byte of the linear congruential result and reseeds k with
            ' that byte alone. After the first byte, the stream therefore depends only on the
            ' previous byte.
            k = ((k * 1103515245) + 12345) Mod 18446744073709551616D       'Простейщий линейный конгруэнтный генератор 
            tmp = k And &HFFUL                 'u_char 
            k = tmp
            data_(i) = data_(i) Xor tmp
        Next

        ' Reaching this point returns 1; the initial 0 is returned only if something before
        ' throws.
        ciphering = 1

    End Function


    ''' <summary>
    ''' Sends the status request: the same frame layout as the delete command but with a single
    ''' payload byte. If the port check fails, it returns without sending and without re-enabling
    ''' any controls.
    ''' </summary>
    Private Sub bodyCMD_FSTATUS_GET()
        ReDim buf_out(5)
        buf_out(0) = directFrame
        buf_out(1) = aDDR      ' Здесь адрес прибора который придет из него читать настройки 
        buf_out(2) = &H40 Or (fieldStatusNumb(0) And &HF)
        buf_out(3) = &H1
        buf_out(4) = CMD_FSTATUS_GET
        buf_out(5) = CrcSet(buf_out, 5)
        lengthCommand = 6

        If Not errorLinkComNotOutMsg Then
            If isOpenComPort(SerialPort1) = False Then
                errorLinkComNotOutMsg = True
                Exit Sub
            End If
        End If
        bodySendComndToDevice(6, 200)          ' прием и  декодирование
    End Sub

    ''' <summary>
    ''' Shows or hides a tab page. Hiding removes the page; showing inserts it at Index only if it
    ''' is not already a child of the tab control. Index counts only the pages currently shown, so
    ''' it must lie between 0 and the current page count.
    ''' </summary>
    Public Sub TabManager(ByVal TabControlName As TabControl, ByVal TabPageName As Control, ByVal ShowHide_True_False As Boolean, ByVal Index As Integer)
        If ShowHide_True_False = True Then
            If TabControlName.Contains(TabPageName) = False Then
                TabControlName.TabPages.Insert(Index, TabPageName)
            End If
        Else
            If ShowHide_True_False = False Then
                If TabControlName.Contains(TabPageName) = True Then
                    TabControlName.TabPages.Remove(TabPageName)
                End If
            End If
        End If
    End Sub

    Private Sub tsbHelpMy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbHelpMy.Click
        Dim HelpMy_i As New HelpMy()
        ' Opens the help window modally, so the main form waits until it closes.
        HelpMy_i.ShowDialog()
    End Sub

    Private Sub bodySetAddrDev()
        Dim setNumAddr_i As New setNumAddr()
        ' ShowDialog blocks until the address dialog closes, so isPressApplyNewAddrDev is read
        ' only after the user has finished with it.
        setNumAddr_i.ShowDialog()
        If isPressApplyNewAddrDev Then
            numNewAddrDevice = numNewAddrDevice
        End If
    End Sub

    Private Sub tsbSetAddrDev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSetAddrDev.Click
        bodySetAddrDev()
    End Sub

End Class


Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '<summary>
        '  Возвращает кэшированный экземпляр ResourceManager, использованный этим классом.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' The manager is created on first access and reused after that. It reads the
                ' resources named GalneRex.Resources embedded in this assembly.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GalneRex.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '<summary>
        '  Перезаписывает свойство CurrentUICulture текущего потока для всех
        '  обращений к ресурсу с помощью этого класса ресурса.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                ' While this is Nothing, lookups use the current thread's UI culture.
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property logo() As System.Drawing.Bitmap
            Get
                ' Returns Nothing if no resource named "logo" exists. The cast fails if that
                ' resource is not a bitmap.
                Dim obj As Object = ResourceManager.GetObject("logo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace

Namespace My

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' The single shared settings object is wrapped by Synchronized, so its property access is
        ''' thread-safe.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            ' Saves only when the application is configured to save settings on exit.
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                ' Double-checked lock: the Shutdown handler is attached once, on the first read of
                ' Default, even if several threads read it at the same time.
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.GalneRex.My.MySettings
            Get
                ' Every access to My.Settings goes through Default, so the first one also attaches
                ' the save-on-shutdown handler.
                Return Global.GalneRex.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
