<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class fConfigure
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents bEnable As System.Windows.Forms.Button
	Public WithEvents cAlt As System.Windows.Forms.CheckBox
	Public WithEvents tInter As System.Windows.Forms.TextBox
	Public WithEvents tBaud As System.Windows.Forms.TextBox
	Public WithEvents Check5 As System.Windows.Forms.CheckBox
	Public WithEvents Check4 As System.Windows.Forms.CheckBox
	Public WithEvents Check2 As System.Windows.Forms.CheckBox
	Public WithEvents Check3 As System.Windows.Forms.CheckBox
	Public WithEvents Combo1 As System.Windows.Forms.ComboBox
	Public WithEvents tTargetAddr As System.Windows.Forms.TextBox
	Public WithEvents tSourceAddr As System.Windows.Forms.TextBox
	Public WithEvents Check1 As System.Windows.Forms.CheckBox
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fConfigure))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.bEnable = New System.Windows.Forms.Button
        Me.cAlt = New System.Windows.Forms.CheckBox
        Me.tInter = New System.Windows.Forms.TextBox
        Me.tBaud = New System.Windows.Forms.TextBox
        Me.Check5 = New System.Windows.Forms.CheckBox
        Me.Check4 = New System.Windows.Forms.CheckBox
        Me.Check2 = New System.Windows.Forms.CheckBox
        Me.Check3 = New System.Windows.Forms.CheckBox
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.tTargetAddr = New System.Windows.Forms.TextBox
        Me.tSourceAddr = New System.Windows.Forms.TextBox
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lbCOM = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cPulse = New System.Windows.Forms.CheckBox
        Me.tPulseAmount = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'bEnable
        '
        Me.bEnable.BackColor = System.Drawing.SystemColors.Control
        Me.bEnable.Cursor = System.Windows.Forms.Cursors.Default
        Me.bEnable.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bEnable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bEnable.Location = New System.Drawing.Point(136, 8)
        Me.bEnable.Name = "bEnable"
        Me.bEnable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bEnable.Size = New System.Drawing.Size(81, 21)
        Me.bEnable.TabIndex = 24
        Me.bEnable.Text = "Enable COM"
        Me.bEnable.UseVisualStyleBackColor = False
        '
        'cAlt
        '
        Me.cAlt.BackColor = System.Drawing.SystemColors.Control
        Me.cAlt.Cursor = System.Windows.Forms.Cursors.Default
        Me.cAlt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cAlt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cAlt.Location = New System.Drawing.Point(24, 312)
        Me.cAlt.Name = "cAlt"
        Me.cAlt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cAlt.Size = New System.Drawing.Size(17, 17)
        Me.cAlt.TabIndex = 23
        Me.cAlt.Text = "Check6"
        Me.cAlt.UseVisualStyleBackColor = False
        '
        'tInter
        '
        Me.tInter.AcceptsReturn = True
        Me.tInter.BackColor = System.Drawing.SystemColors.Window
        Me.tInter.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tInter.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tInter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tInter.Location = New System.Drawing.Point(352, 48)
        Me.tInter.MaxLength = 0
        Me.tInter.Name = "tInter"
        Me.tInter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tInter.Size = New System.Drawing.Size(41, 20)
        Me.tInter.TabIndex = 21
        Me.tInter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tBaud
        '
        Me.tBaud.AcceptsReturn = True
        Me.tBaud.BackColor = System.Drawing.SystemColors.Window
        Me.tBaud.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tBaud.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tBaud.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tBaud.Location = New System.Drawing.Point(344, 8)
        Me.tBaud.MaxLength = 0
        Me.tBaud.Name = "tBaud"
        Me.tBaud.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tBaud.Size = New System.Drawing.Size(57, 20)
        Me.tBaud.TabIndex = 19
        Me.tBaud.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Check5
        '
        Me.Check5.BackColor = System.Drawing.SystemColors.Control
        Me.Check5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check5.Location = New System.Drawing.Point(392, 286)
        Me.Check5.Name = "Check5"
        Me.Check5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check5.Size = New System.Drawing.Size(17, 17)
        Me.Check5.TabIndex = 16
        Me.Check5.Text = "Check5"
        Me.Check5.UseVisualStyleBackColor = False
        '
        'Check4
        '
        Me.Check4.BackColor = System.Drawing.SystemColors.Control
        Me.Check4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check4.Location = New System.Drawing.Point(24, 120)
        Me.Check4.Name = "Check4"
        Me.Check4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check4.Size = New System.Drawing.Size(17, 17)
        Me.Check4.TabIndex = 10
        Me.Check4.Text = "Check4"
        Me.Check4.UseVisualStyleBackColor = False
        '
        'Check2
        '
        Me.Check2.BackColor = System.Drawing.SystemColors.Control
        Me.Check2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check2.Location = New System.Drawing.Point(24, 160)
        Me.Check2.Name = "Check2"
        Me.Check2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check2.Size = New System.Drawing.Size(17, 17)
        Me.Check2.TabIndex = 11
        Me.Check2.Text = "Check2"
        Me.Check2.UseVisualStyleBackColor = False
        '
        'Check3
        '
        Me.Check3.BackColor = System.Drawing.SystemColors.Control
        Me.Check3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check3.Location = New System.Drawing.Point(24, 232)
        Me.Check3.Name = "Check3"
        Me.Check3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check3.Size = New System.Drawing.Size(17, 17)
        Me.Check3.TabIndex = 12
        Me.Check3.Text = "Check3"
        Me.Check3.UseVisualStyleBackColor = False
        '
        'Combo1
        '
        Me.Combo1.BackColor = System.Drawing.SystemColors.Window
        Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.Location = New System.Drawing.Point(344, 208)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Size = New System.Drawing.Size(73, 22)
        Me.Combo1.TabIndex = 15
        '
        'tTargetAddr
        '
        Me.tTargetAddr.AcceptsReturn = True
        Me.tTargetAddr.BackColor = System.Drawing.SystemColors.Window
        Me.tTargetAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tTargetAddr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tTargetAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tTargetAddr.Location = New System.Drawing.Point(352, 144)
        Me.tTargetAddr.MaxLength = 0
        Me.tTargetAddr.Name = "tTargetAddr"
        Me.tTargetAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tTargetAddr.Size = New System.Drawing.Size(41, 20)
        Me.tTargetAddr.TabIndex = 14
        Me.tTargetAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tSourceAddr
        '
        Me.tSourceAddr.AcceptsReturn = True
        Me.tSourceAddr.BackColor = System.Drawing.SystemColors.Window
        Me.tSourceAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tSourceAddr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tSourceAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tSourceAddr.Location = New System.Drawing.Point(352, 96)
        Me.tSourceAddr.MaxLength = 0
        Me.tSourceAddr.Name = "tSourceAddr"
        Me.tSourceAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tSourceAddr.Size = New System.Drawing.Size(41, 20)
        Me.tSourceAddr.TabIndex = 13
        Me.tSourceAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Check1
        '
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check1.Location = New System.Drawing.Point(24, 40)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(17, 17)
        Me.Check1.TabIndex = 9
        Me.Check1.Text = "Check1"
        Me.Check1.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(56, 312)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(153, 78)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Check the option to the left if you want to use the alternate method for the sta" & _
            "rt comms message in Fast Init or Slow Init."
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(256, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(81, 33)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Interbyte Delay Time (P4):"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(232, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(105, 17)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Bus Baud Rate:"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(256, 262)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(129, 57)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Check the option to the right to enable Test Mode which makes sure 10.4K data is " & _
            "0-255 in order."
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(56, 120)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(177, 33)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Check the option to the left if you want functional addressing."
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(56, 160)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(169, 57)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Check the option to the left if you would like to continuously send tester prese" & _
            "nt messages ($3E) every 2 seconds."
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(56, 232)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(153, 73)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Check the option to left if you want to have a custom repeating message instead " & _
            "of the standard tester present message."
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(256, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(73, 49)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Select Operating Voltage:"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(256, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(81, 41)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Module      (Target, ECU) Address (Hex):"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(256, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(81, 41)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "14230 Box (Source, Tester) Address (Hex):"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(56, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(161, 73)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Check the option to the left if you would like to execute ""fast init"" every time " & _
            "initialization is performed.  If not, then slow initialization will be performed." & _
            ""
        '
        'lbCOM
        '
        Me.lbCOM.FormattingEnabled = True
        Me.lbCOM.ItemHeight = 14
        Me.lbCOM.Location = New System.Drawing.Point(24, 8)
        Me.lbCOM.Name = "lbCOM"
        Me.lbCOM.ScrollAlwaysVisible = True
        Me.lbCOM.Size = New System.Drawing.Size(96, 22)
        Me.lbCOM.TabIndex = 28
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(276, 331)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 14)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Use Pulse Init Method"
        '
        'cPulse
        '
        Me.cPulse.AutoSize = True
        Me.cPulse.Location = New System.Drawing.Point(391, 332)
        Me.cPulse.Name = "cPulse"
        Me.cPulse.Size = New System.Drawing.Size(15, 14)
        Me.cPulse.TabIndex = 30
        Me.cPulse.UseVisualStyleBackColor = True
        '
        'tPulseAmount
        '
        Me.tPulseAmount.Location = New System.Drawing.Point(320, 362)
        Me.tPulseAmount.Name = "tPulseAmount"
        Me.tPulseAmount.Size = New System.Drawing.Size(85, 20)
        Me.tPulseAmount.TabIndex = 31
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(235, 353)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(79, 37)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "Length of Pulse (msec)"
        '
        'fConfigure
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(432, 393)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.tPulseAmount)
        Me.Controls.Add(Me.cPulse)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbCOM)
        Me.Controls.Add(Me.bEnable)
        Me.Controls.Add(Me.cAlt)
        Me.Controls.Add(Me.tInter)
        Me.Controls.Add(Me.tBaud)
        Me.Controls.Add(Me.Check5)
        Me.Controls.Add(Me.Check4)
        Me.Controls.Add(Me.Check2)
        Me.Controls.Add(Me.Check3)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.tTargetAddr)
        Me.Controls.Add(Me.tSourceAddr)
        Me.Controls.Add(Me.Check1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "fConfigure"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Configure 14230 Box"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbCOM As System.Windows.Forms.ListBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents cPulse As System.Windows.Forms.CheckBox
	Friend WithEvents tPulseAmount As System.Windows.Forms.TextBox
	Friend WithEvents Label13 As System.Windows.Forms.Label
#End Region 
End Class
