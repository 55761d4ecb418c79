''' <summary>Правила расшифровки событий и устройств, которые читают таблицы программы.</summary>
Public Class DecodingTests

    ''' <summary>
    ''' Ui.Start runs before each check, since Decode and the clock check call into Ui.Main.
    ''' </summary>
    Public Sub New()
        Ui.Start()
    End Sub

    ''' <summary>
    ''' Finds a non-public instance method of Main by name and argument count, takes the first
    ''' match, and invokes it on Ui.Main through Ui.Get, returning its result as a string.
    ''' </summary>
    Private Shared Function Decode(name As String, ParamArray args() As Object) As String
        Dim method = GetType(Main).GetMethods(BindingFlags.NonPublic Or BindingFlags.Instance).
            First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Return Ui.Get(Function() CStr(method.Invoke(Ui.Main, args)))
    End Function

    Private Shared Function Journal(code As Integer, zone As Integer, source As Integer, number As Integer, specific As Integer,
                                    Optional masks As Integer() = Nothing) As String
        ' Missing zone masks default to four zeros, and the event time is fixed, so only the
        ' decoded texts vary between checks.
        masks = If(masks, {0, 0, 0, 0})
        Return Decode("DecryptEventLog_UTC", code, zone, source, number, specific, New Date(2026, 1, 2, 3, 4, 5), masks(0), masks(1), masks(2), masks(3))
    End Function

    <Fact>
    Public Sub EventShowsNameZoneAndSource()
        Assert.Contains(vbTab & "Тревога 2  Извещатель 1 ", Journal(5, 2, 10, 1, 0))
        Assert.Contains("Пожар оповещения  Оповещатель 3 ", Journal(6, 17, 11, 3, 0))
        Assert.Contains("Неисправность зоны 4  Устройства  ", Journal(3, 4, 252, 9, 0))
        ' Source code 200 has no name, so the raw source code and number are printed after the
        ' marker.
        Assert.Contains(" <Неизв. назв.ист.> = 200 5 ", Journal(5, 1, 200, 5, 0))
    End Sub

    <Fact>
    Public Sub NameOnlyEventsShowNoZoneOrSource()
        Dim text = Journal(22, 4, 10, 1, 3)
        Assert.Contains(vbTab & "Запуск прибора" & vbTab, text)
        Assert.DoesNotContain("Извещатель", text)
    End Sub

    <Fact>
    Public Sub SpecificSelectsTheRowAndItsTexts()
        Assert.Contains("Взятие на охрану 2  Брелок 1 ", Journal(1, 2, 13, 1, 0))
        Assert.Contains("Взятие на охрану зоны 2  Брелок 1 с пульта", Journal(1, 2, 13, 1, 1))
        Assert.Contains("Авария прибора, зона 5 (прибор)", Journal(4, 5, 252, 0, 6))
        Assert.Contains("Авария зоны 5  Извещатель 2 ", Journal(230, 5, 10, 2, 0))
        Assert.Contains("Пожар 3", Journal(6, 3, 10, 1, 9))
    End Sub

    <Fact>
    Public Sub GroupEventListsItsZones()
        ' Mask bytes list zones bit by bit: 5 sets bits 0 and 2 of zones 1-8, giving 1 and 3; 129
        ' sets bits 0 and 7 of zones 9-16, giving 9 and 16.
        Assert.Contains("Групповое взятие на охрану зон: 1, 3, 9, 16, ", Journal(141, 0, 252, 0, 0, {5, 129, 0, 0}))
    End Sub

    <Fact>
    Public Sub UnknownEventShowsItsCodesAndTheBuffer()
        Dim text = Journal(99, 1, 10, 2, 7)
        Assert.Contains("Нет расшифровки (неизвестное) событие! Код события = 99. Источник (устройство) = 10 . Уточнение = 7", text)
        Assert.Contains(" Содержимое буфера ", text)
    End Sub

    <Fact>
    Public Sub DetectorLineShowsZoneOrAlertZone()
        Assert.EndsWith(vbTab & " Извещатель 1 Номер зоны: 3 " & vbCr, Decode("convPacketDataIzvOPovBtnToStr", 1, 10, 3))
        Assert.EndsWith(vbTab & " Оповещатель 2 Зона оповещения " & vbCr, Decode("convPacketDataIzvOPovBtnToStr", 2, 11, 17))
        Assert.Equal("Нет расшифровки (неизвестное) устройства. Код устройства = 99. Номер устройства = 1. Номер зоны = 3." & vbCr, Decode("convPacketDataIzvOPovBtnToStr", 1, 99, 3))
        ' Source code 255 yields an empty string rather than the unknown-device text.
        Assert.Equal("", Decode("convPacketDataIzvOPovBtnToStr", 1, 255, 3))
    End Sub

    <Fact>
    Public Sub RemoteLineShowsZonesAndKeyId()
        Assert.EndsWith(" Брелок 1 Номера зон: 1, 3, 9, " & vbCr, Decode("convPacketDataBrlOrKeyTMToStr", 1, 13, 5, 1, 1, 2, 3, 4, 5, 6))
        ' Masks 3 and 0 give zones 1 and 2; the six key bytes 10..60 are printed last to first in
        ' hex without padding, so 10 shows as A.
        Assert.EndsWith(" Ключ ТМ 2 Номера зон: 1, 2,  ID ключа: 3C 32 28 1E 14 A" & vbCr, Decode("convPacketDataBrlOrKeyTMToStr", 2, 14, 3, 0, 10, 20, 30, 40, 50, 60))
    End Sub

    <Fact>
    Public Sub UnixSecondsBecomeDateInAnyCulture()
        Dim culture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            ' 86405 seconds is one day (86400) plus 5 seconds after the epoch; the en-US culture
            ' checks that the conversion does not depend on the current culture's date format.
            Assert.Equal(New Date(1970, 1, 2, 0, 0, 5), Ui.Main.convertUnixToEasyDate(86405))
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

End Class
