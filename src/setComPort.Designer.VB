<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class setComPort
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(setComPort))
        Me.lbComPort1 = New System.Windows.Forms.Label
        Me.okComPort = New System.Windows.Forms.Button
        Me.cancellbComPort = New System.Windows.Forms.Button
        Me.numComPort = New System.Windows.Forms.NumericUpDown
        Me.lbComPort2 = New System.Windows.Forms.Label
        CType(Me.numComPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbComPort1
        '
        Me.lbComPort1.AutoSize = True
        Me.lbComPort1.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbComPort1.Location = New System.Drawing.Point(29, 28)
        Me.lbComPort1.Name = "lbComPort1"
        Me.lbComPort1.Size = New System.Drawing.Size(63, 21)
        Me.lbComPort1.TabIndex = 127
        Me.lbComPort1.Text = "Номер"
        '
        'okComPort
        '
        Me.okComPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.okComPort.Location = New System.Drawing.Point(148, 90)
        Me.okComPort.Name = "okComPort"
        Me.okComPort.Size = New System.Drawing.Size(97, 38)
        Me.okComPort.TabIndex = 130
        Me.okComPort.Text = "Применить"
        Me.okComPort.UseVisualStyleBackColor = True
        '
        'cancellbComPort
        '
        Me.cancellbComPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cancellbComPort.Location = New System.Drawing.Point(12, 90)
        Me.cancellbComPort.Name = "cancellbComPort"
        Me.cancellbComPort.Size = New System.Drawing.Size(97, 38)
        Me.cancellbComPort.TabIndex = 129
        Me.cancellbComPort.Text = "Отменить"
        Me.cancellbComPort.UseVisualStyleBackColor = True
        '
        'numComPort
        '
        Me.numComPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.numComPort.Location = New System.Drawing.Point(148, 27)
        Me.numComPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numComPort.MinimumSize = New System.Drawing.Size(97, 0)
        Me.numComPort.Name = "numComPort"
        Me.numComPort.Size = New System.Drawing.Size(97, 35)
        Me.numComPort.TabIndex = 131
        Me.numComPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numComPort.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbComPort2
        '
        Me.lbComPort2.AutoSize = True
        Me.lbComPort2.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbComPort2.Location = New System.Drawing.Point(15, 44)
        Me.lbComPort2.Name = "lbComPort2"
        Me.lbComPort2.Size = New System.Drawing.Size(93, 21)
        Me.lbComPort2.TabIndex = 132
        Me.lbComPort2.Text = "сом-порта"
        '
        'setComPort
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(257, 147)
        Me.Controls.Add(Me.lbComPort2)
        Me.Controls.Add(Me.numComPort)
        Me.Controls.Add(Me.okComPort)
        Me.Controls.Add(Me.cancellbComPort)
        Me.Controls.Add(Me.lbComPort1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "setComPort"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Введите номер сом-порта"
        CType(Me.numComPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbComPort1 As System.Windows.Forms.Label
    Friend WithEvents okComPort As System.Windows.Forms.Button
    Friend WithEvents cancellbComPort As System.Windows.Forms.Button
    Friend WithEvents numComPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbComPort2 As System.Windows.Forms.Label
End Class
