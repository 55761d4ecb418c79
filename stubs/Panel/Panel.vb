' Stand-in for the alarm panel on the other end of the serial line, which can't be had here: it
' answers the program's frames as ../../shared/PROTOCOL.md and the program's code describe them.
' Usage: mono Panel.exe <line> <settings>; <line> is the pseudo-terminal that socat pairs with the
' program's com3, <settings> a file like panel.txt, read again at each identification. Each line on standard input,
' "code zone sourceCode sourceNumber specific [mask1-8 mask9-16 mask17-24 mask25-32]", is an event
' stamped with the panel's clock: it goes into the journal and to the monitor.
Module Panel

    Const Ident As Byte = 250
    Private ReadOnly state As New Object
    Private settings As Dictionary(Of String, List(Of Byte()))
    Private uID As Byte()
    Private address As Integer = -1                  ' -1: адрес не задан
    Private clockOffset As Long                      ' часы прибора минус часы ПК, в секундах
    Private ReadOnly journal As New List(Of Byte())  ' записи журнала: данные события без времени + время
    Private ReadOnly unsent As New Queue(Of Byte())  ' события, ещё не переданные монитору
    Private ReadOnly reading As New Queue(Of Byte()) ' записи текущего чтения журнала
    Private readingJournal As Boolean
    Private line, reply As FileStream

    Private settingsFile As String

    Sub Main(args() As String)
        settingsFile = args(1)
        ReadSettings()
        Console.OutputEncoding = Text.Encoding.UTF8
        line = New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        reply = New FileStream(args(0), FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        Call New Thread(AddressOf ReadEvents) With {.IsBackground = True}.Start()
        Console.WriteLine("Прибор на линии " & args(0) & ". Событие: код зона кодИсточника номерИсточника уточнение")
        Do
            Dim frame = ReadFrame()
            If frame Is Nothing Then Exit Do
            SyncLock state
                Answer(frame)
            End SyncLock
        Loop
    End Sub

    ' Настройки читаются при запуске и заново при каждом запросе идентификации.
    Private Sub ReadSettings()
        settings = File.ReadAllLines(settingsFile).Where(Function(l) l.Contains("=") AndAlso Not l.StartsWith("#")) _
            .GroupBy(Function(l) l.Split("="c)(0).Trim()) _
            .ToDictionary(Function(g) g.Key, Function(g) g.Select(Function(l) l.Split("="c)(1).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) CByte(x)).ToArray()).ToList())
        uID = Setting("uID")
    End Sub

    Private Function Setting(key As String) As Byte()
        Return settings(key)(0)
    End Function

    Private Function Now() As Long
        Return DateTimeOffset.UtcNow.ToUnixTimeSeconds() + clockOffset
    End Function

    ' События со стандартного входа: в журнал и в очередь монитора.
    Private Sub ReadEvents()
        Do
            Dim text = Console.ReadLine()
            If text Is Nothing Then Return
            Dim n = text.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) CByte(x)).ToList()
            If n.Count < 5 Then Continue Do
            ' в записи: код, зона, номер источника, код источника, уточнение [, маски зон]
            Dim record As New List(Of Byte) From {n(0), n(1), n(3), n(2), n(4)}
            If n(0) = 141 OrElse n(0) = 142 Then record.AddRange(n.Skip(5).Concat(New Byte(3) {}).Take(4))
            SyncLock state
                record.AddRange(BitConverter.GetBytes(CUInt(Now())))
                journal.Add(record.ToArray())
                unsent.Enqueue(record.ToArray())
            End SyncLock
            Console.WriteLine("Событие " & journal.Count & " в журнале.")
        Loop
    End Sub

    ' Кадр ПК: A5, адрес, статус, размер n, n байтов данных, контрольная сумма.
    Private Function ReadFrame() As Byte()
        Do
            Dim b = line.ReadByte()
            If b < 0 Then Return Nothing
            If b <> &HA5 Then Continue Do
            Dim frame As New List(Of Byte) From {CByte(b)}
            For i = 1 To 3
                b = line.ReadByte() : If b < 0 Then Return Nothing
                frame.Add(CByte(b))
            Next
            For i = 0 To frame(3)
                b = line.ReadByte() : If b < 0 Then Return Nothing
                frame.Add(CByte(b))
            Next
            Dim f = frame.ToArray()
            If Crc(f, f.Length - 1) = f(f.Length - 1) Then Return f
        Loop
    End Function

    Private Sub Answer(frame() As Byte)
        Dim size = frame(3)
        If frame(1) = Ident Then
            If size = 2 AndAlso frame(4) = 3 Then
                ReadSettings()
                Send(frame, False, 4, uID, Setting("type"), Setting("subtype"), Setting("zones"), Setting("versions"))
            ElseIf size = 7 AndAlso frame(4) = 14 Then
                If frame.Skip(6).Take(4).SequenceEqual(uID) Then
                    address = frame(5)
                    Send(frame, False, 1, 14, frame(5))
                    Console.WriteLine("Адрес прибора = " & address)
                Else
                    Send(frame, False, 2, 14, frame(5))
                End If
            End If
            Return
        End If
        If frame(1) <> address Then Return
        If size > 0 Then Cipher(frame)
        Dim data = frame.Skip(4).Take(size).ToArray()
        If size = 0 Then
            If readingJournal AndAlso reading.Count > 0 Then
                Send(frame, True, 25, 65, reading.Dequeue())
            ElseIf Not readingJournal AndAlso unsent.Count > 0 Then
                Send(frame, True, 25, 65, unsent.Dequeue())
                Console.WriteLine("Событие передано, осталось " & unsent.Count & ".")
            Else
                readingJournal = False
                Send(frame, True)
            End If
        ElseIf data(0) = 9 Then
            Send(frame, True, 10)
        ElseIf data(0) = 22 Then
            Send(frame, True, 23, 1, 0, BitConverter.GetBytes(CUInt(Now())))
        ElseIf data(0) = 24 Then
            clockOffset = BitConverter.ToUInt32(data, 3) - DateTimeOffset.UtcNow.ToUnixTimeSeconds()
            Send(frame, True, 1, 24)
        ElseIf data(0) = 25 AndAlso data(1) = 64 Then
            Dim count = If(data(2) = 255 AndAlso data(3) = 255, journal.Count, Math.Min(journal.Count, data(2) + data(3) * 256))
            reading.Clear()
            For Each record In journal.Skip(journal.Count - count)
                reading.Enqueue(record)
            Next
            readingJournal = True
            Send(frame, True, 1, 25, 64)
        ElseIf data(0) = 25 AndAlso data(1) = 66 Then
            Dim c = Setting("conf")
            Send(frame, True, 25, 67, c.Take(7), List("detector").Count, List("remote").Count, c.Skip(7))
        ElseIf data(0) = 25 AndAlso data(1) = 68 AndAlso data(2) >= 1 AndAlso data(2) <= List("detector").Count Then
            Send(frame, True, 25, 69, data(2), List("detector")(data(2) - 1))
        ElseIf data(0) = 25 AndAlso data(1) = 70 AndAlso data(2) >= 1 AndAlso data(2) <= List("remote").Count Then
            Send(frame, True, 25, 71, data(2), List("remote")(data(2) - 1))
        ElseIf data(0) = 25 AndAlso data(1) = 72 Then
            address = -1
            readingJournal = False
            Send(frame, False, 1, 72)
            Console.WriteLine("Адрес прибора удалён.")
        End If
    End Sub

    Private Function List(key As String) As List(Of Byte())
        Return If(settings.ContainsKey(key), settings(key), New List(Of Byte()))
    End Function

    ' Ответ: 5A, адрес, статус (младшие биты - как в запросе, 40h - шифруется), размер, данные, контрольная сумма.
    Private Sub Send(request() As Byte, ciphered As Boolean, ParamArray parts() As Object)
        Dim frame As New List(Of Byte) From {&H5A, request(1), CByte((request(2) And 15) Or If(ciphered, &H40, 0)), 0}
        For Each part In parts
            If TypeOf part Is IEnumerable(Of Byte) Then frame.AddRange(DirectCast(part, IEnumerable(Of Byte))) Else frame.Add(CByte(part))
        Next
        frame(3) = CByte(frame.Count - 4)
        frame.Add(0)
        Dim f = frame.ToArray()
        If ciphered AndAlso f(3) > 0 Then Cipher(f)
        f(f.Length - 1) = Crc(f, f.Length - 1)
        reply.Write(f, 0, f.Length)
        reply.Flush()
    End Sub

    ' Шифр протокола: XOR данных с линейным конгруэнтным генератором от uID и младших битов статуса.
    Private Sub Cipher(frame() As Byte)
        Dim k As Decimal = uID(0) + uID(1) * 256D + uID(2) * 65536D + uID(3) * 16777216D
        k = k * 16 + (frame(2) And 15)
        For i = 4 To frame(3) + 3
            k = (k * 1103515245D + 12345D) Mod 18446744073709551616D
            k = Decimal.Remainder(k, 256)
            frame(i) = frame(i) Xor CByte(k)
        Next
    End Sub

    Private Function Crc(frame() As Byte, length As Integer) As Byte
        Dim c As Integer = 0
        For i = 0 To length - 1
            Dim b As Integer = frame(i)
            For bit = 0 To 7
                If ((b Xor c) And 1) <> 0 Then c = ((c >> 1) Xor 12) Or &H80 Else c = c >> 1
                b >>= 1
            Next
        Next
        Return CByte(c)
    End Function

End Module
