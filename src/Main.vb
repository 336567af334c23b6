' Module-level state and routines for talking to an ISO-14230 interface box over the serial port
' fTopForm.commPort. Send_Message frames outgoing bytes with a header and two checksum bytes.
' Incoming bytes are fed to ProcessInitMode, a state machine that checks the "RESP:" framing and
' checksums and then calls HandleRecvMessage. HandleRecvMessage reads the reply according to
' RecvExpected and can move the session into run mode through a DTR/DSR handshake. RecvExpected
' and RecvExpectedLen must be set before a reply arrives, and every status line goes through
' Add_Text to the terminal box and the optional log.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Module Main
	''' <summary>
	''' Each XMIT_ value is a distinct power of two, so several requests can be ORed together in
	''' XmitMask, while RecvExpected holds exactly one of them when HandleRecvMessage matches a
	''' reply.
	''' </summary>
	Public Const XMIT_STATUS As Long = 1
	Public Const XMIT_REVISION As Long = 2
	Public Const XMIT_RUN As Long = 4
	Public Const XMIT_FAST_INIT As Long = 8
	Public Const XMIT_SLOW_INIT As Long = 16
	Public Const XMIT_CLEAR As Long = 32
	Public Const XMIT_KEYWORD As Long = 64
	Public Const XMIT_BAUD As Long = 128
	Public Const XMIT_INTERBYTE As Long = 256
	Public Const XMIT_VOLTAGE As Long = 512
	Public Const XMIT_SYSTEM_ID As Long = 1024
	Public Const XMIT_PULSE_INIT As Long = 2048
	Public Const FAST_INTERVAL As Integer = 100

	Public AlternateMethod As Boolean
	Public CarbInit As Boolean
	Public logging As Boolean
	Public logfilesize As Integer
	Public InterByteDelay As Short
	Public InterByteChanged As Boolean
	Public BaudRateChanged As Boolean
	Public BaudRate As Long
	Public RunMode As Boolean
	Public TestMode As Boolean
	Public Functional As Boolean
	Public TestRecvStarted As Boolean
	Public TimeVal As Short
	Public Quit As Boolean
	Public FastInit As Boolean
	Public CustomTesterPresent As Boolean
	Public TesterPresent As Boolean
	Public Voltage_Selection As Short
	Public VoltageSelectionChanged As Boolean
	Public Loaded As Boolean
	Public Selected_Message As Short
	Public Tester_Present_Message As Short
	Public Number_of_Messages As Short
	Public Source_Address As Short
	Public Target_Address As Short
	Public SendHeader As String
	Public ErrorCode As Byte
	Public HexNum As Short
	Public inAddText As Boolean
	Public HundredMsec As Short
	Public in_Timer2 As Boolean
	Public Retries As Short
	Public TestChar As Byte
	Public SendQuery As Boolean
	Public DSRwait As Boolean
	Public KeyWord As Integer
	Public Timestamp As Short
	Public RecvDataStamp As Short
	Public InMiddleOfMessage As Boolean
	Public fTopForm As fTop
	''' <summary>
	''' ProcessInitMode state: 0 is hunting for the header, 1 to 4 follow the header letters, 5 to 7
	''' take data bytes, and 8 and 9 take the two checksum bytes; it persists between calls, so a
	''' reply split across reads carries on where it stopped.
	''' </summary>
	Public RecvState As Integer
	Public RecvChecksum As Short
	Public RecvByte As Integer
	Public RecvByte2 As Integer
	Public RecvExpectedLen As Integer
	''' <summary>
	''' Sum of the reply before its latest byte, so the checksum byte can be compared against a sum
	''' that excludes itself.
	''' </summary>
	Public PreRecvChecksum As Short
	Public XmitMask As Long
	Public ResponseWaitTime As Integer
	Public ResponseLoopTime As Integer
	Public RecvExpected As Long
	Public KeyInitFlag As Boolean
	Public MessageBytes As Integer
	Public Message As String = ""
	Public sStr As String = ""
	Public Waiting As Boolean = False
	Public VoltageArguments As String = ""
	Public FastInitArguments As String = ""
	Public SlowInitArguments As String = ""
	Public BaudArguments As String = ""
	Public InterbyteArguments As String = ""
	Public XmitTestSequence As Boolean = False
	Public InvisibleClear As Boolean = False
	Public goodport(256) As Boolean
	Public SystemID As Integer = 0
	Public PulseFast As Boolean = False
	Public PulseFastAmount As Integer = 0

	'This procedure saves configuration values to an ISO-14230 file.
	Public Sub SaveData()
		On Error GoTo MakeFileErr
		' After the file opens, the handler switches to WriteFileErr so that write failures also
		' close file number 1.
		FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.CFG", OpenMode.Output)
		On Error GoTo WriteFileErr
		' One value per line in a fixed order, with booleans written as "1" or "0"; position is
		' the only key, so adding or reordering fields changes the file format.
		PrintLine(1, fTopForm.commPort.PortName)
		If FastInit Then
			PrintLine(1, "1")
		Else
			PrintLine(1, "0")
		End If
		PrintLine(1, Selected_Message)
		PrintLine(1, Source_Address)
		PrintLine(1, Target_Address)
		If TesterPresent Then
			PrintLine(1, "1")
		Else
			PrintLine(1, "0")
		End If
		If CustomTesterPresent Then
			PrintLine(1, "1")
		Else
			PrintLine(1, "0")
		End If
		PrintLine(1, Tester_Present_Message)
		PrintLine(1, Voltage_Selection)
		If Functional Then
			PrintLine(1, "1")
		Else
			PrintLine(1, "0")
		End If
		PrintLine(1, BaudRate)
		PrintLine(1, InterByteDelay)
		If AlternateMethod Then
			PrintLine(1, "1")
		Else
			PrintLine(1, "0")
		End If
		If PulseFast Then
			PrintLine(1, "1")
		Else
			PrintLine(1, "0")
		End If
		PrintLine(1, PulseFastAmount)
		FileClose(1)
		Exit Sub
MakeFileErr:
		' Resume Next keeps a failing MsgBox or FileClose from re-entering the handler.
		On Error Resume Next
		MsgBox("Error opening KWP2000.CFG for writing!")
		Exit Sub
WriteFileErr:
		On Error Resume Next
		MsgBox("Error writing to KWP2000.CFG!")
		FileClose(1)
	End Sub
	
	'This procedure adds the header and checksum before transmitting the message.
	Public Sub Send_Message(ByRef SendMessage As String)
		
		' sendchecksum runs as a sum modulo 256 over the header and then the message, e.g. bytes
		' 10H and F5H sum to 105H, which wraps to 05H, giving a trailer of 05H then FAH.
		Dim Location As Short
		Dim sendchecksum As Short
		
		sendchecksum = 0
		For Location = 1 To Len(SendHeader)
			sendchecksum = sendchecksum + Asc(Mid(SendHeader, Location, 1))
			If sendchecksum >= 256 Then
				sendchecksum = sendchecksum - 256
			End If
		Next Location

		' Previous output must drain and CTS must be up before sending; DoEvents keeps the form
		' responsive and lets Quit be set to break every wait.
		While (My.Forms.fTop.commPort.BytesToWrite > 0 And Not Quit)
			System.Windows.Forms.Application.DoEvents()
		End While
		
		While (Not fTopForm.commPort.CtsHolding And Not Quit)
			System.Windows.Forms.Application.DoEvents()
		End While
		If Quit Then Exit Sub

		' The header goes out in one write, but message bytes go one at a time, each waiting for
		' CTS and an empty output buffer, so the box's flow control is honoured per byte.
		fTopForm.commPort.Write(SendHeader)

		While (My.Forms.fTop.commPort.BytesToWrite > 0 And Not Quit)
			System.Windows.Forms.Application.DoEvents()
		End While
		
		For Location = 1 To Len(SendMessage)
			sendchecksum = sendchecksum + Asc(Mid(SendMessage, Location, 1))
			If sendchecksum >= 256 Then
				sendchecksum = sendchecksum - 256
			End If
			While (Not fTopForm.commPort.CtsHolding And Not Quit)
				System.Windows.Forms.Application.DoEvents()
			End While
			' Quitting mid-message leaves a partial frame with no checksum bytes.
			If Quit Then GoTo tExit
			fTopForm.commPort.Write(Mid(SendMessage, Location, 1))
			While (My.Forms.fTop.commPort.BytesToWrite > 0 And Not Quit)
				System.Windows.Forms.Application.DoEvents()
			End While
		Next Location
		
		While (Not fTopForm.commPort.CtsHolding And Not Quit)
			System.Windows.Forms.Application.DoEvents()
		End While
		If Quit Then GoTo tExit
		' Checksum followed by its complement to 255, the same trailer ProcessInitMode checks on
		' replies.
		fTopForm.commPort.Write(VB.Chr(sendchecksum) & VB.Chr(255 - sendchecksum))
		While (My.Forms.fTop.commPort.BytesToWrite > 0 And Not Quit)
			System.Windows.Forms.Application.DoEvents()
		End While
tExit: 
	End Sub
	
	'This procedure handles all directly received message responses from a recent transmission.
	Public Sub HandleRecvMessage()
		' RecvExpected decides how RecvByte and RecvByte2 are read; most replies carry one status
		' byte, where "O" means OK and any other value is kept in ErrorCode for DisplayErrorCode.
		Select Case RecvExpected
			Case XMIT_STATUS
				ErrorCode = RecvByte
				If ErrorCode = Asc("O") Then
					Add_Text("ISO-14230 Box Ready.")
				Else
					DisplayErrorCode()
				End If
			Case XMIT_REVISION 
				'Display the revision number
				Add_Text("ISO-14230 RS232 Revision" & Str(RecvByte))
			Case XMIT_RUN
				' Run mode entered
				ErrorCode = RecvByte
				If ErrorCode = Asc("O") Then
					' Raising DTR and then blocking until the box raises DSR, or Quit is set, is
					' the handshake for entering run mode.
					Waiting = True
					' Run mode begins only once the box answers with DSR. Input received before that
					' point is discarded so it is not parsed as a reply.
					fTopForm.commPort.DtrEnable = True   ' Clear the K-Line to ready for run mode
					If TestMode Then fTopForm.bBtn5.Enabled = True
					DSRwait = True
					Do Until (fTopForm.commPort.DsrHolding Or Quit)
						System.Windows.Forms.Application.DoEvents()
					Loop 
					fTopForm.commPort.DiscardInBuffer()
					TestRecvStarted = False
					Waiting = False
					RunMode = True
					Add_Text("Run mode entered")
				Else
					DisplayErrorCode()
					fTopForm.commPort.DtrEnable = False 'Unclear the K-Line
				End If
			Case XMIT_FAST_INIT
				'Fast Init Complete
				ErrorCode = RecvByte
				If ErrorCode = Asc("O") Then
					Add_Text("Fast initialized.")
					Get_Keyword(True)
				Else
					DisplayErrorCode()
				End If
			Case XMIT_SLOW_INIT
				'Slow Init Complete
				'The Keyword follows.
				ErrorCode = RecvByte
				If ErrorCode = Asc("O") Then
					' With AlternateMethod, no keyword is fetched: DTR is raised, RTS handshaking
					' is switched on and run mode starts at once without waiting for DSR.
					If AlternateMethod Then
						My.Forms.fTop.commPort.DtrEnable = True
						My.Forms.fTop.commPort.Handshake = System.IO.Ports.Handshake.RequestToSend
						RunMode = True
						Add_Text("Slow initialized.")
					Else
						Add_Text("Slow initialized.")
						Get_Keyword(True)
					End If
				Else
					DisplayErrorCode()
				End If
			Case XMIT_CLEAR
				'Buffers Cleared.
				'No data given.  Nothing left to do.
				ErrorCode = RecvByte
				If ErrorCode = Asc("O") Then
					If Not InvisibleClear Then
						Add_Text("ISO-14230 Buffers cleared.")
					End If
					' InvisibleClear is one-shot, reset after each successful clear so only the
					' next clear is silent.
					InvisibleClear = False
				Else
					DisplayErrorCode()
				End If
				
			Case XMIT_KEYWORD
				' High byte first: RecvByte 8FH and RecvByte2 EFH give 8FEFH.
				KeyWord = RecvByte
				KeyWord = KeyWord * 256
				KeyWord = KeyWord + RecvByte2
				' KeyInitFlag, set by Get_Keyword, is True when the request followed an init, so
				' the session goes on into run mode and sends a tester present; otherwise the
				' keyword is only reported.
				If KeyInitFlag Then
					Add_Text("Initialized with Keyword " & Hex(KeyWord) & "H")
					'Go to RUN mode
					Add_Text("Going to RUN Mode...")
					fTopForm.commPort.DtrEnable = True   ' Clear the K-Line to ready for run mode
					DSRwait = True
					Do Until (fTopForm.commPort.DsrHolding Or Quit)
						System.Windows.Forms.Application.DoEvents()
					Loop 
					TestRecvStarted = False
					Waiting = False
					RunMode = True
					Add_Text("Run mode entered")
					fTopForm.SendTesterPresent()
				Else
					Add_Text("Most recent initialization had Keyword of " & Hex(KeyWord) & "H")
				End If
			Case XMIT_BAUD
				'Baud Rate Set
				'No data given.  Nothing left to do.
				ErrorCode = RecvByte
				If ErrorCode = Asc("O") Then
					Add_Text("Baud Rate" & Str(BaudRate) & " Sent OK.")
				Else
					DisplayErrorCode()
				End If
			Case XMIT_INTERBYTE
				'Interbyte Delay Set Byte
				'No data given.  Nothing left to do.
				ErrorCode = RecvByte
				If ErrorCode = Asc("O") Then
					Add_Text("InterByte Delay" & Str(InterByteDelay) & " ms Sent OK.")
				Else
					DisplayErrorCode()
				End If
			Case XMIT_VOLTAGE
				'Voltage Level Set
				'No data given.  Nothing left to do.
				ErrorCode = RecvByte
				If ErrorCode = Asc("O") Then
					' VoltageArguments holds the one argument byte that was sent; only 0, 12 and
					' 24 get their own text.
					If VoltageArguments = Chr(0) Then
						Add_Text("Voltage Selection Set to Auto-Detect OK.")
					Else
						If VoltageArguments = Chr(12) Then
							Add_Text("Voltage Selection Set to 12V Load OK.")
						Else
							If VoltageArguments = Chr(24) Then
								Add_Text("Voltage Selection Set to 24V Load OK.")
							Else
								Add_Text("Voltage Selection Set to Unknown Value OK.")
							End If
						End If
					End If
				Else
					DisplayErrorCode()
				End If
			Case XMIT_SYSTEM_ID
				SystemID = RecvByte
				SystemID = SystemID * 256
				SystemID = SystemID + RecvByte2
				Add_Text("Most recent initialization had System ID of " & Hex(SystemID) & "H")
			Case XMIT_PULSE_INIT
				'Pulse Init Complete
				ErrorCode = RecvByte
				If ErrorCode = Asc("O") Then
					Add_Text("Pulse initialized.")
					My.Forms.fTop.commPort.DtrEnable = True   ' Clear the K-Line to ready for run mode
					My.Forms.fTop.commPort.Handshake = System.IO.Ports.Handshake.RequestToSend
					RunMode = True
				Else
					DisplayErrorCode()
				End If
				Exit Select
			Case Else
				Add_Text("Got Response; Expected Unknown Message " & RecvExpected.ToString)
		End Select
	End Sub
	
	'This procedure retrieves the init keyword when explicitly asked for and added to all the init
	'commands.  This consists of adding the keyqord code to the KW2000 box's transmit list.
	Public Sub Get_Keyword(ByRef initflag As Boolean)
		
		On Error GoTo ConnectionLostError
		
		' Stored for HandleRecvMessage, which reads it when the keyword reply arrives.
		KeyInitFlag = initflag
		
		If Not fTopForm.commPort.IsOpen Then
			MsgBox("Need to open COM port first.")
			Exit Sub
		End If

		' Only queues request bits; nothing is transmitted here, and ORing keeps any requests
		' already pending in XmitMask.
		XmitMask = XmitMask Or XMIT_KEYWORD

		' A slow init done with AlternateMethod also requests the system ID.
		If (Not FastInit) And (AlternateMethod = True) Then
			XmitMask = XmitMask Or XMIT_SYSTEM_ID
		End If

		Exit Sub
ConnectionLostError:  ' The port has probably been disconnected
		On Error Resume Next
		Add_Text("The port is not accessible at this time.")
	End Sub

	Public Sub ProcessInitMode(ByVal recvstr As String)
		Dim tempchar As String
		
		'Process characters until exhausted.
		While recvstr <> ""
			tempchar = VB.Left(recvstr, 1)
			recvstr = Mid(recvstr, 2)
			' Taken before adding this byte, so in state 8 it equals the sum from "R" through the
			' last data byte.
			PreRecvChecksum = RecvChecksum
			RecvChecksum = RecvChecksum + Asc(tempchar)
			RecvChecksum = RecvChecksum And 255
			Select Case RecvState
				
				Case 0
					' The sum restarts at this byte, dropping whatever built up while hunting;
					' only "R" advances the state.
					RecvChecksum = Asc(tempchar)
					If tempchar = "R" Then
						RecvState = 1
					End If
					
				Case 1
					If tempchar = "E" Then
						RecvState = 2
					Else
						' A stray "R" inside the header is taken as the start of a new header,
						' with the sum restarted on it, so "RRESP:" still synchronises after one
						' error line.
						If tempchar = "R" Then
							'Error!
							Add_Text("RX: Bad Header")
							RecvChecksum = Asc(tempchar)
							'State stays the same
							RecvState = 1
						Else
							'Error!
							Add_Text("RX: Bad Header")
							RecvState = 0
						End If
					End If
					
				Case 2
					If tempchar = "S" Then
						RecvState = 3
					Else
						If tempchar = "R" Then
							'Error!
							RecvChecksum = Asc(tempchar)
							Add_Text("RX: Bad Header")
							RecvState = 1
						Else
							'Error!
							Add_Text("RX: Bad Header")
							RecvState = 0
						End If
					End If
					
				Case 3
					If tempchar = "P" Then
						RecvState = 4
					Else
						If tempchar = "R" Then
							'Error!
							Add_Text("RX: Bad Header")
							RecvChecksum = Asc(tempchar)
							RecvState = 1
						Else
							'Error!
							Add_Text("RX: Bad Header")
							RecvState = 0
						End If
					End If
					
				Case 4
					If tempchar = ":" Then
						RecvState = 5
					Else
						If tempchar = "R" Then
							'Error!
							Add_Text("RX: Bad Header")
							RecvChecksum = Asc(tempchar)
							RecvState = 1
						Else
							'Error!
							Add_Text("RX: Bad Header")
							RecvState = 0
						End If
					End If
					
				Case 5 'First Byte grabbed.  Keyword Follows.
					RecvByte = Asc(tempchar)
					' With length 1, the byte goes to RecvByte; with length 2, it goes to RecvByte
					' and the next to RecvByte2; with length 3, state 6 overwrites RecvByte with
					' the second byte and state 7 puts the third in RecvByte2, so the first byte
					' only counts toward the checksum.
					If RecvExpectedLen = 1 Then
						RecvState = 8 'Next checksum
					Else
						RecvState = 6 'More data
					End If
					
				Case 6 '2nd Byte grabbed.  Keyword Follows.
					If RecvExpectedLen = 3 Then
						RecvByte = Asc(tempchar)
						RecvState = 7 'More data
					Else
						RecvByte2 = Asc(tempchar) 'Grab the secondbyte
						RecvState = 8 'Next checksum
					End If
					
				Case 7 'This state occurs on the 3rd byte of the Keyword.
					RecvByte2 = Asc(tempchar) 'Grab the secondbyte
					RecvState = 8
					
				Case 8
					If PreRecvChecksum = Asc(tempchar) Then
						RecvState = 9
						RecvChecksum = PreRecvChecksum
					Else 'Error!
						RecvState = 0
						Add_Text("RX: Bad Checksum")
					End If
					
					
				Case 9
					If (255 - PreRecvChecksum) = Asc(tempchar) Then
						RecvState = 0
						' Waiting is cleared and the state reset before dispatch, because
						' HandleRecvMessage may block waiting for DSR and later bytes must start a
						' new frame.
						Waiting = False
						HandleRecvMessage()
					Else 'Error!
						Add_Text("RX: Bad Checksum")
						RecvState = 0
					End If
					
				Case Else
					Add_Text("RX: Bad State in State machine")
					RecvState = 0
			End Select
		End While
	End Sub
	
	'This procedure displays the error code returned by the KWP2000 box and puts it into
	'text format for easy readibility.
	Public Sub DisplayErrorCode()
		
		' Codes 0 to 15 report line and ECU faults, 32 to 33 and 48 to 49 report the PC link, "O"
		' reports OK, and 224 and 255 report box faults; any other code is shown in hex.
		Select Case ErrorCode
			Case 0 ' ERR_LBREAK_BOTH	
				Add_Text("Failed to assert K and L lines low.")
			Case 1 ' ERR_LBREAK_KLINE
				Add_Text("Failed to assert K line low.")
			Case 2 ' ERR_LBREAK_LLINE
				Add_Text("Failed to assert L line low.")
			Case 3 ' ERR_HBREAK_BOTH
				Add_Text("Failed to release K and L lines high.")
			Case 4 ' ERR_HBREAK_KLINE
				Add_Text("Failed to release K line high.")
			Case 5 ' ERR_HBREAK_LLINE
				Add_Text("Failed to release L line high.")
			Case 6 '    ERR_SHORT_KL_LOW
				Add_Text("K and L lines are shorted low.")
			Case 7 ' ERR_SHORT_K_LOW
				Add_Text("K line is shorted low.")
			Case 8 ' ERR_SHORT_L_LOW
				Add_Text("L line is shorted low.")
			Case 9 ' ERR_NODATA
				Add_Text("No response received from ECU to initialization.")
			Case 10 '    ERR_SYNCBYTE
				Add_Text("Improper synchronization byte received.")
			Case 11 '    ERR_IBYTE
				Add_Text("Improper inverse address byte received.")
			Case 12 '    ERR_COM_START1
				Add_Text("Improper Start Communications Positive Response received.")
			Case 13 '    ERR_COM_START2
				Add_Text("Bad Start Communications Positive Response checksum.")
			Case 14 '    ERR_KB_BUSY
				Add_Text("Error: Bus Busy.")
			Case 15 '    ERR_KB_BUFFER_OVERFLOW
				Add_Text("Error K-Line Receive Buffer Overflow.")
			Case 32 ' ERR_PC_CHECKSUM
				Add_Text("Received invalid checksum from PC.")
			Case 33 ' ERR_PC_CMD
				Add_Text("Received invalid command from PC.")
			Case 48 ' ERR_PC_RX_OVERFLOW
				Add_Text("Receive (from PC to ISO-14230 box) buffer overflow.")
			Case 49 ' ERR_PC_TX_OVERFLOW
				Add_Text("Transmit (from ISO-14230 box to PC) buffer overflow.")
			Case Asc("O")
				Add_Text("ISO-14230 Box status OK.")
			Case 224 ' Flash ROM checksum error
				Add_Text("FLASH ROM Checksum Error.")
			Case 255 ' ISO-14230 Box did not respond
				Add_Text("Error communicating with ISO-14230 box.")
			Case Else
				Add_Text("ISO-14230 Box returned error code " & Hex(ErrorCode) & "H")
		End Select
	End Sub
	
	'This procedure adds text to the terminal screen and optionally to the log file.
	Public Sub Add_Text(ByRef sStr As String)
		
		' The parameter sStr hides the module-level sStr, so the shared field is neither read nor
		' changed here.
		Dim Temp As Integer

		' inAddText stays True for the whole call and is cleared on both exit paths.
		inAddText = True

		If logging Then
			On Error GoTo LogErr
			' File number 3 must be open while logging is True; the size adds 4 for ": " and the
			' line end PrintLine writes.
			logfilesize = logfilesize + 4 + Len(TimeString) + Len(sStr)
			PrintLine(3, TimeString & ": " & sStr)
			GoTo ShowText
LogErr:  ' Can't save to log file, show message
			On Error Resume Next
			' A write failure turns logging off and closes the log, so later calls go straight to
			' the terminal.
			logging = False
			MsgBox("Error Saving to Log File!  Saved " & VB6.Format(logfilesize, "#0") & " bytes already.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Error")
			' The log is closed after a write failure, and logging ends with it.
			On Error GoTo CannotCloseLog
			FileClose(3)
			GoTo ShowText
CannotCloseLog:
			On Error Resume Next
			MsgBox("Error closing Log File!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Error")
		End If
ShowText:
		' Any error while appending jumps to TrimText, as does a full box.
		On Error GoTo TrimText
		' The two 2s count ": " and vbCrLf.
		If Len(fTopForm.tTerminalWindow.Text) + Len(sStr) + Len(TimeString) + 2 + 2 <= fTopForm.tTerminalWindow.MaxLength Then
			fTopForm.tTerminalWindow.Text = fTopForm.tTerminalWindow.Text & TimeString & ": " & sStr & vbCrLf
			' Moving the caret to the end and scrolling keeps the newest line in view.
			fTopForm.tTerminalWindow.SelectionStart = Len(My.Forms.fTop.tTerminalWindow.Text) - 1
			fTopForm.tTerminalWindow.SelectionLength = 0
			fTopForm.tTerminalWindow.ScrollToCaret()
			On Error Resume Next
			inAddText = False
			Exit Sub
		End If
TrimText: ' Terminal box is full, drop the oldest eighth of its text
		' Temp is one eighth of the length, and Right keeps Len - Temp + 1 characters: with 8000
		' characters, Temp is 1000 and 7001 remain before the new line is added. The cut falls on
		' a character count, so the first remaining line may be partial.
		Temp = CInt(Len(fTopForm.tTerminalWindow.Text) / 8)
		If Temp <= Len(fTopForm.tTerminalWindow.Text) Then
			fTopForm.tTerminalWindow.Text = VB.Right(fTopForm.tTerminalWindow.Text, Len(fTopForm.tTerminalWindow.Text) - Temp + 1)
			fTopForm.tTerminalWindow.Text = fTopForm.tTerminalWindow.Text & TimeString & ": " & sStr & vbCrLf
		Else
			fTopForm.tTerminalWindow.Text = TimeString & ": " & sStr & vbCrLf
		End If
		fTopForm.tTerminalWindow.SelectionStart = Len(My.Forms.fTop.tTerminalWindow.Text) - 1
		fTopForm.tTerminalWindow.SelectionLength = 0
		fTopForm.tTerminalWindow.ScrollToCaret()
		On Error Resume Next
		inAddText = False
	End Sub
End Module
