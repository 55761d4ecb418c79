Imports System.IO.Ports      ' класс для работы с COM портом
Imports System.ComponentModel
Imports System.Text.Encoding
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Assigning a new object to a WithEvents field detaches the Handles-clause handlers from the
    ''' old object and attaches them to the new one.
    ''' </summary>
    Friend WithEvents tbCtrlSelectParam As System.Windows.Forms.TabControl
    Friend WithEvents tpConfSys As System.Windows.Forms.TabPage
    ''' <summary>
    ''' SerialPort raises DataReceived and its other events on a secondary thread. A handler that
    ''' reaches the form's controls must marshal back to the UI thread, for example with Invoke.
    ''' </summary>
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents bntOpenCOMPort As System.Windows.Forms.Button
    Friend WithEvents lbNumComPort As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread. Its handler may touch controls directly, but
    ''' the form is frozen for as long as the handler runs.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents winConfSyst As System.Windows.Forms.RichTextBox
    Friend WithEvents getConfSys As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSaveInFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSetComPort As System.Windows.Forms.ToolStripButton
    Friend WithEvents tpTime As System.Windows.Forms.TabPage
    Friend WithEvents getCurrTimeDevice As System.Windows.Forms.Button
    Friend WithEvents setTimeDevice As System.Windows.Forms.Button
    Friend WithEvents lbTimeDevice As System.Windows.Forms.Label
    Friend WithEvents tsbAbout As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents newDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lbTimeDevice_Now As System.Windows.Forms.Label
    Friend WithEvents setTimeDevice_Now As System.Windows.Forms.Button
    Friend WithEvents SetNumComPort As System.Windows.Forms.Label
    Friend WithEvents tpMonitor As System.Windows.Forms.TabPage
    Friend WithEvents winMonitor As System.Windows.Forms.RichTextBox
    Friend WithEvents clearWinMonitor As System.Windows.Forms.Button
    Friend WithEvents btnSaveMonitor As System.Windows.Forms.Button
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chbRefreshTime As System.Windows.Forms.CheckBox
    Friend WithEvents stopComand As System.Windows.Forms.Button
    Friend WithEvents numUpSetAddrDevice2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents setAddrDevice As System.Windows.Forms.Button
    Friend WithEvents delAddrDevice As System.Windows.Forms.Button
    Friend WithEvents tsbSetAddrDev As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbHelpMy As System.Windows.Forms.ToolStripButton
    Friend WithEvents numUpSetAddrDevice As System.Windows.Forms.Label
    Friend WithEvents tpJrnEvnt As System.Windows.Forms.TabPage
    Friend WithEvents lbNumEvent2 As System.Windows.Forms.Label
    Friend WithEvents btnSaveJournEvent As System.Windows.Forms.Button
    Friend WithEvents setNumEvent As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbNumEvent As System.Windows.Forms.Label
    Friend WithEvents chbJrnEventAll As System.Windows.Forms.CheckBox
    Friend WithEvents getJournEvent As System.Windows.Forms.Button
    Friend WithEvents winJournEvent As System.Windows.Forms.RichTextBox
    Friend WithEvents id_device As System.Windows.Forms.Label

    ''' <summary>
    ''' Type values 3, 4 and 10 to 48 are not named here, so a device type with one of those values
    ''' matches none of these constants.
    ''' </summary>
    Const typeDevIsReserv As Integer = 0       ' зарезервировано
    Const typeDevMainPanel As Integer = 1       ' Тип устройства: UDP
    Const typeDevAddPanel As Integer = 2       ' Тип устройства: DDP
    Const typeModemWireVettaMP_POO As Integer = 5       ' Тип устройства: Modem Wire Vetta MP ПОО
    Const typeModemWireVettaMP_RTR As Integer = 6       ' Тип устройства: Modem Wire Vetta MP РТР
    Const typeModemWireVettaMR_POO As Integer = 7       ' Тип устройства: Modem Wire Vetta MR ПОО
    Const typeModemWireVettaMR_RTR As Integer = 8       ' Тип устройства: Modem Wire Vetta MR РТР
    Const typeDevBlockRele As Integer = 9       ' Тип устройства: PPKOP-BR-2.ARP
    Const typeDevVectorWithLoops As Integer = 49       ' Тип устройства: ВЕКТОР С ПЕТЛЯМИ
    Const typeDevVector115_Or_116 As Integer = 50       ' Тип устройства: ВЕКТОР-115 или ВЕКТОР-116
    Const typeDevVectorNotification As Integer = 51       ' Тип устройства: ВЕКТОР-ОПОВЕЩЕНИЕ
    Const typeDevBShSO As Integer = 52       ' Тип устройства: БЩСО (Векторные БШСО)
    ''' <summary>
    ''' The 115 range (1–9) and the 116 range (10–19) touch without overlapping, so for
    ''' typeDevVector115_Or_116 (50) the subtype alone tells the two apart. A subtype of 0 or above
    ''' 19 falls in neither range.
    ''' </summary>
    Const subTypeVector115Min As Integer = 1       ' минимальный субтип устройства: ВЕКТОР-115
    Const subTypeVector115Max As Integer = 9       ' максимальный субтип устройства: ВЕКТОР-115
    Const subTypeVector116Min As Integer = 10      ' минимальный субтип устройства: ВЕКТОР-116
    Const subTypeVector116Max As Integer = 19      ' максимальный субтип устройства: ВЕКТОР-116
    Const pingenSendEmptyPacket As Integer = 1
    Const isCrypt As Integer = 1       ' 1-Шифруется
    Dim errorLinkComNotOutMsg As Boolean       ' глобальный : на сообщение о зависании ком-порта, одно сообщение выхдит
    Const PARAM_ID_TIME As Integer = 1       'счётчик импульсов в секунду
    Dim typeOutJM As Integer       'тип выводного jurnal'a
    Const PARAM_VALUE1 As Integer = 1       ' значение счётчика импульсов по 1 зоне, имп/с
    Const PARAM_VALUE2 As Integer = 2       ' значение счётчика импульсов по 2 зоне, имп/с
    Const myTypeMaster As Integer = 7       ' код master'a, т.е. моего кода
    ''' <summary>
    ''' As a Byte, the active address holds 0 to 255. Assigning a larger Integer to it throws
    ''' OverflowException.
    ''' </summary>
    Dim aDDR As Byte       ' адрес активный устройства
    Dim uID_(3) As Byte
    Dim typeDevice As Integer       ' тип устройсва
    Dim subTypeDevice As Integer       ' под тип устройсва
    Dim countZoneDevice As Integer       ' количество зон (шлейфов) устройства
    Dim revSoftwareDevice As Integer       ' ревизия программного обеспечения
    Dim verSoftwareDevice As Integer       ' версия программного обеспечения
    Dim revHardwareDevice As Integer       ' ревизия аппаратного обеспечения
    Dim verHardwareDevice As Integer       ' версия аппаратного обеспечения
    Dim uID_Save(3) As Byte
    Dim exitTimer2 As Boolean       ' Выход для таймера 2
    Dim flagBlockComPort As Boolean       ' Для сброса смещения регистров обмена
    Dim lengthCommand As Integer       ' 100
    Dim flagNoBlockEmptyComand As Boolean       ' Для сброса смещения в регистрах обмена
    Dim simaphorForEmptyDataPacket As Boolean       ' Сигнализатор приема пакета по пустым запросам
    Dim countCalcStrGlob As Integer
    Dim nDET_ As Integer       'количество детекторов в системе, 0, если сами не отправляем "количество детекторов в системе"
    Dim nREM_ As Integer       'количество удаленных в системе, 0, если сами не отправляем "количество удаленных в системе"
    Dim nDETMax As Integer       'количество детекторов в системе max
    Dim nREMMax As Integer       'количество удаленных в системе max
    Dim isLostTransfer As Boolean       'признак неудачного обмена
    Dim countIsLostTransfer As Integer       'счётчик неудачного обмена
    ''' <summary>
    ''' Device numbers run from 1 to 39 inclusive. An array indexed directly by device number needs
    ''' an upper bound of 39, and index 0 stays unused.
    ''' </summary>
    Const numFirstDevice As Integer = 1       ' 1-номер первого устройства в системе
    Const maxDevInSystem As Integer = 39       ' 39- максимальное количество устройств в системе
    Dim fieldStatusNumb(maxDevInSystem) As Integer       ' номер поля статуса для заполнения
    Dim countTestTransf(maxDevInSystem) As Integer       ' счетчик тестового обмена для заполнения
    Const Nfr_rep As Integer = 10       ' 10-количество статусов запросов
    Dim countTickPC As Integer       ' счётчик перерисовки ПК-компа
    Dim countTickPCforTime As Integer       ' счётчик времени перерисовки ПК-компа
    Dim countTickPC_NoTrans As Integer       ' счётчик времени для перерисовки ПК-компа 2-тайминг
    Const numTickForReset As Integer = 20       ' 20-количество тиков для сброса системы
    ''' <summary>
    ''' Frame layout by byte: header at 0, address at 1, status at 2, size at 3, DATA from 4.
    ''' indxFieldNumDev (5) and indxCodeDev (6) are the second and third DATA bytes, that is
    ''' indxData + 1 and indxData + 2.
    ''' </summary>
    Const indxHeadr As Integer = 0       ' 0-индекс в поле/массиве, где записывается заголовок
    Const indxAdr As Integer = 1       ' 1-индекс в поле/массиве, где записывается адрес
    Const indxStatus As Integer = 2       ' 2-индекс в поле/массиве, где записывается статус
    Const indxSize As Integer = 3       ' 3-индекс в поле/массиве, где записывается размер
    Const indxData As Integer = 4       ' 4-индекс в поле/массиве, где записывается начало DATA
    Const indxCodeDev As Integer = 6       ' Индекс, чтобы отличить устройство
    Const indxFieldNumDev As Integer = 5       ' Индекс Номера поля DATA
    Const notDATA As Integer = 255       ' 255-количество DATA

    ''' <summary>
    ''' The receive states follow the order in which the parts of a frame arrive: the header, then
    ''' address, status and size together, then DATA. 0 means no frame is in progress.
    ''' </summary>
    Const noReceive As Integer = 0       ' 0-нет получаемого сигнала
    Const receiveHeader As Integer = 1       ' 1-получаемый сигнал=заголовок
    Const receiveAddrStarusSize As Integer = 2       ' 2-получаемый сигнал=адрес + статус + размер
    Const receiveDATA As Integer = 3       ' 3-получаемый сигнал=данные 4 символа
    ''' <summary>
    ''' 165 is &amp;HA5 and 90 is &amp;H5A, the bitwise inverse of each other (165 Xor 255 = 90).
    ''' The two direction markers differ in every bit.
    ''' </summary>
    Const directFrame As Integer = 165       ' 165-прямая посылка
    Const backFrame As Integer = 90       ' 90-обратный перевод
    Const lengthHade As Integer = 3       ' 3-длина заголовка
    Dim numByteRecInDATA As Integer
    Dim isBadCRC As Boolean
    Dim oldN As Integer       ' старое значение не изменилось

    Const maxTimeJrnEvn As Integer = 200       ' максимальное время ожидания прорисовки окон
    Const maxTimeConfSys As Integer = 200       ' максимальное время ожидания прорисовки окон
    Const maxTimeForGetTime As Integer = 200       ' максимальное время ожидания прорисовки окон
    Const maxTimeGetVers As Integer = 100       ' максимальное количество итераций для запроса версий ПО


#Region "Команды из файла *.txt"

    Dim countStrInWinJrnEvn As Integer
    Dim countStrInWinJrnEvnMon As Integer       '07122017

    Public newValueComPort As Integer       ' =1 :Новая скорость обмена, т.е. ком-порт
    Public numNewAddrDevice As Byte

    Public isPressApplyNewComPort As Boolean       ' нажата кнопка: подтвердить: новая скорость обмена== новый ком-порт
    Public isPressApplyNewAddrDev As Boolean       ' нажата кнопка: подтвердить: новый адрес устройства

    Public Const cmd_REGISTR_SET_ As Integer = &H13      ' Запись в регистры  (19)
    ''' <summary>
    ''' Each response code is its request code plus one: 3→4, 9→10, 22→23, and below 64→65, 66→67,
    ''' 68→69, 70→71. Keep that pairing when adding a command.
    ''' </summary>
    Public Const cmd_PARAM_GET_ As Integer = &H16       ' Запрос параметров   (22)
    Public Const cmd_PARAM_RESP_ As Integer = &H17       ' Ответ, передача данных о параметрах   ( 23)
    Public Const cmd_PARAM_SET_ As Integer = &H18       ' Передача параметров    (24)
    Public Const CMD_FSTATUS_GET As Integer = &H9       ' Запрос статусного файла  (9)
    Public Const CMD_FSTATUS_RESP As Integer = &HA       ' Ответ, передача статусного файла (10)
    Public Const cmd_ERROR As Integer = 2
    Public Const cmd_OK As Integer = 1

    Public Const cmd_IDENT_RESP As Integer = 4
    Public Const cmd_IDENT_GET As Integer = 3
    ' команды для устройства (4.24)
    Public Const cmd_ADDR_SET As Integer = &HE       ' Установка адреса   (14)
    Public Const cmd_JOURN_GET As Integer = &H40       ' Запрос журнала событий   (64)
    Public Const cmd_JOURN_RESP As Integer = &H41       ' Ответ,передача записи журнала   (65)
    Public Const cmd_CNF_DEV_GET As Integer = &H42       ' Запрос полной конфигурации системы   (66)
    Public Const cmd_CNF_DEV_RESP As Integer = &H43       ' Ответ,передача полной конфигурации системы   (67)
    Public Const cmd_CNF_DET_GET As Integer = &H44       ' Запрос состояния подключенного охранного шлейфа   (68)
    Public Const cmd_CNF_DET_RESP As Integer = &H45       ' Ответ, Передача состояния подключенного шлейфа   (69)
    Public Const cmd_CNF_REM_GET As Integer = &H46       ' Запрос состояния удаленного устройства   (70)
    Public Const cmd_CNF_REM_RESP As Integer = &H47       ' Ответ, Передача состояния удаленного устройства   (71)
    Public Const CMD_ADR_DEL As Integer = &H48       ' Удаление зарегестриерованного адреса   (72)
    Public Const cmd_116 As Integer = &H19       ' новая команда для 116 оборудования   (25)
    ''' <summary>
    ''' The range 64 to 74 holds the device commands from cmd_JOURN_GET (64) through CMD_ADR_DEL
    ''' (72). cmd_ADDR_SET (14), cmd_116 (25) and the register, parameter and status codes lie
    ''' outside it.
    ''' </summary>
    Const minCodeCommnd As Integer = &H40       ' 64-минимальный код команд
    Const maxCodeCommnd As Integer = &H4A       ' 74-Максимальный код команд

    ''' <summary>
    ''' The tab codes are consecutive from 0 to 3, one per tab page.
    ''' </summary>
    Public Const tabePageInpJou As Short = 0       ' код указывает, что мы находимся на вкладке: входной журнал
    Public Const tabePageConfDev As Short = 1       ' код указывает, что мы находимся на вкладке: конфигурация устройства
    Public Const tabePageTimeDate As Short = 2       ' код указывает, что мы находимся на вкладке: Время/дата
    Public Const tabePageMonitor As Short = 3       ' код указывает, что мы находимся на вкладке: Мониторинг
    ''' <summary>
    ''' cmdMonitorEvent is a command code, not a tab code, even though it shares the Short type and
    ''' follows the tab codes. Its value 4 is also the value of cmd_IDENT_RESP and Msg_Sh_INVALID.
    ''' </summary>
    Public Const cmdMonitorEvent As Short = &H4       ' код указывает, что передаём команду мониторинга Event

#End Region

    Dim nmbCom As Integer
    Dim inpStat As Integer       ' входной статус для проверки результатов

    Dim is_6A As Boolean       ' признак 0x6A
    Dim datTyp As Integer
    Dim datLength As Integer
    Dim Lin As String
    Dim Lin_ As String       ' временная 
    Dim fieldAddr As Integer
    Dim fieldStatus As Integer
    Dim fieldCRC As Integer
    Dim N As Integer       ' Глобальная переменная количества DATA, если -1, то не получали
    Dim j As Integer
    Dim fInp As Boolean       ' =1-Входной журнал считывается 113-ВX+22

    ''' <summary>
    ''' These arrays hold a whole frame, 0 to 100, as ReDim buf_in(100) makes it.
    ''' </summary>
    Dim buf_in(100) As Byte       ' входной буфер
    ''' <summary>
    ''' Being a Byte, this index reaches only positions 0 to 255 of buf_in. Incrementing it past 255
    ''' raises OverflowException under Visual Basic's default overflow checking rather than wrapping
    ''' to 0.
    ''' </summary>
    Dim pointerBuf_in As Byte       ' указатель на заполненный входной буфер
    Dim buf_in_Copy(100) As Object       ' для копирования входного буфера
    Dim buf_in_Copy2(100) As Byte       ' для копирования входного буфера
    Dim buf_out() As Byte       '  выходной буфер

    Dim conStr As String       ' Текст для вывода в консольный терминал
    ' временные константы 
    Const lenFieldData As Integer = 37       ' 37-длина поля DATA

    ' Константы 
    Const indexBeginCodEvnInString As Integer = 4       ' индекс начадла цифр "номер события" по поиску "соб_"
    ''' <summary>
    ''' Each digit offset is 7 past the previous one: a 4-character marker, then three digits and
    ''' one separator. In "соб_001 зон_002 ист_003" the digits start at 4, 11 and 18. Changing a
    ''' marker's length or the digit width shifts every later offset.
    ''' </summary>
    Const indexBeginCodZonInString As Integer = 11       ' индекс начадла цифр "номер зоны" по поиску "зон_"

    Const indexBeginCodSourceInString As Integer = 18       ' индекс начадла цифр "номер источника" по поиску "ист_"

    Const eventSubStr As String = "соб_"       ' суб. строка для последующего поиска
    Const zonaSubStr As String = "зон_"       ' суб. строка для последующего поиска
    Const sourceSubStr As String = "ист_"       ' суб. строка для последующего поиска
    Const numberSubStr As String = "№"       ' суб. строка для последующего поиска
    Dim deltaStrScr As Integer
    ' Константы 
    ' подготовка таблицы наименований для входного журнала
    Dim nameParamSHead() As String       ' части  наименования входной знак ">"  {":Статус", ":Тип", ":Адрес", ":Размер", ":№поля", ": ", ": "}

    Dim transcriptOfEvent() As String       ' стока расшифровки кода события
    Dim transcriptOfZone() As String       ' стока расшифровки кода зоны
    Dim tableEventSource(,) As String = {
        {"252", "", "Устройства"},
        {"254", "", "Неназначенные устройства"},
        {"0", "", "зарезервировано"},
        {"1", "", "UDP"},
        {"2", "", "DDP"},
        {"5", "", "Modem Wire Vetta MP ПОО"},
        {"6", "", "Modem Wire Vetta MP РТР"},
        {"7", "", "Modem Wire Vetta MR ПОО"},
        {"8", "", "Modem Wire Vetta MR РТР"},
        {"9", "", "PPKOP-BR-2.ARP"},
        {"49", "", "ВЕКТОР С ПЕТЛЯМИ"},
        {"50", "", "ВЕКТОР-115 или ВЕКТОР-116"},
        {"51", "", "ВЕКТОР-ОПОВЕЩЕНИЕ"},
        {"52", "", "БЩСО (Векторные БШСО)"},
        {"10", "", "Извещатель"},
        {"11", "", "Оповещатель"},
        {"12", "", "Кнопка"},
        {"13", "", "Брелок"},
        {"14", "", "Ключ ТМ"},
        {"15", "", "зарезервировано"},
        {"16", "", "зарезервировано"},
        {"17", "", "зарезервировано"},
        {"18", "", "зарезервировано"},
        {"19", "", "зарезервировано"},
        {"20", "", "зарезервировано"},
        {"21", "", "зарезервировано"},
        {"22", "", "зарезервировано"},
        {"23", "", "зарезервировано"},
        {"24", "", "зарезервировано"},
        {"25", "", "зарезервировано"},
        {"26", "", "зарезервировано"},
        {"27", "", "зарезервировано"},
        {"28", "", "зарезервировано"},
        {"29", "", "зарезервировано"},
        {"30", "", "зарезервировано"},
        {"31", "", "зарезервировано"},
        {"32", "", "зарезервировано"},
        {"33", "", "зарезервировано"},
        {"34", "", "зарезервировано"},
        {"35", "", "зарезервировано"},
        {"36", "", "зарезервировано"},
        {"37", "", "зарезервировано"},
        {"38", "", "зарезервировано"},
        {"39", "", "зарезервировано"},
        {"40", "", "зарезервировано"},
        {"41", "", "зарезервировано"},
        {"42", "", "зарезервировано"}}       ' таблица наименований источников: код, -, наименование
    ''' <summary>
    ''' Two distinct source codes both stand for the device itself, so a test for a device-sourced
    ''' event has to accept both 252 and 254.
    ''' </summary>
    Const codeSource252IsDevice As Integer = &HFC       ' 252-код источника события - устройство
    Const codeSource254IsDevice As Integer = &HFE       ' 254-код источника события - устройство

    ' изменения кодов от контроллер ПК-компта
    Const Msg_Sh_ON As Integer = &H1
    Const Msg_START As Integer = &H16
    Const Msg_Program_Is As Integer = &H14
    Const Msg_INVALID As Integer = &H1A       ' 26
    Const Msg_NORM_RE As Integer = &H1B       ' 27
    Const Msg_Sh_OFF As Integer = &H2
    Const Msg_Sh_Group_ON As Integer = &H8D       ' 141 
    Const Msg_Sh_Group_OFF As Integer = &H8E       ' 142 
    Const Msg_Sh_ATTENTION As Integer = &H5       ' 5 //Тревога 2
    Const Msg_Sh_FIRE As Integer = &H6       ' 6 //Пожар 1
    Const Msg_Sh_ALERT As Integer = &H7       ' 7 //Неисправность 3
    Const Msg_Sh_ALERT_RESET As Integer = &H8       ' 8 //Неисправность сброс
    Const Msg_Sh_ALARM As Integer = &H3       ' 3 //Неисправность
    Const Msg_Sh_INVALID As Integer = &H4       ' 4 //авария 5
    Const Msg_Sh_NORM As Integer = &HE5       ' 229 //норма
    Const Msg_Sh_INVALID_F As Integer = &HE6       ' 230 //Авария 250
    Const Msg_Sh_NORM_F As Integer = &HE7       ' 231 //Норма 251
    Const Msg_Sh_BREAK As Integer = &HC       ' line shorting 12

    Const allNumEvent As Integer = &H4E       ' 78-всего событий иходных
    Dim countEventInTable As Integer       ' всего событий иходных

    Dim tableClarificEventCode(,) As String = {
        {"1", "Взятие на охрану", "0", "", ""},
        {"1", "Взятие на охрану с пульта", "1", "Взятие на охрану зоны", "с пульта"},
        {"2", "Снятие с охраны", "0", "", ""},
        {"2", "Снятие с охраны с пульта", "1", "Снятие с охраны зоны", "с пульта"},
        {"3", "Неисправность", "0", "Неисправность зоны", ""},
        {"4", "Авария", "0", "Авария зоны", ""},
        {"4", "Авария прибора", "6", "Авария прибора, зона", "(прибор)"},
        {"5", "Тревога", "0", "", ""},
        {"6", "Пожар", "0", "", ""},
        {"7", "Неисправность", "0", "", ""},
        {"8", "Неисправность сброшена", "0", "", ""},
        {"12", "Короткое замыкание линии", "0", "", ""},
        {"20", "Программирование прибора", "0", "", ""},
        {"22", "Запуск прибора", "0", "", ""},
        {"26", "Авария питания", "0", "", ""},
        {"26", "Пониженное питание. Прибор выключен", "1", "", ""},
        {"27", "Восстановление питания", "0", "", ""},
        {"141", "Групповое взятие на охрану зон", "0", "", ""},
        {"142", "Групповое снятие с охраны зон", "0", "", ""},
        {"229", "Норма", "0", "Норма зоны", ""},
        {"230", "Авария", "0", "Авария зоны", ""},
        {"230", "Авария прибора", "6", "Авария прибора, зона", "(прибор)"},
        {"231", "Норма", "0", "Норма зоны", ""}}       ' таблица наименований событий: код, наименование, уточнение, текст до зоны, текст после источника

    Public Declare Function GetTickCount Lib "kernel32" () As UInteger
End Class
