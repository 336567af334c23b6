Option Strict Off
Option Explicit On
''' <summary>
''' The splash shown while fTop_Load probes the ports. It counts Main.TimeVal down once a second,
''' which fTop_Load waits on, and closes itself at 0.
''' </summary>
Friend Class frmSplash
	Inherits System.Windows.Forms.Form
	Private components As System.ComponentModel.IContainer
	Friend WithEvents lTitle As System.Windows.Forms.Label
	Friend WithEvents Timer1 As System.Windows.Forms.Timer

	Public Sub New()
		MyBase.New()
		Me.components = New System.ComponentModel.Container
		Me.lTitle = New System.Windows.Forms.Label
		' Owning the timer through components lets Dispose stop and free it along with the form,
		' so no tick fires on a disposed splash.
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.lTitle.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lTitle.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lTitle.Text = "ISO-14230 RS232 Message Center"
		Me.lTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Timer1.Interval = 1000
		' The countdown starts when the form is constructed, not when it is shown, but ticks only
		' arrive while the UI thread pumps messages.
		Me.Timer1.Enabled = True
		Me.ClientSize = New System.Drawing.Size(360, 120)
		Me.Controls.Add(Me.lTitle)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "ISO-14230 RS232 Message Center"
	End Sub

	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing And Not components Is Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(Disposing)
	End Sub

	Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
		' The guard keeps TimeVal from dropping below zero. Starting at 3, ticks at about 1, 2 and
		' 3 seconds give 2, 1 and 0.
		If TimeVal > 0 Then TimeVal = TimeVal - 1
		' Testing <= 0 means a TimeVal already at 0 or below closes the splash on the first tick.
		If TimeVal <= 0 Then Me.Close()
	End Sub
End Class
