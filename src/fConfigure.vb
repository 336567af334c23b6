' Edits the shared settings used to talk to an ISO-14230 box over a serial port, and opens that
' port. fConfigure_Load copies the global settings into the controls. After that, each control's
' change handler validates its input, writes the matching global and, when Loaded is set, calls
' SaveData. bEnable_Click reopens fTopForm.commPort with fixed settings and reads the DSR and CTS
' lines to decide whether the box is absent, idle or already in run mode. JustGotIn and
' IgnoreVoltageSelChange are set only inside fConfigure_Load, so the port list and the voltage
' flag are not acted on while Load fills the controls.
Option Strict Off
Option Explicit On
Friend Class fConfigure
	Inherits System.Windows.Forms.Form
	
	Dim sStr As String
	''' <summary>
	''' True only while fConfigure_Load runs. While it is set, lbCOM_SelectedIndexChanged returns at
	''' once, so filling the port list does not close or rename the port.
	''' </summary>
	Dim JustGotIn As Boolean
	''' <summary>
	''' Set while Load selects the Detect entry, so Combo1_SelectedIndexChanged stores
	''' Voltage_Selection without raising VoltageSelectionChanged.
	''' </summary>
	Dim IgnoreVoltageSelChange As Boolean
	
	Private Sub bEnable_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bEnable.Click
		
		' Any error up to END_OF_ROUTINE jumps to OPEN_PORT_FAILED. That includes Open failing on a
		' missing or busy port. OPEN_PORT_FAILED reports the port name and paints lbCOM red.
		On Error GoTo OPEN_PORT_FAILED
		' PortName and the settings below are applied to a closed port, so any open session is
		' ended first.
		If fTopForm.commPort.IsOpen Then
			fTopForm.commPort.Close()
		End If
		
		fTopForm.commPort.BaudRate = 19200
		fTopForm.commPort.RtsEnable = True
        fTopForm.commPort.Encoding = System.Text.Encoding.Default
		fTopForm.commPort.Handshake = IO.Ports.Handshake.RequestToSend
		
		fTopForm.commPort.Open()

		lbCOM.BackColor = Color.White
		fTopForm.commPort.DiscardInBuffer()
		' DSR held right after opening means the box is already in run mode, so control skips this
		' block and goes to RUN_MODE. Otherwise DTR is dropped and CTS is taken as the sign that
		' the box is connected.
		If Not (fTopForm.commPort.DsrHolding) Then
			fTopForm.commPort.DtrEnable = False
			
			If fTopForm.commPort.CtsHolding Then
				Retries = 0
			Else
				
				' Waits while HundredMsec - Timestamp is 0 to 4. For example, with Timestamp 100
				' the loop continues through HundredMsec 104 and stops at 105. A negative
				' difference also ends the wait, and DoEvents keeps the form responsive meanwhile.
				Timestamp = HundredMsec
				System.Windows.Forms.Application.DoEvents()
				Do While ((HundredMsec - Timestamp < 5) And (HundredMsec - Timestamp >= 0))
					If fTopForm.commPort.CtsHolding Then
						GoTo LOOK_AGAIN
					End If
					System.Windows.Forms.Application.DoEvents()
				Loop 
				
				' Reached when CTS never rose during the wait. SendQuery is cleared and the port
				' is left open.
				Add_Text("ISO-14230 Box is not connected!")
				SendQuery = False
				
				GoTo END_OF_ROUTINE
			End If
			
LOOK_AGAIN: 
			' Five DoEvents passes let pending events run before DSR is sampled again. The input
			' buffer is then cleared of anything that arrived meanwhile.
			System.Windows.Forms.Application.DoEvents()
			System.Windows.Forms.Application.DoEvents()
			System.Windows.Forms.Application.DoEvents()
			System.Windows.Forms.Application.DoEvents()
			System.Windows.Forms.Application.DoEvents()
			
			
			fTopForm.commPort.DiscardInBuffer()
            ' After the pause, DSR held still means RUN mode. Otherwise XMIT_STATUS and
            ' XMIT_REVISION are set in XmitMask and the routine ends.
            If fTopForm.commPort.DsrHolding Then
                GoTo RUN_MODE
            End If
            XmitMask = XmitMask Or XMIT_REVISION
            XmitMask = XmitMask Or XMIT_STATUS
            
            GoTo END_OF_ROUTINE
        End If
        
' Entered directly when DSR was held at open, or from LOOK_AGAIN once DSR is seen. DTR, dropped
' earlier on the LOOK_AGAIN path, is raised here.
RUN_MODE: 
        Add_Text("ISO-14230 Box is Already in RUN Mode!")
        RunMode = True
        fTopForm.commPort.DtrEnable = True
        
END_OF_ROUTINE: 
        ' From here errors are ignored, and the list colour shows only whether the port ended up
        ' open.
        On Error Resume Next
        If fTopForm.commPort.IsOpen() Then
            lbCOM.BackColor = Color.White
        Else
            lbCOM.BackColor = Color.Red
        End If
        Exit Sub
		
OPEN_PORT_FAILED: 
        On Error Resume Next
        MsgBox("Could not open COM port " & fTopForm.commPort.PortName)
        lbCOM.BackColor = Color.Red

    End Sub
	
	''' <summary>
	''' The timer interval is FAST_INTERVAL only when AlternateMethod is on and FastInit is off;
	''' every other combination uses 2000. Check1_CheckStateChanged applies the same rule, so
	''' toggling either box recomputes it.
	''' </summary>
	Private Sub cAlt_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cAlt.CheckStateChanged
		AlternateMethod = CBool(cAlt.CheckState)
		If AlternateMethod And Not (FastInit) Then
			fTop.Timer1.Interval = FAST_INTERVAL
		Else
			fTop.Timer1.Interval = 2000
		End If
		If Loaded Then
			SaveData()
		End If
	End Sub
	
	Private Sub Check2_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check2.CheckStateChanged
		TesterPresent = CBool(Check2.CheckState)
		If Loaded Then
			SaveData()
		End If
	End Sub
	
	''' <summary>
	''' Besides setting CustomTesterPresent, this box enables or disables bBtn5 on fTopForm.
	''' </summary>
	Private Sub Check3_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check3.CheckStateChanged
		If Check3.CheckState = CheckState.Checked Then
			CustomTesterPresent = True
			fTopForm.bBtn5.Enabled = True
		Else
			CustomTesterPresent = False
			fTopForm.bBtn5.Enabled = False
		End If
		If Loaded Then
			SaveData()
		End If
	End Sub
	
	Private Sub Check4_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check4.CheckStateChanged
		Functional = CBool(Check4.CheckState)
		If Loaded Then
			SaveData()
		End If
	End Sub
	
	''' <summary>
	''' Check5_CheckedChanged handles the same box and sets TestMode the same way. This handler also
	''' resets TestRecvStarted. Neither Check5 handler calls SaveData.
	''' </summary>
	Private Sub Check5_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check5.CheckStateChanged
		TestMode = CBool(Check5.CheckState)
		TestRecvStarted = False
	End Sub
	
	Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged
		' Combo1 indices 0, 1 and 2 (Detect, 12V, 24V) map to Voltage_Selection 1, 2 and 3.
		Voltage_Selection = Combo1.SelectedIndex + 1
		'no need for selection 0 (detect) as it is changed below to () after detection complete
		If Loaded Then
			SaveData()
		End If
		
		If Not (IgnoreVoltageSelChange) Then
			VoltageSelectionChanged = True
		End If
	End Sub
	
	Private Sub fConfigure_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Short
		Dim j As Short
		Dim PortListed As Boolean
		
		PortListed = False
		JustGotIn = True
		Combo1.Items.Add("Detect")
		Combo1.Items.Add("12V")
		Combo1.Items.Add("24V")
		' Only Detect (1) and out-of-range values are masked by IgnoreVoltageSelChange. Restoring
		' 2 or 3 runs the change handler normally, which sets VoltageSelectionChanged.
		If Voltage_Selection >= 1 And Voltage_Selection <= 3 Then
			If Voltage_Selection = 1 Then
				IgnoreVoltageSelChange = True 'change to detect later
			End If
			
			Combo1.SelectedIndex = Voltage_Selection - 1
		Else
			IgnoreVoltageSelChange = True
			Combo1.SelectedIndex = 0
		End If
		Combo1.Text = Microsoft.VisualBasic.Compatibility.VB6.Support.GetItemString(Combo1, Combo1.SelectedIndex)
		IgnoreVoltageSelChange = False
		
		' Setting each check box fires its change handler, which writes the same value back to its
		' global.
		If FastInit Then
			Check1.CheckState = CheckState.Checked
		Else
			Check1.CheckState = CheckState.Unchecked
		End If
		If TestMode Then
			Check5.CheckState = CheckState.Checked
		Else
			Check5.CheckState = CheckState.Unchecked
		End If
		
		If Functional Then
			Check4.CheckState = CheckState.Checked
		Else
			Check4.CheckState = CheckState.Unchecked
		End If
		
		If CustomTesterPresent Then
			Check3.CheckState = CheckState.Checked
		Else
			Check3.CheckState = CheckState.Unchecked
		End If
		
		If TesterPresent Then
			Check2.CheckState = CheckState.Checked
		Else
			Check2.CheckState = CheckState.Unchecked
		End If
		
		If AlternateMethod Then
			cAlt.CheckState = CheckState.Checked
		Else
			cAlt.CheckState = CheckState.Unchecked
		End If
		
		
		' Writing the text fires the TextChanged validators, which parse the value back. Hex gives
		' uppercase digits, e.g. 241 becomes F1.
		tSourceAddr.Text = Hex(Source_Address)
		tTargetAddr.Text = Hex(Target_Address)
		tBaud.Text = Microsoft.VisualBasic.Compatibility.VB6.Format(BaudRate, "#0")
		tInter.Text = Microsoft.VisualBasic.Compatibility.VB6.Format(InterByteDelay, "#0")

        tPulseAmount.Text = Microsoft.VisualBasic.Compatibility.VB6.Format(PulseFastAmount, "#0")
        If PulseFast Then
            cPulse.CheckState = CheckState.Checked
        Else
            cPulse.CheckState = CheckState.Unchecked
        End If

		i = 0
		lbCOM.Items.Clear()
		' i counts listed ports, so the entry matching the current port is selected at index i -
		' 1. The current port number is read from the text after "COM" in PortName, e.g. COM12
		' gives 12.
		For j = 0 To 255
			If goodport(j) Then
				
				i = i + 1
				lbCOM.Items.Add("COM" & Microsoft.VisualBasic.Compatibility.VB6.Format(j, "#0"))
				If j = Val(Mid(fTopForm.commPort.PortName, 4)) Then
					lbCOM.SelectedIndex = i - 1
					PortListed = True
				End If
			End If
		Next j
		' If the current port is not listed, the first listed port is chosen here, because
		' JustGotIn stops lbCOM_SelectedIndexChanged from doing it. The port stays closed and is
		' painted red until bEnable_Click reopens it.
		If i > 0 And Not (PortListed) Then
			lbCOM.SelectedIndex = 0
			If fTopForm.commPort.IsOpen Then
				fTopForm.commPort.Close()
			End If
            On Error GoTo CHANGE_BAD
            fTopForm.commPort.PortName = lbCOM.Items(lbCOM.SelectedIndex)
            On Error Resume Next
            lbCOM.BackColor = Color.Red
        End If
        GoTo IN_GOOD
' Reached when the rename throws. The colour then shows whether the port is still open.
CHANGE_BAD: 
        On Error Resume Next
        lbCOM.BackColor = Color.Red
        If fTopForm.commPort.IsOpen() Then
            lbCOM.BackColor = Color.White
        Else
            lbCOM.BackColor = Color.Red
        End If
IN_GOOD: 
        JustGotIn = False

    End Sub
	
	
	Private Sub Check1_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.CheckStateChanged
		FastInit = CBool(Check1.CheckState)
		If AlternateMethod And Not (FastInit) Then
			fTop.Timer1.Interval = FAST_INTERVAL
		Else
			fTop.Timer1.Interval = 2000
		End If
		If Loaded Then
			SaveData()
		End If
	End Sub
	
	Private Sub tBaud_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tBaud.TextChanged
		Dim Temp As Double
		
		
		Temp = Val(tBaud.Text)
		' Accepts 1000 to 10417. Val reads the leading number, so "9600x" gives 9600, while
		' non-numeric text gives 0 and is rejected. Rejected text leaves BaudRate unchanged.
		If Temp < 1000 Or Temp > 10417 Then
			tBaud.BackColor = Color.Red
		Else
			tBaud.BackColor = Color.White
			
			BaudRate = Temp
			BaudRateChanged = True
			If Loaded Then
				SaveData()
			End If
		End If
	End Sub
	
	Private Sub tInter_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tInter.TextChanged
		Dim Temp As Double
		
		
		Temp = Val(tInter.Text)
		' Accepts 0 to 51. Empty text reads as 0 and is accepted.
		If Temp < 0 Or Temp > 51 Then
			tInter.BackColor = Color.Red
		Else
			tInter.BackColor = Color.White
			
			InterByteDelay = Temp
			InterByteChanged = True
			If Loaded Then
				SaveData()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Parses one or two hex digits by hand, in either case. For "1F", '1' gives 1, then 'F' (code
	''' 70) gives 1 * 16 + 15 = 31. A bad character paints the box red without saving, but any
	''' digits already read have been stored in Source_Address.
	''' </summary>
	Private Sub tSourceAddr_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tSourceAddr.TextChanged
		Dim J As Short
		Dim i As Short
		If Len(tSourceAddr.Text) > 2 Or Len(tSourceAddr.Text) < 1 Then GoTo TOO_SMALL_OR_BIG
        For i = 1 To Len(tSourceAddr.Text)
            J = Asc(Mid(tSourceAddr.Text, i, 1))
            If J >= 48 And J <= 57 Then
                If i = 1 Then
                    Source_Address = J - 48
                Else
                    Source_Address = Source_Address * 16
                    Source_Address = Source_Address + J - 48
                End If
            ElseIf J >= 97 And J <= 102 Then
                If i = 1 Then
                    Source_Address = J - 97 + 10
                Else
                    Source_Address = Source_Address * 16
                    Source_Address = Source_Address + J - 97 + 10
                End If
            ElseIf J >= 65 And J <= 70 Then
                If i = 1 Then
                    Source_Address = J - 65 + 10
                Else
                    Source_Address = Source_Address * 16
                    Source_Address = Source_Address + J - 65 + 10
                End If
            Else
                GoTo TOO_SMALL_OR_BIG
            End If
        Next i

        tSourceAddr.BackColor = Color.White
        If Loaded Then
            SaveData()
        End If
        Exit Sub
TOO_SMALL_OR_BIG:
        tSourceAddr.BackColor = Color.Red
    End Sub
	
	''' <summary>
	''' Same hex parse as tSourceAddr_TextChanged, writing Target_Address instead.
	''' </summary>
	Private Sub tTargetAddr_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tTargetAddr.TextChanged
		Dim J As Short
		Dim i As Short
		
		If Len(tTargetAddr.Text) > 2 Or Len(tTargetAddr.Text) < 1 Then GoTo TOO_SMALL_OR_BIG
        For i = 1 To Len(tTargetAddr.Text)
            J = Asc(Mid(tTargetAddr.Text, i, 1))
            If J >= 48 And J <= 57 Then
                If i = 1 Then
                    Target_Address = J - 48
                Else
                    Target_Address = Target_Address * 16
                    Target_Address = Target_Address + J - 48
                End If
            ElseIf J >= 97 And J <= 102 Then
                If i = 1 Then
                    Target_Address = J - 97 + 10
                Else
                    Target_Address = Target_Address * 16
                    Target_Address = Target_Address + J - 97 + 10
                End If
            ElseIf J >= 65 And J <= 70 Then
                If i = 1 Then
                    Target_Address = J - 65 + 10
                Else
                    Target_Address = Target_Address * 16
                    Target_Address = Target_Address + J - 65 + 10
                End If
            Else
                GoTo TOO_SMALL_OR_BIG
            End If
        Next i

        tTargetAddr.BackColor = Color.White
        If Loaded Then
            SaveData()
        End If
        Exit Sub
TOO_SMALL_OR_BIG:
        tTargetAddr.BackColor = Color.Red
    End Sub

    ''' <summary>
    ''' Sets the caption of bBtn3 on fTopForm. With test mode on, the caption offers to start or
    ''' stop the test sequence depending on XmitTestSequence; with it off, the button sends the
    ''' selected message.
    ''' </summary>
    Private Sub Check5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check5.CheckedChanged
        If Check5.Checked Then
            If XmitTestSequence Then
                fTopForm.bBtn3.Text = "Stop Test Sequence"
            Else
                fTopForm.bBtn3.Text = "Send Test Sequence"
            End If
            TestMode = True
        Else
            fTopForm.bBtn3.Text = "Send Selected Message"
            TestMode = False
        End If
    End Sub

    Private Sub lbCOM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbCOM.SelectedIndexChanged
        If JustGotIn Then Exit Sub

        ' PortName can only change on a closed port, so the port is closed first. The list turns
        ' red because the port stays closed until bEnable_Click opens it; a failed rename also
        ' paints it red.
        On Error GoTo CHANGE_BAD
        If fTopForm.commPort.IsOpen() Then
            fTopForm.commPort.Close()
        End If
        fTopForm.commPort.PortName = lbCOM.Items(lbCOM.SelectedIndex)
        lbCOM.BackColor = Color.Red
        If Loaded Then
            SaveData()
        End If
        Exit Sub
CHANGE_BAD:
        On Error Resume Next
        lbCOM.BackColor = Color.Red

    End Sub

    Private Sub tPulseAmount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tPulseAmount.TextChanged
        On Error GoTo CHANGE_BAD
        ' Val then CInt: "2.5" rounds to 2 and "3.5" to 4 by banker's rounding. A number too large
        ' for Integer makes CInt throw, and the box turns red.
        PulseFastAmount = CInt(Val(tPulseAmount.Text))
        tPulseAmount.BackColor = Color.White
        If Loaded Then
            SaveData()
        End If
        On Error Resume Next
        Exit Sub
CHANGE_BAD:
        On Error Resume Next
        tPulseAmount.BackColor = Color.Red
    End Sub

    Private Sub cPulse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cPulse.CheckedChanged
        ' CBool of the check state treats both Checked and Indeterminate as True.
        PulseFast = CBool(cPulse.CheckState)
        If Loaded Then
            SaveData()
        End If
    End Sub
End Class
