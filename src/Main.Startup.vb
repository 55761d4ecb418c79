' Prepares the main form at load time and opens the serial link to the device on request.
' Main_Load resets the identifier bytes, buffers and per-device counters, then fills the COM-port
' field with the number stored in comport.txt beside the executable. Init later reads that field,
' opens SerialPort1 at 38400 baud and starts Timer2. Leaving the monitor tab sets inpStat to 0.
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Private WithEvents lbSetAddrDevice As System.Windows.Forms.Label

    Private Sub tpMonitor_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tpMonitor.Leave

        inpStat = 0


    End Sub

    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim read_str As String
        Dim i As Integer
        Dim comPortNumber As Integer
        Dim ex As Exception
        Dim r As Integer


        tbCtrlSelectParam.Enabled = False

        Call autoSetComPort()

        uID_(0) = &H9
        uID_(1) = &H9
        uID_(2) = &H9
        uID_(3) = &H9

        typeOutJM = 2      ' - это для отладка

        ' UBound returns the last index, so an upper bound of 9 gives 10 table entries.
        countEventInTable = UBound(tableClarificEventCode) + 1

        exitTimer2 = True

        r = 0
        For i = r To buf_in_Copy.Length() - 1
            buf_in_Copy(i) = 0
        Next i

        comPortNumber = 3

        ' Очистка счетчика для вывода на экран
        nDET_ = 0
        nREM_ = 0
        nDETMax = 0
        nREMMax = 0
        isLostTransfer = False

        countTickPC = 0

        ' The loop includes maxDevInSystem, so both arrays need maxDevInSystem + 1 elements.
        For i = 0 To maxDevInSystem
            fieldStatusNumb(i) = 0
            countTestTransf(i) = 0
        Next


        ' *****************************************************
        ' *****************************************************
        ' Устанавливаем номер сом-порта
        ' *****************************************************
        ' *****************************************************

        ' и функция сама устанавливает номер com-порта
        r = autoSetComPort()

        ' A nonzero result ends loading here, so comport.txt is not read and SetNumComPort is not
        ' filled in.
        If r <> 0 Then
            Exit Sub
        End If


        conStr = My.Application.Info.DirectoryPath
        Try
            read_str = My.Computer.FileSystem.ReadAllText(conStr & "\comport.txt")
            comPortNumber = CInt(read_str)

        Catch ex
            MsgBox("Файл, содержащий значение сом-порта, пуст, отсутствует или содержит не корректное значение! ", vbCritical, "")
            comPortNumber = 1
            Call bodySetNumComPort()
        End Try

        '  Вывод на форму
        ' ***************************************
        ' ***************************************
        SetNumComPort.Text = comPortNumber

        ' надо запретить выбор вкладычек

        tbCtrlSelectParam.Enabled = False

    End Sub


    Sub Init()

        winJournEvent.Clear()

        ' If the port is already open, its name and baud rate stay as they are and nmbCom is not
        ' updated, but the timer still starts and the success message still appears.
        If (SerialPort1.IsOpen = False) Then

            SerialPort1.PortName = "com" & Trim(SetNumComPort.Text)

            SerialPort1.BaudRate = "38400"

            On Error GoTo errinit
            ' Открыть  СОМ- порт
            SerialPort1.Open()
            On Error GoTo 0

            nmbCom = Trim(SetNumComPort.Text)

        End If


        Timer2.Enabled = True

        MsgBox("Соединение с СОМ-портом " & SetNumComPort.Text & " установлено.", vbInformation, "Внимание!")

        ' Without this exit, a successful open would fall through into the error handler.
        Exit Sub

errinit:
        ' Resets error handling so a failure inside the handler is raised rather than looping back
        ' to errinit. Timer2 stays off on this path.
        On Error GoTo 0
        MsgBox("Ошибка соединения с СОМ-портом " & SetNumComPort.Text & "!", vbCritical, "Внимание!")

        Call bodySetNumComPort()

    End Sub


End Class
