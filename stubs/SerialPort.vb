' Stand-in for System.IO.Ports.SerialPort, compiled into the program only when it is not built on
' Windows: Mono's own class cannot set ReceivedBytesThreshold, cannot open a pseudo-terminal and
' never raises DataReceived. It opens the port name as a path in the working directory ("com3" is
' the pseudo-terminal link that socat makes), keeps the bytes that the line's reader thread receives
' while it is open, and raises DataReceived on a thread of its own, one handler at a time, while
' bytes arrive.

Namespace Global.System.IO.Ports

    Public Class SerialPort
        Inherits ComponentModel.Component

        Public Event DataReceived As SerialDataReceivedEventHandler
        Public Event ErrorReceived As SerialErrorReceivedEventHandler

        Public Property PortName As String = "COM1"
        Public Property BaudRate As Integer = 9600
        Public Property StopBits As StopBits = StopBits.One
        Public Property ReceivedBytesThreshold As Integer = 1

        Private ReadOnly received As New Queue(Of Byte)
        Private ReadOnly arrived As New Threading.AutoResetEvent(False)
        Private writer As IO.FileStream
        Private path As String
        ' Открытые порты по пути линии; читающий поток линии живёт до конца программы и отдаёт байты
        ' порту, открытому на ней сейчас (закрытый порт байтов не получает).
        Private Shared ReadOnly opened As New Dictionary(Of String, SerialPort)

        Public Sub New(container As ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return writer IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property BytesToRead As Integer
            Get
                SyncLock received
                    Return received.Count
                End SyncLock
            End Get
        End Property

        Public Sub Open()
            If IsOpen Then Throw New InvalidOperationException("Порт уже открыт.")
            Dim file = IO.Path.Combine(Environment.CurrentDirectory, PortName)
            If Not IO.File.Exists(file) Then Throw New IO.IOException("Порт " & PortName & " не существует.")
            writer = New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite, 1)
            path = IO.Path.GetFullPath(file)
            SyncLock opened
                If Not opened.ContainsKey(path) Then
                    Dim reader = New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite, 1)
                    Dim key = path
                    Call New Threading.Thread(Sub() Receive(key, reader)) With {.IsBackground = True}.Start()
                End If
                opened(path) = Me
            End SyncLock
            Dim line = writer
            Call New Threading.Thread(Sub() Dispatch(line)) With {.IsBackground = True}.Start()
        End Sub

        Public Sub Close()
            If Not IsOpen Then Return
            SyncLock opened
                If opened(path) Is Me Then opened(path) = Nothing
            End SyncLock
            writer.Close()
            writer = Nothing
            arrived.Set()
        End Sub

        Public Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            If Not IsOpen Then Throw New InvalidOperationException("Порт закрыт.")
            SyncLock received
                Do While received.Count = 0
                    Threading.Monitor.Wait(received)
                Loop
                Dim n = Math.Min(count, received.Count)
                For i = 0 To n - 1
                    buffer(offset + i) = received.Dequeue()
                Next
                Return n
            End SyncLock
        End Function

        Public Sub Write(buffer() As Byte, offset As Integer, count As Integer)
            If Not IsOpen Then Throw New InvalidOperationException("Порт закрыт.")
            writer.Write(buffer, offset, count)
            writer.Flush()
        End Sub

        Public Sub DiscardInBuffer()
            If Not IsOpen Then Throw New InvalidOperationException("Порт закрыт.")
            SyncLock received
                received.Clear()
            End SyncLock
        End Sub

        ' Читает линию и складывает принятые байты в порт, открытый на ней.
        Private Shared Sub Receive(path As String, stream As IO.FileStream)
            Dim chunk(255) As Byte
            Do
                Dim n As Integer
                Try
                    n = stream.Read(chunk, 0, chunk.Length)
                Catch ex As IO.IOException
                    n = 0
                End Try
                If n <= 0 Then
                    SyncLock opened
                        opened.Remove(path)
                    End SyncLock
                    Exit Do
                End If
                Dim port As SerialPort
                SyncLock opened
                    port = opened(path)
                End SyncLock
                If port Is Nothing Then Continue Do
                SyncLock port.received
                    For i = 0 To n - 1
                        port.received.Enqueue(chunk(i))
                    Next
                    Threading.Monitor.PulseAll(port.received)
                End SyncLock
                port.arrived.Set()
            Loop
        End Sub

        ' Сообщает о принятых байтах, пока они есть, по одному обработчику за раз.
        Private Sub Dispatch(line As IO.FileStream)
            Do While writer Is line
                arrived.WaitOne()
                Do While writer Is line AndAlso BytesToRead > 0
                    Dim before = BytesToRead
                    RaiseEvent DataReceived(Me, Nothing)
                    If BytesToRead = before Then Threading.Thread.Sleep(5)
                Loop
            Loop
        End Sub

    End Class

End Namespace
