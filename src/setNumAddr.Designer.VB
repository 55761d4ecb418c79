<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class setNumAddr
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
        Me.lbAddrDev2 = New System.Windows.Forms.Label
        Me.numAddrDev = New System.Windows.Forms.NumericUpDown
        Me.okAddrDev = New System.Windows.Forms.Button
        Me.cancelAddrDev = New System.Windows.Forms.Button
        Me.lbAddrDev1 = New System.Windows.Forms.Label
        CType(Me.numAddrDev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbAddrDev2
        '
        Me.lbAddrDev2.AutoSize = True
        Me.lbAddrDev2.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbAddrDev2.Location = New System.Drawing.Point(18, 35)
        Me.lbAddrDev2.Name = "lbAddrDev2"
        Me.lbAddrDev2.Size = New System.Drawing.Size(78, 21)
        Me.lbAddrDev2.TabIndex = 142
        Me.lbAddrDev2.Text = "прибора"
        '
        'numAddrDev
        '
        Me.numAddrDev.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.numAddrDev.Location = New System.Drawing.Point(143, 18)
        Me.numAddrDev.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.numAddrDev.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numAddrDev.MinimumSize = New System.Drawing.Size(97, 0)
        Me.numAddrDev.Name = "numAddrDev"
        Me.numAddrDev.Size = New System.Drawing.Size(97, 35)
        Me.numAddrDev.TabIndex = 141
        Me.numAddrDev.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAddrDev.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'okAddrDev
        '
        Me.okAddrDev.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.okAddrDev.Location = New System.Drawing.Point(143, 81)
        Me.okAddrDev.Name = "okAddrDev"
        Me.okAddrDev.Size = New System.Drawing.Size(97, 38)
        Me.okAddrDev.TabIndex = 140
        Me.okAddrDev.Text = "Применить"
        Me.okAddrDev.UseVisualStyleBackColor = True
        '
        'cancelAddrDev
        '
        Me.cancelAddrDev.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cancelAddrDev.Location = New System.Drawing.Point(7, 81)
        Me.cancelAddrDev.Name = "cancelAddrDev"
        Me.cancelAddrDev.Size = New System.Drawing.Size(97, 38)
        Me.cancelAddrDev.TabIndex = 139
        Me.cancelAddrDev.Text = "Отменить"
        Me.cancelAddrDev.UseVisualStyleBackColor = True
        '
        'lbAddrDev1
        '
        Me.lbAddrDev1.AutoSize = True
        Me.lbAddrDev1.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbAddrDev1.Location = New System.Drawing.Point(26, 19)
        Me.lbAddrDev1.Name = "lbAddrDev1"
        Me.lbAddrDev1.Size = New System.Drawing.Size(60, 21)
        Me.lbAddrDev1.TabIndex = 138
        Me.lbAddrDev1.Text = "Адрес"
        '
        'setNumAddr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(247, 137)
        Me.Controls.Add(Me.lbAddrDev2)
        Me.Controls.Add(Me.numAddrDev)
        Me.Controls.Add(Me.okAddrDev)
        Me.Controls.Add(Me.cancelAddrDev)
        Me.Controls.Add(Me.lbAddrDev1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "setNumAddr"
        Me.Text = "Задайте адрес прибора:"
        CType(Me.numAddrDev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbAddrDev2 As System.Windows.Forms.Label
    Friend WithEvents numAddrDev As System.Windows.Forms.NumericUpDown
    Friend WithEvents okAddrDev As System.Windows.Forms.Button
    Friend WithEvents cancelAddrDev As System.Windows.Forms.Button
    Friend WithEvents lbAddrDev1 As System.Windows.Forms.Label
End Class
