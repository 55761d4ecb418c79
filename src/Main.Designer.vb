Partial Class Main
    Inherits System.Windows.Forms.Form

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form .  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.tbCtrlSelectParam = New System.Windows.Forms.TabControl()
        Me.tpJrnEvnt = New System.Windows.Forms.TabPage()
        Me.lbNumEvent2 = New System.Windows.Forms.Label()
        Me.btnSaveJournEvent = New System.Windows.Forms.Button()
        Me.setNumEvent = New System.Windows.Forms.NumericUpDown()
        Me.lbNumEvent = New System.Windows.Forms.Label()
        Me.chbJrnEventAll = New System.Windows.Forms.CheckBox()
        Me.getJournEvent = New System.Windows.Forms.Button()
        Me.winJournEvent = New System.Windows.Forms.RichTextBox()
        Me.tpConfSys = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.getConfSys = New System.Windows.Forms.Button()
        Me.winConfSyst = New System.Windows.Forms.RichTextBox()
        Me.tpTime = New System.Windows.Forms.TabPage()
        Me.chbRefreshTime = New System.Windows.Forms.CheckBox()
        Me.lbTimeDevice_Now = New System.Windows.Forms.Label()
        Me.setTimeDevice_Now = New System.Windows.Forms.Button()
        Me.newDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.lbTimeDevice = New System.Windows.Forms.Label()
        Me.setTimeDevice = New System.Windows.Forms.Button()
        Me.getCurrTimeDevice = New System.Windows.Forms.Button()
        Me.tpMonitor = New System.Windows.Forms.TabPage()
        Me.winMonitor = New System.Windows.Forms.RichTextBox()
        Me.btnSaveMonitor = New System.Windows.Forms.Button()
        Me.clearWinMonitor = New System.Windows.Forms.Button()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.bntOpenCOMPort = New System.Windows.Forms.Button()
        Me.lbNumComPort = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbExit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSetComPort = New System.Windows.Forms.ToolStripButton()
        Me.tsbSetAddrDev = New System.Windows.Forms.ToolStripButton()
        Me.tsbSaveInFile = New System.Windows.Forms.ToolStripButton()
        Me.tsbHelpMy = New System.Windows.Forms.ToolStripButton()
        Me.tsbAbout = New System.Windows.Forms.ToolStripButton()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SetNumComPort = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.stopComand = New System.Windows.Forms.Button()
        Me.numUpSetAddrDevice2 = New System.Windows.Forms.NumericUpDown()
        Me.lbSetAddrDevice = New System.Windows.Forms.Label()
        Me.setAddrDevice = New System.Windows.Forms.Button()
        Me.delAddrDevice = New System.Windows.Forms.Button()
        Me.numUpSetAddrDevice = New System.Windows.Forms.Label()
        Me.id_device = New System.Windows.Forms.Label()
        Me.tbCtrlSelectParam.SuspendLayout()
        Me.tpJrnEvnt.SuspendLayout()
        CType(Me.setNumEvent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpConfSys.SuspendLayout()
        Me.tpTime.SuspendLayout()
        Me.tpMonitor.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.numUpSetAddrDevice2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbCtrlSelectParam
        '
        Me.tbCtrlSelectParam.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbCtrlSelectParam.Controls.Add(Me.tpJrnEvnt)
        Me.tbCtrlSelectParam.Controls.Add(Me.tpConfSys)
        Me.tbCtrlSelectParam.Controls.Add(Me.tpTime)
        Me.tbCtrlSelectParam.Controls.Add(Me.tpMonitor)
        Me.tbCtrlSelectParam.Location = New System.Drawing.Point(24, 35)
        Me.tbCtrlSelectParam.Name = "tbCtrlSelectParam"
        Me.tbCtrlSelectParam.SelectedIndex = 0
        Me.tbCtrlSelectParam.Size = New System.Drawing.Size(1109, 543)
        Me.tbCtrlSelectParam.TabIndex = 1
        '
        'tpJrnEvnt
        '
        Me.tpJrnEvnt.AutoScroll = True
        Me.tpJrnEvnt.Controls.Add(Me.lbNumEvent2)
        Me.tpJrnEvnt.Controls.Add(Me.btnSaveJournEvent)
        Me.tpJrnEvnt.Controls.Add(Me.setNumEvent)
        Me.tpJrnEvnt.Controls.Add(Me.lbNumEvent)
        Me.tpJrnEvnt.Controls.Add(Me.chbJrnEventAll)
        Me.tpJrnEvnt.Controls.Add(Me.getJournEvent)
        Me.tpJrnEvnt.Controls.Add(Me.winJournEvent)
        Me.tpJrnEvnt.Location = New System.Drawing.Point(4, 22)
        Me.tpJrnEvnt.Name = "tpJrnEvnt"
        Me.tpJrnEvnt.Padding = New System.Windows.Forms.Padding(3)
        Me.tpJrnEvnt.Size = New System.Drawing.Size(1101, 517)
        Me.tpJrnEvnt.TabIndex = 0
        Me.tpJrnEvnt.Text = "Журнал событий"
        Me.tpJrnEvnt.UseVisualStyleBackColor = True
        '
        'lbNumEvent2
        '
        Me.lbNumEvent2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbNumEvent2.AutoSize = True
        Me.lbNumEvent2.Location = New System.Drawing.Point(985, 115)
        Me.lbNumEvent2.Name = "lbNumEvent2"
        Me.lbNumEvent2.Size = New System.Drawing.Size(106, 13)
        Me.lbNumEvent2.TabIndex = 8
        Me.lbNumEvent2.Text = "последних событий"
        '
        'btnSaveJournEvent
        '
        Me.btnSaveJournEvent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveJournEvent.Enabled = False
        Me.btnSaveJournEvent.Location = New System.Drawing.Point(988, 253)
        Me.btnSaveJournEvent.Name = "btnSaveJournEvent"
        Me.btnSaveJournEvent.Size = New System.Drawing.Size(97, 38)
        Me.btnSaveJournEvent.TabIndex = 7
        Me.btnSaveJournEvent.Text = "Сохранить в файл"
        Me.btnSaveJournEvent.UseVisualStyleBackColor = True
        '
        'setNumEvent
        '
        Me.setNumEvent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.setNumEvent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.setNumEvent.Enabled = False
        Me.setNumEvent.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.setNumEvent.Location = New System.Drawing.Point(984, 68)
        Me.setNumEvent.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.setNumEvent.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.setNumEvent.MinimumSize = New System.Drawing.Size(97, 0)
        Me.setNumEvent.Name = "setNumEvent"
        Me.setNumEvent.Size = New System.Drawing.Size(97, 29)
        Me.setNumEvent.TabIndex = 6
        Me.setNumEvent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.setNumEvent.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbNumEvent
        '
        Me.lbNumEvent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbNumEvent.AutoSize = True
        Me.lbNumEvent.Location = New System.Drawing.Point(1003, 100)
        Me.lbNumEvent.Name = "lbNumEvent"
        Me.lbNumEvent.Size = New System.Drawing.Size(61, 13)
        Me.lbNumEvent.TabIndex = 5
        Me.lbNumEvent.Text = "Считать N "
        '
        'chbJrnEventAll
        '
        Me.chbJrnEventAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chbJrnEventAll.AutoSize = True
        Me.chbJrnEventAll.Checked = True
        Me.chbJrnEventAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbJrnEventAll.Location = New System.Drawing.Point(980, 33)
        Me.chbJrnEventAll.Name = "chbJrnEventAll"
        Me.chbJrnEventAll.Size = New System.Drawing.Size(124, 17)
        Me.chbJrnEventAll.TabIndex = 3
        Me.chbJrnEventAll.Text = "Считать полностью"
        Me.chbJrnEventAll.UseVisualStyleBackColor = True
        '
        'getJournEvent
        '
        Me.getJournEvent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.getJournEvent.Enabled = False
        Me.getJournEvent.Location = New System.Drawing.Point(988, 153)
        Me.getJournEvent.Name = "getJournEvent"
        Me.getJournEvent.Size = New System.Drawing.Size(97, 38)
        Me.getJournEvent.TabIndex = 2
        Me.getJournEvent.Text = "Считать"
        Me.getJournEvent.UseVisualStyleBackColor = True
        '
        'winJournEvent
        '
        Me.winJournEvent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.winJournEvent.BackColor = System.Drawing.SystemColors.Control
        Me.winJournEvent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.winJournEvent.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.winJournEvent.Location = New System.Drawing.Point(21, 17)
        Me.winJournEvent.Name = "winJournEvent"
        Me.winJournEvent.ReadOnly = True
        Me.winJournEvent.Size = New System.Drawing.Size(957, 479)
        Me.winJournEvent.TabIndex = 1
        Me.winJournEvent.Text = ""
        Me.winJournEvent.WordWrap = False
        '
        'tpConfSys
        '
        Me.tpConfSys.Controls.Add(Me.Button1)
        Me.tpConfSys.Controls.Add(Me.getConfSys)
        Me.tpConfSys.Controls.Add(Me.winConfSyst)
        Me.tpConfSys.Location = New System.Drawing.Point(4, 22)
        Me.tpConfSys.Name = "tpConfSys"
        Me.tpConfSys.Padding = New System.Windows.Forms.Padding(3)
        Me.tpConfSys.Size = New System.Drawing.Size(1101, 517)
        Me.tpConfSys.TabIndex = 1
        Me.tpConfSys.Text = "Конфигурация прибора"
        Me.tpConfSys.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(994, 238)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(97, 38)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Сохранить в файл"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'getConfSys
        '
        Me.getConfSys.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.getConfSys.Location = New System.Drawing.Point(994, 33)
        Me.getConfSys.Name = "getConfSys"
        Me.getConfSys.Size = New System.Drawing.Size(97, 38)
        Me.getConfSys.TabIndex = 1
        Me.getConfSys.Text = "Считать"
        Me.getConfSys.UseVisualStyleBackColor = True
        '
        'winConfSyst
        '
        Me.winConfSyst.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.winConfSyst.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.winConfSyst.Location = New System.Drawing.Point(21, 17)
        Me.winConfSyst.Name = "winConfSyst"
        Me.winConfSyst.ReadOnly = True
        Me.winConfSyst.Size = New System.Drawing.Size(963, 480)
        Me.winConfSyst.TabIndex = 0
        Me.winConfSyst.Text = ""
        Me.winConfSyst.WordWrap = False
        '
        'tpTime
        '
        Me.tpTime.Controls.Add(Me.chbRefreshTime)
        Me.tpTime.Controls.Add(Me.lbTimeDevice_Now)
        Me.tpTime.Controls.Add(Me.setTimeDevice_Now)
        Me.tpTime.Controls.Add(Me.newDateTimePicker)
        Me.tpTime.Controls.Add(Me.lbTimeDevice)
        Me.tpTime.Controls.Add(Me.setTimeDevice)
        Me.tpTime.Controls.Add(Me.getCurrTimeDevice)
        Me.tpTime.Location = New System.Drawing.Point(4, 22)
        Me.tpTime.Name = "tpTime"
        Me.tpTime.Size = New System.Drawing.Size(1101, 517)
        Me.tpTime.TabIndex = 2
        Me.tpTime.Text = "Время"
        Me.tpTime.UseVisualStyleBackColor = True
        '
        'chbRefreshTime
        '
        Me.chbRefreshTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chbRefreshTime.AutoSize = True
        Me.chbRefreshTime.Location = New System.Drawing.Point(96, 254)
        Me.chbRefreshTime.Name = "chbRefreshTime"
        Me.chbRefreshTime.Size = New System.Drawing.Size(204, 17)
        Me.chbRefreshTime.TabIndex = 8
        Me.chbRefreshTime.Text = "Обновлять время после установки"
        Me.chbRefreshTime.UseVisualStyleBackColor = True
        Me.chbRefreshTime.Visible = False
        '
        'lbTimeDevice_Now
        '
        Me.lbTimeDevice_Now.AutoSize = True
        Me.lbTimeDevice_Now.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbTimeDevice_Now.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbTimeDevice_Now.Location = New System.Drawing.Point(275, 40)
        Me.lbTimeDevice_Now.MinimumSize = New System.Drawing.Size(190, 38)
        Me.lbTimeDevice_Now.Name = "lbTimeDevice_Now"
        Me.lbTimeDevice_Now.Size = New System.Drawing.Size(190, 38)
        Me.lbTimeDevice_Now.TabIndex = 7
        Me.lbTimeDevice_Now.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'setTimeDevice_Now
        '
        Me.setTimeDevice_Now.Location = New System.Drawing.Point(86, 40)
        Me.setTimeDevice_Now.Name = "setTimeDevice_Now"
        Me.setTimeDevice_Now.Size = New System.Drawing.Size(145, 38)
        Me.setTimeDevice_Now.TabIndex = 5
        Me.setTimeDevice_Now.Text = "Установить время (текущие)"
        Me.setTimeDevice_Now.UseVisualStyleBackColor = True
        '
        'newDateTimePicker
        '
        Me.newDateTimePicker.CustomFormat = "HH:mm:ss     dd.MM.yyyy"
        Me.newDateTimePicker.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.newDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.newDateTimePicker.Location = New System.Drawing.Point(275, 102)
        Me.newDateTimePicker.Margin = New System.Windows.Forms.Padding(5)
        Me.newDateTimePicker.MaxDate = New Date(2106, 2, 6, 0, 0, 0, 0)
        Me.newDateTimePicker.MinDate = New Date(1970, 1, 1, 0, 0, 0, 0)
        Me.newDateTimePicker.MinimumSize = New System.Drawing.Size(4, 38)
        Me.newDateTimePicker.Name = "newDateTimePicker"
        Me.newDateTimePicker.Size = New System.Drawing.Size(218, 38)
        Me.newDateTimePicker.TabIndex = 4
        '
        'lbTimeDevice
        '
        Me.lbTimeDevice.AutoSize = True
        Me.lbTimeDevice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbTimeDevice.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbTimeDevice.Location = New System.Drawing.Point(275, 166)
        Me.lbTimeDevice.Margin = New System.Windows.Forms.Padding(0)
        Me.lbTimeDevice.MinimumSize = New System.Drawing.Size(190, 38)
        Me.lbTimeDevice.Name = "lbTimeDevice"
        Me.lbTimeDevice.Size = New System.Drawing.Size(190, 38)
        Me.lbTimeDevice.TabIndex = 3
        Me.lbTimeDevice.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'setTimeDevice
        '
        Me.setTimeDevice.Location = New System.Drawing.Point(86, 102)
        Me.setTimeDevice.Name = "setTimeDevice"
        Me.setTimeDevice.Size = New System.Drawing.Size(145, 38)
        Me.setTimeDevice.TabIndex = 2
        Me.setTimeDevice.Text = "Установить время прибора"
        Me.setTimeDevice.UseVisualStyleBackColor = True
        '
        'getCurrTimeDevice
        '
        Me.getCurrTimeDevice.Location = New System.Drawing.Point(86, 166)
        Me.getCurrTimeDevice.Name = "getCurrTimeDevice"
        Me.getCurrTimeDevice.Size = New System.Drawing.Size(145, 38)
        Me.getCurrTimeDevice.TabIndex = 1
        Me.getCurrTimeDevice.Text = "Получить установленное время прибора"
        Me.getCurrTimeDevice.UseVisualStyleBackColor = True
        '
        'tpMonitor
        '
        Me.tpMonitor.Controls.Add(Me.winMonitor)
        Me.tpMonitor.Controls.Add(Me.btnSaveMonitor)
        Me.tpMonitor.Controls.Add(Me.clearWinMonitor)
        Me.tpMonitor.Location = New System.Drawing.Point(4, 22)
        Me.tpMonitor.Name = "tpMonitor"
        Me.tpMonitor.Padding = New System.Windows.Forms.Padding(3)
        Me.tpMonitor.Size = New System.Drawing.Size(1101, 517)
        Me.tpMonitor.TabIndex = 4
        Me.tpMonitor.Text = "Монитор"
        Me.tpMonitor.UseVisualStyleBackColor = True
        '
        'winMonitor
        '
        Me.winMonitor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.winMonitor.CausesValidation = False
        Me.winMonitor.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.winMonitor.Location = New System.Drawing.Point(16, 19)
        Me.winMonitor.Name = "winMonitor"
        Me.winMonitor.ReadOnly = True
        Me.winMonitor.Size = New System.Drawing.Size(957, 479)
        Me.winMonitor.TabIndex = 9
        Me.winMonitor.Text = ""
        Me.winMonitor.WordWrap = False
        '
        'btnSaveMonitor
        '
        Me.btnSaveMonitor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveMonitor.Location = New System.Drawing.Point(988, 238)
        Me.btnSaveMonitor.Name = "btnSaveMonitor"
        Me.btnSaveMonitor.Size = New System.Drawing.Size(97, 38)
        Me.btnSaveMonitor.TabIndex = 13
        Me.btnSaveMonitor.Text = "Сохранить в файл"
        Me.btnSaveMonitor.UseVisualStyleBackColor = True
        '
        'clearWinMonitor
        '
        Me.clearWinMonitor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clearWinMonitor.Location = New System.Drawing.Point(988, 297)
        Me.clearWinMonitor.Name = "clearWinMonitor"
        Me.clearWinMonitor.Size = New System.Drawing.Size(97, 38)
        Me.clearWinMonitor.TabIndex = 12
        Me.clearWinMonitor.Text = "Очистить окно"
        Me.clearWinMonitor.UseVisualStyleBackColor = True
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 38400
        Me.SerialPort1.StopBits = System.IO.Ports.StopBits.Two
        '
        'bntOpenCOMPort
        '
        Me.bntOpenCOMPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bntOpenCOMPort.Location = New System.Drawing.Point(1650, 172)
        Me.bntOpenCOMPort.Name = "bntOpenCOMPort"
        Me.bntOpenCOMPort.Size = New System.Drawing.Size(97, 38)
        Me.bntOpenCOMPort.TabIndex = 3
        Me.bntOpenCOMPort.Text = "Подключиться"
        Me.bntOpenCOMPort.UseVisualStyleBackColor = True
        Me.bntOpenCOMPort.Visible = False
        '
        'lbNumComPort
        '
        Me.lbNumComPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbNumComPort.AutoSize = True
        Me.lbNumComPort.Location = New System.Drawing.Point(1647, 86)
        Me.lbNumComPort.Name = "lbNumComPort"
        Me.lbNumComPort.Size = New System.Drawing.Size(100, 13)
        Me.lbNumComPort.TabIndex = 4
        Me.lbNumComPort.Text = "Номер СОМ-порта"
        '
        'Timer2
        '
        Me.Timer2.Interval = 20
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 598)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1254, 22)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(154, 17)
        Me.ToolStripStatusLabel1.Text = "Ну что? Начнем! Работать."
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(400, 16)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbExit, Me.ToolStripSeparator1, Me.tsbSetComPort, Me.tsbSetAddrDev, Me.tsbSaveInFile, Me.tsbHelpMy, Me.tsbAbout})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1254, 25)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbExit
        '
        Me.tsbExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExit.Image = CType(resources.GetObject("tsbExit.Image"), System.Drawing.Image)
        Me.tsbExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExit.Name = "tsbExit"
        Me.tsbExit.Size = New System.Drawing.Size(23, 22)
        Me.tsbExit.Text = "Выход"
        Me.tsbExit.ToolTipText = "Выход"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSetComPort
        '
        Me.tsbSetComPort.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSetComPort.Image = CType(resources.GetObject("tsbSetComPort.Image"), System.Drawing.Image)
        Me.tsbSetComPort.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSetComPort.Name = "tsbSetComPort"
        Me.tsbSetComPort.Size = New System.Drawing.Size(23, 22)
        Me.tsbSetComPort.Text = "Установка СОМ-порта"
        Me.tsbSetComPort.ToolTipText = "Настройка СОМ-порта"
        '
        'tsbSetAddrDev
        '
        Me.tsbSetAddrDev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSetAddrDev.Image = CType(resources.GetObject("tsbSetAddrDev.Image"), System.Drawing.Image)
        Me.tsbSetAddrDev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSetAddrDev.Name = "tsbSetAddrDev"
        Me.tsbSetAddrDev.Size = New System.Drawing.Size(23, 22)
        Me.tsbSetAddrDev.Text = "ToolStripButton5"
        Me.tsbSetAddrDev.ToolTipText = "Настройка адреса прибора"
        '
        'tsbSaveInFile
        '
        Me.tsbSaveInFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSaveInFile.Image = CType(resources.GetObject("tsbSaveInFile.Image"), System.Drawing.Image)
        Me.tsbSaveInFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveInFile.Name = "tsbSaveInFile"
        Me.tsbSaveInFile.Size = New System.Drawing.Size(23, 22)
        Me.tsbSaveInFile.Text = "Сохранить в файл"
        Me.tsbSaveInFile.ToolTipText = "Сохранить в файл содержимое окна"
        '
        'tsbHelpMy
        '
        Me.tsbHelpMy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelpMy.Image = CType(resources.GetObject("tsbHelpMy.Image"), System.Drawing.Image)
        Me.tsbHelpMy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelpMy.Name = "tsbHelpMy"
        Me.tsbHelpMy.Size = New System.Drawing.Size(23, 22)
        Me.tsbHelpMy.Text = "Помощь"
        '
        'tsbAbout
        '
        Me.tsbAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAbout.Image = CType(resources.GetObject("tsbAbout.Image"), System.Drawing.Image)
        Me.tsbAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAbout.Name = "tsbAbout"
        Me.tsbAbout.Size = New System.Drawing.Size(23, 22)
        Me.tsbAbout.Text = "О программе"
        Me.tsbAbout.ToolTipText = "О программе"
        '
        'SetNumComPort
        '
        Me.SetNumComPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SetNumComPort.AutoSize = True
        Me.SetNumComPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SetNumComPort.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.SetNumComPort.Location = New System.Drawing.Point(1146, 90)
        Me.SetNumComPort.MinimumSize = New System.Drawing.Size(97, 38)
        Me.SetNumComPort.Name = "SetNumComPort"
        Me.SetNumComPort.Size = New System.Drawing.Size(97, 38)
        Me.SetNumComPort.TabIndex = 8
        Me.SetNumComPort.Text = "3"
        Me.SetNumComPort.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(1164, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "СОМ - порт"
        '
        'stopComand
        '
        Me.stopComand.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.stopComand.Enabled = False
        Me.stopComand.Location = New System.Drawing.Point(1145, 536)
        Me.stopComand.Name = "stopComand"
        Me.stopComand.Size = New System.Drawing.Size(97, 38)
        Me.stopComand.TabIndex = 10
        Me.stopComand.Text = "Прервать операцию"
        Me.stopComand.UseVisualStyleBackColor = True
        '
        'numUpSetAddrDevice2
        '
        Me.numUpSetAddrDevice2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numUpSetAddrDevice2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.numUpSetAddrDevice2.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.numUpSetAddrDevice2.Location = New System.Drawing.Point(1145, 332)
        Me.numUpSetAddrDevice2.Maximum = New Decimal(New Integer() {0, 1, 0, 0})
        Me.numUpSetAddrDevice2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numUpSetAddrDevice2.MinimumSize = New System.Drawing.Size(97, 0)
        Me.numUpSetAddrDevice2.Name = "numUpSetAddrDevice2"
        Me.numUpSetAddrDevice2.Size = New System.Drawing.Size(97, 29)
        Me.numUpSetAddrDevice2.TabIndex = 16
        Me.numUpSetAddrDevice2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numUpSetAddrDevice2.Value = New Decimal(New Integer() {27, 0, 0, 0})
        Me.numUpSetAddrDevice2.Visible = False
        '
        'lbSetAddrDevice
        '
        Me.lbSetAddrDevice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbSetAddrDevice.AutoSize = True
        Me.lbSetAddrDevice.Location = New System.Drawing.Point(1150, 185)
        Me.lbSetAddrDevice.Name = "lbSetAddrDevice"
        Me.lbSetAddrDevice.Size = New System.Drawing.Size(88, 13)
        Me.lbSetAddrDevice.TabIndex = 15
        Me.lbSetAddrDevice.Text = "Заданый адрес:"
        '
        'setAddrDevice
        '
        Me.setAddrDevice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.setAddrDevice.BackColor = System.Drawing.Color.Yellow
        Me.setAddrDevice.ForeColor = System.Drawing.Color.Red
        Me.setAddrDevice.Location = New System.Drawing.Point(1145, 252)
        Me.setAddrDevice.Name = "setAddrDevice"
        Me.setAddrDevice.Size = New System.Drawing.Size(97, 38)
        Me.setAddrDevice.TabIndex = 14
        Me.setAddrDevice.Text = "Подключиться"
        Me.setAddrDevice.UseVisualStyleBackColor = False
        '
        'delAddrDevice
        '
        Me.delAddrDevice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.delAddrDevice.Enabled = False
        Me.delAddrDevice.Location = New System.Drawing.Point(1146, 401)
        Me.delAddrDevice.Name = "delAddrDevice"
        Me.delAddrDevice.Size = New System.Drawing.Size(97, 38)
        Me.delAddrDevice.TabIndex = 16
        Me.delAddrDevice.Text = "Отключится"
        Me.delAddrDevice.UseVisualStyleBackColor = True
        '
        'numUpSetAddrDevice
        '
        Me.numUpSetAddrDevice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numUpSetAddrDevice.AutoSize = True
        Me.numUpSetAddrDevice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.numUpSetAddrDevice.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.numUpSetAddrDevice.Location = New System.Drawing.Point(1145, 204)
        Me.numUpSetAddrDevice.MinimumSize = New System.Drawing.Size(97, 38)
        Me.numUpSetAddrDevice.Name = "numUpSetAddrDevice"
        Me.numUpSetAddrDevice.Size = New System.Drawing.Size(97, 38)
        Me.numUpSetAddrDevice.TabIndex = 17
        Me.numUpSetAddrDevice.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'id_device
        '
        Me.id_device.AutoSize = True
        Me.id_device.Location = New System.Drawing.Point(979, 25)
        Me.id_device.Name = "id_device"
        Me.id_device.Size = New System.Drawing.Size(0, 13)
        Me.id_device.TabIndex = 19
        Me.id_device.Visible = False
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1254, 620)
        Me.Controls.Add(Me.id_device)
        Me.Controls.Add(Me.numUpSetAddrDevice)
        Me.Controls.Add(Me.setAddrDevice)
        Me.Controls.Add(Me.numUpSetAddrDevice2)
        Me.Controls.Add(Me.delAddrDevice)
        Me.Controls.Add(Me.lbSetAddrDevice)
        Me.Controls.Add(Me.stopComand)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SetNumComPort)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lbNumComPort)
        Me.Controls.Add(Me.bntOpenCOMPort)
        Me.Controls.Add(Me.tbCtrlSelectParam)
        Me.Name = "Main"
        Me.Text = "Терминал прибора ВС-ПК ВЕКТОР-116. НПП MIRAVIO. 2019(С)"
        Me.tbCtrlSelectParam.ResumeLayout(False)
        Me.tpJrnEvnt.ResumeLayout(False)
        Me.tpJrnEvnt.PerformLayout()
        CType(Me.setNumEvent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpConfSys.ResumeLayout(False)
        Me.tpTime.ResumeLayout(False)
        Me.tpTime.PerformLayout()
        Me.tpMonitor.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.numUpSetAddrDevice2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
