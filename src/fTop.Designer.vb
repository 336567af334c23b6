Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class fTop
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			Static fTerm As Boolean
			If Not fTerm Then
				Form_Terminate()
				fTerm = True
            End If
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public CDSave As System.Windows.Forms.SaveFileDialog
    Public WithEvents bRun As System.Windows.Forms.Button
    Public WithEvents bStopLog As System.Windows.Forms.Button
    Public WithEvents bStartLog As System.Windows.Forms.Button
    Public WithEvents bBtn9 As System.Windows.Forms.Button
    Public WithEvents bBtn8 As System.Windows.Forms.Button
    Public WithEvents bBtn7 As System.Windows.Forms.Button
    Public WithEvents Timer2 As System.Windows.Forms.Timer
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents comPort As AxMSCommLib.AxMSComm
    Public WithEvents bBtn6 As System.Windows.Forms.Button
    Public WithEvents bBtn5 As System.Windows.Forms.Button
    Public WithEvents bBtn4 As System.Windows.Forms.Button
    Public WithEvents bBtn3 As System.Windows.Forms.Button
    Public WithEvents bBtn2 As System.Windows.Forms.Button
    Public WithEvents bBtn1 As System.Windows.Forms.Button
    Public WithEvents tTerminalWindow As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fTop))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CDSave = New System.Windows.Forms.SaveFileDialog
        Me.bRun = New System.Windows.Forms.Button
        Me.bStopLog = New System.Windows.Forms.Button
        Me.bStartLog = New System.Windows.Forms.Button
        Me.bBtn9 = New System.Windows.Forms.Button
        Me.bBtn8 = New System.Windows.Forms.Button
        Me.bBtn7 = New System.Windows.Forms.Button
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.comPort = New AxMSCommLib.AxMSComm
        Me.bBtn6 = New System.Windows.Forms.Button
        Me.bBtn5 = New System.Windows.Forms.Button
        Me.bBtn4 = New System.Windows.Forms.Button
        Me.bBtn3 = New System.Windows.Forms.Button
        Me.bBtn2 = New System.Windows.Forms.Button
        Me.bBtn1 = New System.Windows.Forms.Button
        Me.tTerminalWindow = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.commPort = New System.IO.Ports.SerialPort(Me.components)
        Me.ExitTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.comPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bRun
        '
        Me.bRun.BackColor = System.Drawing.SystemColors.Control
        Me.bRun.Cursor = System.Windows.Forms.Cursors.Default
        Me.bRun.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bRun.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bRun.Location = New System.Drawing.Point(144, 176)
        Me.bRun.Name = "bRun"
        Me.bRun.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bRun.Size = New System.Drawing.Size(105, 49)
        Me.bRun.TabIndex = 13
        Me.bRun.Text = "Go Directly to RUN (Listen to K-line)"
        Me.bRun.UseVisualStyleBackColor = False
        '
        'bStopLog
        '
        Me.bStopLog.BackColor = System.Drawing.SystemColors.Control
        Me.bStopLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.bStopLog.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bStopLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bStopLog.Location = New System.Drawing.Point(272, 176)
        Me.bStopLog.Name = "bStopLog"
        Me.bStopLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bStopLog.Size = New System.Drawing.Size(113, 49)
        Me.bStopLog.TabIndex = 12
        Me.bStopLog.Text = "Stop Log"
        Me.bStopLog.UseVisualStyleBackColor = False
        '
        'bStartLog
        '
        Me.bStartLog.BackColor = System.Drawing.SystemColors.Control
        Me.bStartLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.bStartLog.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bStartLog.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bStartLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bStartLog.Location = New System.Drawing.Point(16, 176)
        Me.bStartLog.Name = "bStartLog"
        Me.bStartLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bStartLog.Size = New System.Drawing.Size(105, 49)
        Me.bStartLog.TabIndex = 11
        Me.bStartLog.Text = "Start Log"
        Me.bStartLog.UseVisualStyleBackColor = False
        '
        'bBtn9
        '
        Me.bBtn9.BackColor = System.Drawing.SystemColors.Control
        Me.bBtn9.Cursor = System.Windows.Forms.Cursors.Default
        Me.bBtn9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bBtn9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bBtn9.Location = New System.Drawing.Point(272, 120)
        Me.bBtn9.Name = "bBtn9"
        Me.bBtn9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bBtn9.Size = New System.Drawing.Size(113, 49)
        Me.bBtn9.TabIndex = 10
        Me.bBtn9.Text = "Request Last Keyword"
        Me.bBtn9.UseVisualStyleBackColor = False
        '
        'bBtn8
        '
        Me.bBtn8.BackColor = System.Drawing.SystemColors.Control
        Me.bBtn8.Cursor = System.Windows.Forms.Cursors.Default
        Me.bBtn8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bBtn8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bBtn8.Location = New System.Drawing.Point(144, 120)
        Me.bBtn8.Name = "bBtn8"
        Me.bBtn8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bBtn8.Size = New System.Drawing.Size(105, 49)
        Me.bBtn8.TabIndex = 9
        Me.bBtn8.Text = "Clear ISO-14230 Box Buffers"
        Me.bBtn8.UseVisualStyleBackColor = False
        '
        'bBtn7
        '
        Me.bBtn7.BackColor = System.Drawing.SystemColors.Control
        Me.bBtn7.Cursor = System.Windows.Forms.Cursors.Default
        Me.bBtn7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bBtn7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bBtn7.Location = New System.Drawing.Point(16, 120)
        Me.bBtn7.Name = "bBtn7"
        Me.bBtn7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bBtn7.Size = New System.Drawing.Size(105, 49)
        Me.bBtn7.TabIndex = 8
        Me.bBtn7.Text = "Request Status"
        Me.bBtn7.UseVisualStyleBackColor = False
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 2000
        '
        'comPort
        '
        Me.comPort.Enabled = True
        Me.comPort.Location = New System.Drawing.Point(40, 296)
        Me.comPort.Name = "comPort"
        Me.comPort.OcxState = CType(resources.GetObject("comPort.OcxState"), System.Windows.Forms.AxHost.State)
        Me.comPort.Size = New System.Drawing.Size(38, 38)
        Me.comPort.TabIndex = 14
        '
        'bBtn6
        '
        Me.bBtn6.BackColor = System.Drawing.SystemColors.Control
        Me.bBtn6.Cursor = System.Windows.Forms.Cursors.Default
        Me.bBtn6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bBtn6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bBtn6.Location = New System.Drawing.Point(272, 64)
        Me.bBtn6.Name = "bBtn6"
        Me.bBtn6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bBtn6.Size = New System.Drawing.Size(113, 49)
        Me.bBtn6.TabIndex = 7
        Me.bBtn6.Text = "Send Initialization Sequence"
        Me.bBtn6.UseVisualStyleBackColor = False
        '
        'bBtn5
        '
        Me.bBtn5.BackColor = System.Drawing.SystemColors.Control
        Me.bBtn5.Cursor = System.Windows.Forms.Cursors.Default
        Me.bBtn5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bBtn5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bBtn5.Location = New System.Drawing.Point(144, 64)
        Me.bBtn5.Name = "bBtn5"
        Me.bBtn5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bBtn5.Size = New System.Drawing.Size(105, 49)
        Me.bBtn5.TabIndex = 6
        Me.bBtn5.Text = "Select Repeating Message"
        Me.bBtn5.UseVisualStyleBackColor = False
        '
        'bBtn4
        '
        Me.bBtn4.BackColor = System.Drawing.SystemColors.Control
        Me.bBtn4.Cursor = System.Windows.Forms.Cursors.Default
        Me.bBtn4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bBtn4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bBtn4.Location = New System.Drawing.Point(16, 64)
        Me.bBtn4.Name = "bBtn4"
        Me.bBtn4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bBtn4.Size = New System.Drawing.Size(105, 49)
        Me.bBtn4.TabIndex = 5
        Me.bBtn4.Text = "Clear Terminal Window"
        Me.bBtn4.UseVisualStyleBackColor = False
        '
        'bBtn3
        '
        Me.bBtn3.BackColor = System.Drawing.SystemColors.Control
        Me.bBtn3.Cursor = System.Windows.Forms.Cursors.Default
        Me.bBtn3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bBtn3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bBtn3.Location = New System.Drawing.Point(272, 8)
        Me.bBtn3.Name = "bBtn3"
        Me.bBtn3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bBtn3.Size = New System.Drawing.Size(113, 49)
        Me.bBtn3.TabIndex = 4
        Me.bBtn3.Text = "Send Selected Message"
        Me.bBtn3.UseVisualStyleBackColor = False
        '
        'bBtn2
        '
        Me.bBtn2.BackColor = System.Drawing.SystemColors.Control
        Me.bBtn2.Cursor = System.Windows.Forms.Cursors.Default
        Me.bBtn2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bBtn2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bBtn2.Location = New System.Drawing.Point(144, 8)
        Me.bBtn2.Name = "bBtn2"
        Me.bBtn2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bBtn2.Size = New System.Drawing.Size(105, 49)
        Me.bBtn2.TabIndex = 3
        Me.bBtn2.Text = "Select/Edit Messages"
        Me.bBtn2.UseVisualStyleBackColor = False
        '
        'bBtn1
        '
        Me.bBtn1.BackColor = System.Drawing.SystemColors.Control
        Me.bBtn1.Cursor = System.Windows.Forms.Cursors.Default
        Me.bBtn1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bBtn1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bBtn1.Location = New System.Drawing.Point(16, 8)
        Me.bBtn1.Name = "bBtn1"
        Me.bBtn1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bBtn1.Size = New System.Drawing.Size(105, 49)
        Me.bBtn1.TabIndex = 2
        Me.bBtn1.Text = "Configure System"
        Me.bBtn1.UseVisualStyleBackColor = False
        '
        'tTerminalWindow
        '
        Me.tTerminalWindow.AcceptsReturn = True
        Me.tTerminalWindow.BackColor = System.Drawing.SystemColors.Window
        Me.tTerminalWindow.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tTerminalWindow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tTerminalWindow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tTerminalWindow.Location = New System.Drawing.Point(8, 264)
        Me.tTerminalWindow.MaxLength = 16384
        Me.tTerminalWindow.Multiline = True
        Me.tTerminalWindow.Name = "tTerminalWindow"
        Me.tTerminalWindow.ReadOnly = True
        Me.tTerminalWindow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tTerminalWindow.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tTerminalWindow.Size = New System.Drawing.Size(385, 137)
        Me.tTerminalWindow.TabIndex = 0
        Me.tTerminalWindow.WordWrap = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(120, 232)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(161, 25)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Terminal Window"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'commPort
        '
        Me.commPort.BaudRate = 115200
        Me.commPort.DtrEnable = True
        Me.commPort.Handshake = System.IO.Ports.Handshake.RequestToSend
        '
        'ExitTimer
        '
        Me.ExitTimer.Interval = 200
        '
        'fTop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.bStartLog
        Me.ClientSize = New System.Drawing.Size(407, 414)
        Me.Controls.Add(Me.bRun)
        Me.Controls.Add(Me.bStopLog)
        Me.Controls.Add(Me.bStartLog)
        Me.Controls.Add(Me.bBtn9)
        Me.Controls.Add(Me.bBtn8)
        Me.Controls.Add(Me.bBtn7)
        Me.Controls.Add(Me.comPort)
        Me.Controls.Add(Me.bBtn6)
        Me.Controls.Add(Me.bBtn5)
        Me.Controls.Add(Me.bBtn4)
        Me.Controls.Add(Me.bBtn3)
        Me.Controls.Add(Me.bBtn2)
        Me.Controls.Add(Me.bBtn1)
        Me.Controls.Add(Me.tTerminalWindow)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximumSize = New System.Drawing.Size(1024, 760)
        Me.MinimumSize = New System.Drawing.Size(413, 446)
        Me.Name = "fTop"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ISO-14230 RS232 Message Center .NET 1.0.2"
        CType(Me.comPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents commPort As System.IO.Ports.SerialPort
    Friend WithEvents ExitTimer As System.Windows.Forms.Timer
#End Region 
End Class
