' Stand-in for System.IO.Ports.SerialPort, compiled into the program only when it is not built on
' Windows: Mono's own class cannot set ReceivedBytesThreshold, cannot open a pseudo-terminal and
' never raises DataReceived. It opens the port name as a path in the working directory ("com3" is
' the pseudo-terminal link that socat makes), keeps the bytes a reader thread receives, and raises
' DataReceived on a thread of its own, one handler at a time, while bytes arrive.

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
        Private reader As IO.FileStream
        Private writer As IO.FileStream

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
            Dim path = IO.Path.Combine(Environment.CurrentDirectory, PortName)
            If Not IO.File.Exists(path) Then Throw New IO.IOException("Порт " & PortName & " не существует.")
            reader = New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite, 1)
            writer = New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite, 1)
            Dim stream = reader
            Call New Threading.Thread(Sub() Receive(stream)) With {.IsBackground = True}.Start()
            Call New Threading.Thread(Sub() Dispatch(stream)) With {.IsBackground = True}.Start()
        End Sub

        Public Sub Close()
            If Not IsOpen Then Return
            writer.Close()
            reader.Close()
            writer = Nothing
            reader = Nothing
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

        ' Читает линию, пока порт открыт, и складывает принятые байты.
        Private Sub Receive(stream As IO.FileStream)
            Dim chunk(255) As Byte
            Try
                Do
                    Dim n = stream.Read(chunk, 0, chunk.Length)
                    If n <= 0 Then Exit Do
                    SyncLock received
                        For i = 0 To n - 1
                            received.Enqueue(chunk(i))
                        Next
                        Threading.Monitor.PulseAll(received)
                    End SyncLock
                    arrived.Set()
                Loop
            Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is ObjectDisposedException
            End Try
        End Sub

        ' Сообщает о принятых байтах, пока они есть, по одному обработчику за раз.
        Private Sub Dispatch(stream As IO.FileStream)
            Do While reader Is stream
                arrived.WaitOne()
                Do While reader Is stream AndAlso BytesToRead > 0
                    Dim before = BytesToRead
                    RaiseEvent DataReceived(Me, Nothing)
                    If BytesToRead = before Then Threading.Thread.Sleep(5)
                Loop
            Loop
        End Sub

    End Class

End Namespace
