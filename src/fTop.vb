' Main window of a tool that drives an ISO-14230 interface box over a COM port and shows traffic
' in a terminal text box. Box commands are queued: buttons and Timer1 set bits in Main.XmitMask
' and fill argument strings. Timer2 sends one queued command per tick, arms a tick countdown
' through Main.Waiting, and reads and routes incoming bytes. DTR and DSR carry run mode: code
' leaves run mode by dropping DTR and waiting for DSR to fall, and Timer2 resets to init mode
' itself when DSR drops under a raised DTR. State is shared through the Main module, and fTop_Load
' runs first to probe ports, read KWP2000.CFG and raise the flags that make Timer1 push settings
' to the box.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Windows.Forms
Partial Friend Class fTop
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Keeps its value between Timer2 ticks, so the sequence resumes where the previous tick
    ''' stopped; it runs 1, 2, ... 255, 0 and wraps by masking with 255.
    ''' </summary>
    Private TestSequenceByte As Integer = 0  ' track which byte is sent next in test sequence
    ''' <summary>
    ''' Only queues the RUN request unless Main already reports run mode; apart from the IsOpen
    ''' check, the handler never touches the port.
    ''' </summary>
    Private Sub bRun_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bRun.Click
        On Error GoTo ConnectionLostError
        If Not commPort.IsOpen Then
            MsgBox("Need to open COM port first.")
            Exit Sub
        End If
        On Error Resume Next
        If Main.RunMode Then
            Main.Add_Text("Already in RUN mode!")
        Else
            ' XMIT_RUN queues the RUN request "G"; Timer2 sends it on a later tick once no other
            ' command is waiting.
            Main.XmitMask = Main.XmitMask Or Main.XMIT_RUN
        End If
        Exit Sub
ConnectionLostError:
        On Error Resume Next
        Main.Add_Text("The port is not accessible at this time.")
    End Sub
    ''' <summary>
    ''' Closes the log before shutdown; if FileClose fails, the error handler lands on QuitProgram,
    ''' so shutdown proceeds either way.
    ''' </summary>
    Private Sub fTop_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        On Error GoTo QuitProgram
        If Main.Logging Then
            Main.Logging = False
            FileClose(3)
        End If
QuitProgram:
        On Error Resume Next
        ' Quit makes every DoEvents wait loop exit. ExitTimer then calls Form_Terminate
        ' 200 ms later, which ends the program.
        Main.Quit = True
        ExitTimer.Enabled = True
    End Sub
    Private Sub bBtn1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bBtn1.Click
        fConfigure.Show()
        fConfigure.BringToFront()
        fConfigure.Focus()
    End Sub
    Private Sub bBtn2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bBtn2.Click
        fMsgWindow.Show()
        fMsgWindow.BringToFront()
        fMsgWindow.Focus()
    End Sub
    ''' <summary>
    ''' Has two roles: in test mode it toggles the counting sequence that Timer2 sends, and
    ''' otherwise it sends the selected line of KWP2000.MSG byte by byte.
    ''' </summary>
    Private Sub bBtn3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bBtn3.Click
        Dim MsgRecNum As Short
        On Error GoTo ConnectionLostError
        If Not commPort.IsOpen Then
            MsgBox("Need to open COM port first.")
            Exit Sub
        End If
        If Main.TestMode Then
            If Main.XmitTestSequence Then
                Main.XmitTestSequence = False
                bBtn3.Text = "Send Test Sequence"
            Else
                ' Starting the sequence needs DSR high, the run-mode signal; stopping it needs no
                ' check.
                If Not commPort.DsrHolding Then
                    MsgBox("Need to enter RUN mode first.")
                    Exit Sub
                Else
                    Main.XmitTestSequence = True
                    bBtn3.Text = "Stop Test Sequence"
                End If
            End If
            Exit Sub
        End If
        ' Message numbers start at 1, so 0 or a negative value means no message has been chosen.
        If Main.Selected_Message < 1 Then
            MsgBox("No message selected.")
            Exit Sub
        End If
        ' Kept disabled while the file is read and the bytes go out, because the DoEvents waits
        ' below would otherwise let a second click start a second send.
        bBtn3.Enabled = False
        On Error GoTo OpenMessageFileError
        FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.MSG", OpenMode.Input)
        On Error GoTo ReadMessageFileError
        ' Input reads one delimited field per call, so N reads leave record N in Main.sStr; a file
        ' with fewer than N records raises an error that jumps to ReadMessageFileError.
        For MsgRecNum = 1 To Main.Selected_Message
            Input(1, Main.sStr)
        Next MsgRecNum
        FileClose(1)
        On Error Resume Next
        If Not Main.RunMode Then
            MsgBox("Need to enter RUN mode first.")
        Else
            Main.Add_Text("TX: " & Main.sStr)
            ' Message text is hex pairs separated by one character, so Step 3 lands on each pair:
            ' "81 10 F0" gives positions 1, 4 and 7.
            For MsgRecNum = 1 To Len(Main.sStr) Step 3
                HexToChar(Mid(Main.sStr, MsgRecNum, 2))
                ' Each byte goes out only while CTS is held; Main.Quit also breaks the wait, so
                ' closing the form cannot hang here.
                While Not commPort.CtsHolding And Not Main.Quit
                    System.Windows.Forms.Application.DoEvents()
                End While
                If Main.Quit Then Exit Sub
                commPort.Write(VB.Chr(Main.HexNum))
                ' Then waits until the byte has left the output buffer, so at most one byte is
                ' queued at a time; the wait ends early if CTS drops.
                While commPort.BytesToWrite > 0 And Not Main.Quit And commPort.CtsHolding
                    System.Windows.Forms.Application.DoEvents()
                End While
                If Main.Quit Then Exit Sub
            Next MsgRecNum
        End If
        bBtn3.Enabled = True
        Exit Sub
' Each error exit closes file 1 and re-enables the button itself, because the normal path that
' does so is skipped.
OpenMessageFileError:
        On Error Resume Next
        MsgBox("Error reading " & My.Application.Info.DirectoryPath & "\KWP2000.MSG!")
        FileClose(1)
        bBtn3.Enabled = True
        Exit Sub
ReadMessageFileError:
        On Error Resume Next
        MsgBox("Undefined selected message!")
        FileClose(1)
        bBtn3.Enabled = True
        Exit Sub

ConnectionLostError:
        On Error Resume Next
        Main.Add_Text("The port is not accessible at this time.")
        bBtn3.Enabled = True
    End Sub
    Private Sub bBtn4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bBtn4.Click
        tTerminalWindow.Text = ""
    End Sub
    Private Sub bBtn5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bBtn5.Click
        fTesterPresentMsg.Show()
        fTesterPresentMsg.BringToFront()
        fTesterPresentMsg.Focus()
    End Sub
    ''' <summary>
    ''' Builds the init request: it leaves run mode first, then picks pulse, fast or slow init and
    ''' queues it for Timer2 together with its argument string.
    ''' </summary>
    Private Sub bBtn6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bBtn6.Click
        Dim InitLetter As String
        On Error GoTo ConnectionLostError
        If Not commPort.IsOpen Then
            MsgBox("Need to open COM port first.")
            Exit Sub
        End If
        bBtn6.Enabled = False
        ' Dropping DTR ends run mode, and DSR falling confirms it; Main.DSRwait is set for the
        ' length of that wait.
        commPort.DtrEnable = False
        Main.DSRwait = True
        If commPort.DsrHolding Then
            Main.Add_Text("Exiting RUN mode to send init...")
            ' No timeout here: only DSR falling or Main.Quit ends the wait.
            Do While commPort.DsrHolding And Not Main.Quit
                System.Windows.Forms.Application.DoEvents()
            Loop
        End If
        Main.RunMode = False
        'did I want to fast init?
        If Main.PulseFast = True Then
            Main.Add_Text("TX Pulse Init")
            ' The pulse length is packed as two bytes, high then low: 1000 gives Chr(3) &
            ' Chr(232). Timer2 prefixes it with "f".
            Main.FastInitArguments = VB.Chr(VB.Int(Main.PulseFastAmount / 256)) & VB.Chr(Main.PulseFastAmount And 255)
            Main.XmitMask = Main.XmitMask Or Main.XMIT_PULSE_INIT
        Else
            ' Functional addressing uses F or f and physical uses P or p; the lower-case letter is
            ' chosen when AlternateMethod is set.
            If Main.Functional Then
                If Main.AlternateMethod Then
                    InitLetter = "f"
                Else
                    InitLetter = "F"
                End If
            Else
                If Main.AlternateMethod Then
                    InitLetter = "p"
                Else
                    InitLetter = "P"
                End If
            End If
            If Main.FastInit Then
                ' Argument is the letter, then source and target as single bytes; Timer2 prefixes
                ' "F", so physical non-alternate fast init goes out as "FP" followed by the two
                ' address bytes.
                Main.FastInitArguments = InitLetter & VB.Chr(Main.Source_Address) & VB.Chr(Main.Target_Address)
                Main.XmitMask = Main.XmitMask Or Main.XMIT_FAST_INIT
            Else
                ' Same layout, which Timer2 prefixes with "5".
                Main.SlowInitArguments = InitLetter & VB.Chr(Main.Source_Address) & VB.Chr(Main.Target_Address)
                Main.XmitMask = Main.XmitMask Or Main.XMIT_SLOW_INIT
            End If
        End If
        bBtn6.Enabled = True
        ' Clearing TestRecvStarted makes the next test-mode byte seed a fresh receive count.
        Main.TestRecvStarted = False
        Main.DSRwait = False
        Exit Sub
ConnectionLostError:
        On Error Resume Next
        Main.Add_Text("The port is not accessible at this time.")
    End Sub
    ''' <summary>
    ''' Leaves run mode and lets Timer1 queue status and revision requests by setting
    ''' Main.SendQuery.
    ''' </summary>
    Private Sub bBtn7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bBtn7.Click
        Dim start As Integer
        On Error GoTo ConnectionLostError
        If Not commPort.IsOpen Then
            MsgBox("Need to open COM port first.")
            Exit Sub
        End If
        commPort.DtrEnable = False
        Main.DSRwait = True
        If commPort.DsrHolding Then
            Main.Add_Text("Exiting RUN mode to query status...")
            ' Unlike the other buttons, this wait is bounded to 50 HundredMsec ticks, and the
            ' elapsed >= 0 test also ends it if the counter wraps from 32767 to 0.
            start = Main.HundredMsec
            Do While commPort.DsrHolding And Not Main.Quit And Main.HundredMsec - start >= 0 And Main.HundredMsec - start < 50
                System.Windows.Forms.Application.DoEvents()
            Loop
        End If
        ' Run mode is cleared and the query requested only if DSR actually fell within the wait.
        If Not commPort.DsrHolding Then
            Main.RunMode = False
            If Not Main.Quit Then
                Main.SendQuery = True
            End If
            Main.DSRwait = False
        Else
            Main.Add_Text("Failed to exit RUN mode.")
        End If
        Exit Sub
ConnectionLostError:
        On Error Resume Next
        Main.Add_Text("The port is not accessible at this time.")
    End Sub
    ''' <summary>
    ''' Leaves run mode, then queues XMIT_CLEAR, which Timer2 sends as "X".
    ''' </summary>
    Private Sub bBtn8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bBtn8.Click
        On Error GoTo ConnectionLostError
        If Not commPort.IsOpen Then
            MsgBox("Need to open COM port first.")
            Exit Sub
        End If
        commPort.DtrEnable = False
        Main.DSRwait = True
        If commPort.DsrHolding Then
            Main.Add_Text("Exiting RUN mode to clear buffers...")
            Do While commPort.DsrHolding And Not Main.Quit
                System.Windows.Forms.Application.DoEvents()
            Loop
        End If
        Main.RunMode = False
        Main.XmitMask = Main.XmitMask Or Main.XMIT_CLEAR
        Main.DSRwait = False
        Exit Sub
ConnectionLostError:
        On Error Resume Next
        Main.Add_Text("The port is not accessible at this time.")
    End Sub
    ''' <summary>
    ''' Leaves run mode the same way, then calls Main.Get_Keyword(False) directly instead of setting
    ''' a queue bit.
    ''' </summary>
    Private Sub bBtn9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bBtn9.Click
        On Error GoTo ConnectionLostError
        If Not commPort.IsOpen Then
            MsgBox("Need to open COM port first.")
            Exit Sub
        End If
        commPort.DtrEnable = False
        Main.DSRwait = True
        If commPort.DsrHolding Then
            Main.Add_Text("Exiting RUN mode to query keyword...")
            Do While commPort.DsrHolding And Not Main.Quit
                System.Windows.Forms.Application.DoEvents()
            Loop
        End If
        Main.RunMode = False
        Main.Get_Keyword(False)
        Main.DSRwait = False
        Exit Sub
ConnectionLostError:
        On Error Resume Next
        Main.Add_Text("The port is not accessible at this time.")
    End Sub
    ''' <summary>
    ''' Startup sequence; a Quit flag already set on entry skips all of it.
    ''' </summary>
    Private Sub fTop_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim port As Short
        If Main.Quit Then
            Exit Sub
        End If
        ' The main form stays hidden behind the splash until setup and the TimeVal wait at the end
        ' are done.
        Me.Hide()
        ' Main.fTopForm gives the module access to this form's port and controls.
        Main.fTopForm = Me
        Main.inAddText = False
        Main.TestRecvStarted = False
        Main.RunMode = False
        Main.SendQuery = False
        Main.in_Timer2 = False
        Main.VoltageSelectionChanged = False
        Main.AlternateMethod = False
        Main.RecvState = 0
        ' TimeVal is the count that the wait loop at the end of this method spins on until it
        ' reaches zero.
        Main.TimeVal = 2
        frmSplash.Show()
        frmSplash.BringToFront()
        frmSplash.Refresh()
        Main.Loaded = False
        Main.TestMode = False
        ' Defaults that stay in force when KWP2000.CFG is missing or ends early.
        Main.BaudRate = 10400
        Main.InterByteDelay = 5
        Main.SendHeader = "14230"
        tTerminalWindow.Text = ""
        ' Probes COM0 through COM255 by opening and closing each, and records in Main.goodport(n)
        ' which ones opened. The port is left closed, carrying the last probed name until the
        ' config sets it.
        For port = 0 To 255
            Try
                If Main.fTopForm.commPort.IsOpen Then Main.fTopForm.commPort.Close()
                ' Format "#0" gives names such as "COM0" or "COM12" with no padding.
                Main.fTopForm.commPort.PortName = "COM" + VB6.Format(port, "#0")
                Main.fTopForm.commPort.Open()
                ' should be it open, but did it fail?
                Main.fTopForm.commPort.Close()
                Main.goodport(port) = True
            Catch ex As System.Exception
                Main.goodport(port) = False
            End Try
        Next port
        Try
            ' The config holds fifteen fields in fixed order: port name, fast-init flag, message
            ' number, source, target, tester-present flag, custom tester-present flag,
            ' tester-present message, voltage choice, functional flag, baud, interbyte delay,
            ' alternate flag, pulse flag and pulse amount. Flags are true for values of 1 or more,
            ' or above 0 for the alternate and pulse flags.
            FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.CFG", OpenMode.Input)
            Input(1, Main.sStr)
            commPort.PortName = Main.sStr
            Input(1, Main.sStr)
            If Val(Main.sStr) >= 1 Then
                Main.FastInit = True
            Else
                Main.FastInit = False
            End If
            Input(1, Main.sStr)
            Main.Selected_Message = Val(Main.sStr)
            Input(1, Main.sStr)
            Main.Source_Address = Val(Main.sStr)
            Input(1, Main.sStr)
            Main.Target_Address = Val(Main.sStr)
            Input(1, Main.sStr)
            If Val(Main.sStr) >= 1 Then
                Main.TesterPresent = True
            Else
                Main.TesterPresent = False
            End If
            Input(1, Main.sStr)
            If Val(Main.sStr) >= 1 Then
                Main.CustomTesterPresent = True
                bBtn5.Enabled = True
            Else
                Main.CustomTesterPresent = False
                bBtn5.Enabled = False
            End If
            Input(1, Main.sStr)
            Main.Tester_Present_Message = Val(Main.sStr)
            Input(1, Main.sStr)
            Main.Voltage_Selection = Val(Main.sStr)
            Input(1, Main.sStr)
            If Val(Main.sStr) >= 1 Then
                Main.Functional = True
            Else
                Main.Functional = False
            End If
            Input(1, Main.sStr)
            Main.BaudRate = Val(Main.sStr)
            ' Baud below 1000 falls back to 10400 and baud above 115200 is capped: 2000 stays
            ' 2000, while 230400 becomes 115200.
            If Main.BaudRate < 1000 Then
                Main.BaudRate = 10400
            End If
            If Main.BaudRate > 115200 Then
                Main.BaudRate = 115200
            End If
            Input(1, Main.sStr)
            Main.InterByteDelay = Val(Main.sStr)
            ' The delay must be 0 to 51, otherwise it becomes 5.
            If Main.InterByteDelay < 0 Or Main.InterByteDelay > 51 Then
                Main.InterByteDelay = 5
            End If
            Input(1, Main.sStr)
            If Val(Main.sStr) > 0 Then
                Main.AlternateMethod = True
            Else
                Main.AlternateMethod = False
            End If
            Input(1, Main.sStr)
            If Val(Main.sStr) > 0 Then
                Main.PulseFast = True
            Else
                Main.PulseFast = False
            End If
            Input(1, Main.sStr)
            Main.PulseFastAmount = Val(Main.sStr)
            FileClose(1)
        Catch ex As System.Exception
            commPort.PortName = "COM1"
            Main.FastInit = True
            Main.Selected_Message = 1
            Main.Source_Address = 0
            Main.Target_Address = 0
        End Try
        ' Raising the three Changed flags makes Timer1 queue baud, interbyte delay and voltage for
        ' the box once it can be reached.
        Main.Loaded = True
        Main.BaudRateChanged = True
        Main.VoltageSelectionChanged = True
        Main.InterByteChanged = True
        Main.Retries = 0
        ' Pulse init is switched off and its amount set to 1 after the file is read, so each start
        ' begins without pulse init whatever the file holds.
        Main.PulseFast = False
        Main.PulseFastAmount = 1
        ' Timer1 runs at FAST_INTERVAL only for alternate-method slow init and every 2000 ms
        ' otherwise, which sets how often tester present can go out.
        If Main.AlternateMethod And Not Main.FastInit Then
            Timer1.Interval = Main.FAST_INTERVAL
        Else
            Timer1.Interval = 2000
        End If
        ' DoEvents keeps the splash and the timers running while TimeVal counts down.
        Do While Main.TimeVal > 0
            System.Windows.Forms.Application.DoEvents()
        Loop
        Main.Quit = False
        Me.Show()
        Me.BringToFront()
        Exit Sub

    End Sub
    ''' <summary>
    ''' Keeps the terminal 330 twips narrower and 4550 twips shorter than the form; below 350 or
    ''' 4800 twips that dimension is left alone. For example, a form 9000 twips wide gives a
    ''' terminal 8670 twips wide.
    ''' </summary>
    Private Sub fTop_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        If VB6.PixelsToTwipsX(Me.Width) > 350 Then
            tTerminalWindow.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.Width) - 330)
        End If
        If VB6.PixelsToTwipsY(Me.Height) > 4800 Then
            tTerminalWindow.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Height) - 4550)
        End If
    End Sub
    ''' <summary>
    ''' Final shutdown: closes the log if it is open, then End stops the whole program at once.
    ''' </summary>
    Private Sub Form_Terminate()
        Main.Quit = True
        If Main.Logging Then
            Main.Logging = False
            FileClose(3)
        End If
        End
    End Sub
    Private Sub ExitTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExitTimer.Tick
        Form_Terminate()
    End Sub
    ''' <summary>
    ''' Heartbeat and I/O pump: counts ticks, sends test bytes, sends at most one queued command,
    ''' counts down the response wait, resets to init mode when DSR drops, and reads and routes
    ''' received bytes.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer2.Tick
        Dim RecvString As String
        Dim RecvBufferCount As Integer
        Dim RecvBuffer(1024) As Byte
        Dim message As String
        Dim HexString As String
        Dim j As Short
        ' HundredMsec counts ticks from 0 to 32767 and then wraps to 0. It advances before the
        ' re-entry check, so time keeps moving even while a tick is skipped, and code comparing
        ' stamps must allow a negative difference after the wrap.
        If Main.HundredMsec < 32767 Then
            Main.HundredMsec = Main.HundredMsec + 1
        Else
            Main.HundredMsec = 0
        End If

        ' DoEvents loops can let another tick fire while one is still running; in_Timer2 keeps the
        ' nested tick from running the body.
        If Main.inAddText Or Main.Quit Or Main.in_Timer2 Then
            Exit Sub
        End If

        On Error GoTo EndOfTick
        If Not commPort.IsOpen Then
            Exit Sub
        End If
        ' All paths below, errors included, end at EndOfTick, which releases this flag.
        Main.in_Timer2 = True
        ' Sends the test sequence only when all handshake lines are up and the write buffer is
        ' empty; it sends up to 256 bytes per tick and stops as soon as CTS or DSR falls.
        If Main.XmitTestSequence And Main.TestMode And Main.fTopForm.commPort.CtsHolding And Main.fTopForm.commPort.DtrEnable And Main.fTopForm.commPort.DsrHolding And Not Main.Quit And Main.fTopForm.commPort.BytesToWrite = 0 Then
            For j = 1 To 256
                If Not Main.fTopForm.commPort.CtsHolding Then
                    Exit For
                End If
                If Not Main.fTopForm.commPort.DsrHolding Then
                    Exit For
                End If
                TestSequenceByte = TestSequenceByte + 1
                TestSequenceByte = TestSequenceByte And 255
                Main.fTopForm.commPort.Write(VB.Chr(TestSequenceByte))
                ' A zero byte closes each full run of 256, so one line is logged per wrap instead
                ' of one per byte.
                If TestSequenceByte = 0 Then
                    Main.Add_Text("TX: 256 bytes in order")
                End If
            Next j
        End If
        ' Queue dispatch: when no answer is awaited, the first set bit in the order status,
        ' revision, run, fast init, slow init, clear, keyword, baud, interbyte, voltage, system
        ' ID, pulse init is cleared and sent with its argument, and a response wait is armed. Only
        ' one command goes out per tick.
        If Main.Waiting = False And Main.XmitMask <> 0 Then
            Main.Waiting = True
            If Main.XmitMask And Main.XMIT_STATUS Then
                ' ResponseWaitTime is counted in ticks, and RecvExpected with RecvExpectedLen tell
                ' the receive side which reply to expect and how many bytes it has.
                Main.ResponseWaitTime = 25
                Main.RecvExpectedLen = 1
                Main.RecvExpected = Main.XMIT_STATUS
                Main.XmitMask = Main.XmitMask And (Not Main.XMIT_STATUS)
                Main.Add_Text("TX: Requesting Status")
                Main.Send_Message("?")
            Else
                If Main.XmitMask And Main.XMIT_REVISION Then
                    Main.Add_Text("TX: Requesting Revision")
                    Main.ResponseWaitTime = 25
                    Main.RecvExpectedLen = 1
                    Main.RecvExpected = Main.XMIT_REVISION
                    Main.XmitMask = Main.XmitMask And (Not Main.XMIT_REVISION)
                    Main.Send_Message("R")
                Else
                    If Main.XmitMask And Main.XMIT_RUN Then
                        Main.Add_Text("TX: Requesting RUN Mode")
                        Main.ResponseWaitTime = 105
                        Main.RecvExpectedLen = 1
                        Main.RecvExpected = Main.XMIT_RUN
                        Main.XmitMask = Main.XmitMask And (Not Main.XMIT_RUN)
                        Main.Send_Message("G")
                    Else
                        If Main.XmitMask And Main.XMIT_FAST_INIT Then
                            Main.Add_Text("TX: Fast Init")
                            ' The wait grows with the interbyte delay: a delay of 5 gives (15 +
                            ' 0.5) * 3 = 46.5 before the value is stored.
                            Main.ResponseWaitTime = ((15 + (Main.InterByteDelay / 10)) * 3)
                            Main.RecvExpectedLen = 1
                            Main.RecvExpected = Main.XMIT_FAST_INIT
                            Main.XmitMask = Main.XmitMask And (Not Main.XMIT_FAST_INIT)
                            Main.Send_Message("F" & Main.FastInitArguments)
                        Else
                            If Main.XmitMask And Main.XMIT_SLOW_INIT Then
                                Main.Add_Text("TX: Slow Init")
                                Main.ResponseWaitTime = 100
                                Main.RecvExpectedLen = 1
                                Main.RecvExpected = Main.XMIT_SLOW_INIT
                                Main.XmitMask = Main.XmitMask And (Not Main.XMIT_SLOW_INIT)
                                ' Slow init goes out as "5" followed by the letter and the two
                                ' address bytes built in bBtn6.
                                Main.Send_Message("5" & Main.SlowInitArguments)
                            Else
                                If Main.XmitMask And Main.XMIT_CLEAR Then
                                    ' With InvisibleClear set, the clear is sent without a log
                                    ' line and waits 250 ticks instead of 25; the timeout message
                                    ' is suppressed for it too.
                                    If Not Main.InvisibleClear Then
                                        Main.Add_Text("TX: Clear Buffers")
                                        Main.ResponseWaitTime = 25
                                    Else
                                        Main.ResponseWaitTime = 250
                                    End If
                                    Main.RecvExpectedLen = 1
                                    Main.RecvExpected = Main.XMIT_CLEAR
                                    Main.XmitMask = Main.XmitMask And (Not Main.XMIT_CLEAR)
                                    Main.Send_Message("X")
                                Else
                                    If Main.XmitMask And Main.XMIT_KEYWORD Then
                                        Main.Add_Text("TX: Request Keyword")
                                        Main.ResponseWaitTime = 25
                                        ' Keyword and system ID replies are two bytes long; every
                                        ' other command here expects one byte.
                                        Main.RecvExpectedLen = 2
                                        Main.RecvExpected = Main.XMIT_KEYWORD
                                        Main.XmitMask = Main.XmitMask And (Not Main.XMIT_KEYWORD)
                                        Main.Send_Message("K")
                                    Else
                                        If Main.XmitMask And Main.XMIT_BAUD Then
                                            Main.Add_Text("TX: Set Baud Rate")
                                            Main.ResponseWaitTime = 25
                                            Main.RecvExpectedLen = 1
                                            Main.RecvExpected = Main.XMIT_BAUD
                                            Main.XmitMask = Main.XmitMask And (Not Main.XMIT_BAUD)
                                            Main.Send_Message("B" & Main.BaudArguments)
                                        Else
                                            If Main.XmitMask And Main.XMIT_INTERBYTE Then
                                                Main.Add_Text("TX: Set Interbyte Delay")
                                                Main.ResponseWaitTime = 25
                                                Main.RecvExpectedLen = 1
                                                Main.RecvExpected = Main.XMIT_INTERBYTE
                                                Main.XmitMask = Main.XmitMask And (Not Main.XMIT_INTERBYTE)
                                                Main.Send_Message("I" & Main.InterbyteArguments)
                                            Else
                                                If Main.XmitMask And Main.XMIT_VOLTAGE Then
                                                    Main.Add_Text("TX: Set Voltage Selection")
                                                    Main.ResponseWaitTime = 25
                                                    Main.RecvExpectedLen = 1
                                                    Main.RecvExpected = Main.XMIT_VOLTAGE
                                                    Main.XmitMask = Main.XmitMask And (Not Main.XMIT_VOLTAGE)
                                                    Main.Send_Message("V" & Main.VoltageArguments)
                                                Else
                                                    If Main.XmitMask And Main.XMIT_SYSTEM_ID Then
                                                        Main.Add_Text("TX: Request System ID")
                                                        Main.ResponseWaitTime = 25
                                                        Main.RecvExpectedLen = 2
                                                        Main.RecvExpected = Main.XMIT_SYSTEM_ID
                                                        Main.XmitMask = Main.XmitMask And (Not Main.XMIT_SYSTEM_ID)
                                                        Main.Send_Message("Z")
                                                    Else
                                                        If Main.XmitMask And Main.XMIT_PULSE_INIT Then
                                                            Main.Add_Text("TX: Pulse Init")
                                                            ' The wait is 15 ticks plus a hundredth of the pulse
                                                            ' amount, so an amount of 1 gives 15.01.
                                                            Main.ResponseWaitTime = 15 + (Main.PulseFastAmount / 100)
                                                            Main.RecvExpectedLen = 1
                                                            Main.RecvExpected = Main.XMIT_PULSE_INIT
                                                            Main.XmitMask = Main.XmitMask And (Not Main.XMIT_PULSE_INIT)
                                                            ' Pulse init uses lower-case "f" followed by the
                                                            ' two-byte pulse length from bBtn6.
                                                            Main.Send_Message("f" & Main.FastInitArguments)
                                                        Else
                                                            ' A mask holding only unknown bits sends nothing and
                                                            ' releases Waiting at once.
                                                            Main.Waiting = False
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' Otherwise the armed wait counts down by one per tick, and when it reaches zero
            ' Waiting is dropped so the queue moves on.
            If Main.Waiting Then
                If Main.ResponseWaitTime = 0 Then
                    If Not Main.InvisibleClear Then
                        Main.Add_Text("ISO-14230 Box Not Responding.")
                    End If
                    Main.Waiting = False
                Else
                    Main.ResponseWaitTime = Main.ResponseWaitTime - 1
                End If
            End If
        End If

        ' DTR up with DSR down while bRun is enabled means run mode ended on the box side, so
        ' control falls through to the reset below; otherwise it skips straight to reading.
        If Not (commPort.DtrEnable And Not commPort.DsrHolding And bRun.Enabled) Then
            GoTo SkipKilledKLine
        End If
' Also the target of the overflow and test-error jumps: drops DTR, asks Timer1 for a fresh status
' query, discards input until DSR falls, and then reads again from SkipKilledKLine.
BackToInitMode:
        Main.Add_Text("Going back to init mode...")
        Main.RunMode = False
        commPort.DtrEnable = False
        If Main.TestMode Then
            Main.TestRecvStarted = False
        End If
        Main.SendQuery = True
        commPort.DiscardInBuffer()
        ' Input is discarded inside the wait as well, so bytes arriving while DSR drops are not
        ' handed on as init-mode data.
        Do While commPort.DsrHolding And Not Main.Quit
            System.Windows.Forms.Application.DoEvents()
            commPort.DiscardInBuffer()
        Loop
        commPort.DiscardInBuffer()
SkipKilledKLine:
        ' Reads at most 1023 bytes per tick and leaves the rest for the next tick. Bytes become a
        ' string one Chr per byte, so byte 0x3E becomes ">".
        RecvBufferCount = commPort.BytesToRead
        If RecvBufferCount > 0 Then
            If RecvBufferCount > 1023 Then
                RecvBufferCount = 1023
            End If
            RecvBuffer(RecvBufferCount) = 0
            commPort.Read(RecvBuffer, 0, RecvBufferCount)
            RecvString = ""
            For j = 1 To RecvBufferCount
                RecvString = RecvString & VB.Chr(RecvBuffer(j - 1))
            Next j
        Else
            RecvString = ""
        End If
        ' A read as long as the port's read buffer is taken as an overflow and forces the reset
        ' path.
        If Len(RecvString) >= commPort.ReadBufferSize Then
            Main.Add_Text("PC RX Buffer Overflow")
            GoTo BackToInitMode
        End If

        If Len(RecvString) > 0 Then
            ' RecvDataStamp marks the tick of the last receive; SendTesterPresent measures its
            ' quiet gap from this stamp.
            Main.RecvDataStamp = Main.HundredMsec
            If Main.RunMode Then
                ' Test mode checks that the stream is a running count: the first byte seeds the
                ' expected value, and each later byte must be one more, modulo 256. For example, a
                ' first byte of 0xFE expects 0xFF and then 0x00.
                If Main.TestMode Then
                    System.Windows.Forms.Application.DoEvents()
                    Do While Len(RecvString) > 0
                        If Main.TestRecvStarted Then
                            If Asc(VB.Left(RecvString, 1)) = Main.TestChar Then
                                If Main.TestChar < 255 Then
                                    Main.TestChar = Main.TestChar + 1
                                Else
                                    Main.Add_Text("RX: 256 bytes in order (test mode)")
                                    Main.TestChar = 0
                                End If
                            Else
                                ' A mismatch logs both values and resets through BackToInitMode;
                                ' the rest of this read is replaced by the fresh read after the
                                ' reset.
                                Main.Add_Text("RX: " & Hex(Asc(VB.Left(RecvString, 1))) & " Expected " & Hex(Main.TestChar) & " (test mode error!)")
                                GoTo BackToInitMode
                            End If
                        Else
                            Main.TestRecvStarted = True
                            Main.TestChar = Asc(VB.Left(RecvString, 1))
                            If Main.TestChar < 255 Then
                                Main.TestChar = Main.TestChar + 1
                            Else
                                Main.TestChar = 0
                            End If
                        End If
                        If Len(RecvString) > 1 Then
                            RecvString = VB.Right(RecvString, Len(RecvString) - 1)
                        Else
                            RecvString = ""
                        End If
                    Loop
                Else
                    ' Normal run mode just shows each byte as two hex digits, so byte 10 becomes
                    ' "0A".
                    message = "RX:"
                    For j = 1 To Len(RecvString)
                        HexString = Hex(Asc(VB.Mid(RecvString, j, 1)))
                        Do While Len(HexString) < 2
                            HexString = "0" & HexString
                        Loop
                        message = message & " " & HexString
                    Next
                    Main.Add_Text(message)
                End If
            Else
                ' Outside run mode the raw bytes are passed to Main.ProcessInitMode.
                Main.ProcessInitMode(RecvString)
            End If
        End If
' Errors anywhere above land here, so in_Timer2 is cleared and the next tick can run.
EndOfTick:
        On Error Resume Next
        Main.in_Timer2 = False
    End Sub
    ''' <summary>
    ''' Slow housekeeping: turns a pending query and setting changes into queue bits for Timer2,
    ''' then sends tester present. It does nothing while a reply is awaited, the port is closed or
    ''' CTS is low.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Dim Arguments As String = ""
        If Main.Quit Then Exit Sub
        If Main.Waiting Then
            Exit Sub
        End If
        On Error GoTo PortError
        If Not commPort.IsOpen Then
            Exit Sub
        End If
        If Not commPort.CtsHolding Then
            Exit Sub
        End If
        ' A pending query queues both XMIT_REVISION and XMIT_STATUS. Timer2 takes the lowest bit
        ' first, so status "?" goes out before revision "R".
        If Main.RunMode = False And Main.SendQuery And commPort.IsOpen Then
            Main.SendQuery = False
            Main.XmitMask = Main.XmitMask Or Main.XMIT_REVISION
            Main.XmitMask = Main.XmitMask Or Main.XMIT_STATUS
        End If
        ' Settings can only be queued outside run mode, so a pending change during run mode drops
        ' DTR. The change is queued on a later tick, after DSR falls and RunMode is cleared.
        If Main.RunMode Then
            If Not commPort.DsrHolding Then
                Main.RunMode = False
            Else
                If Main.SendQuery Or Main.BaudRateChanged Or Main.InterByteChanged Or Main.VoltageSelectionChanged Then
                    If commPort.DtrEnable Then
                        Main.Add_Text("Going back to Init mode...")
                        commPort.DtrEnable = False
                    End If
                End If
            End If
        End If
        If Main.BaudRateChanged And Not Main.RunMode And Not Main.Quit Then
            Main.BaudRateChanged = False
            ' Baud is sent only up to 10417, as two bytes high then low: 10400 gives Chr(40) &
            ' Chr(160). A higher rate clears the flag without queuing anything.
            If Main.BaudRate <= 10417 Then
                If Main.Quit Then Exit Sub
                If Not commPort.CtsHolding Then
                    Exit Sub
                End If
                If commPort.DsrHolding Then
                    Exit Sub
                End If
                Main.BaudArguments = VB.Chr(VB.Int(Main.BaudRate / 256) And 255) & VB.Chr(Main.BaudRate And 255)
                Main.XmitMask = Main.XmitMask Or Main.XMIT_BAUD
            End If
        End If
        If Not commPort.CtsHolding Then
            Exit Sub
        End If
        If Main.Quit Then Exit Sub
        If Main.InterByteChanged And Not Main.RunMode And Not Main.Quit Then
            Main.InterByteChanged = False
            If Main.Quit Then Exit Sub
            If Not commPort.CtsHolding Then
                Exit Sub
            End If
            If commPort.DsrHolding Then
                Exit Sub
            End If
            ' The delay goes out as a single byte; at load it is limited to 0 through 51.
            Main.InterbyteArguments = VB.Chr(Main.InterByteDelay)
            Main.XmitMask = Main.XmitMask Or Main.XMIT_INTERBYTE
        End If
        If Main.Quit Then Exit Sub
        If Not commPort.CtsHolding Then
            Exit Sub
        End If
        If Main.VoltageSelectionChanged And Not Main.RunMode And Not Main.Quit Then
            Main.VoltageSelectionChanged = False
            ' Choices 1, 2 and 3 map to bytes 0, 12 and 24; any other value sends 0.
            If Main.Voltage_Selection = 1 Then
                Arguments = VB.Chr(0)
            ElseIf Main.Voltage_Selection = 2 Then
                Arguments = VB.Chr(12)
            ElseIf Main.Voltage_Selection = 3 Then
                Arguments = VB.Chr(24)
            Else
                Arguments = VB.Chr(0)
            End If
            If Not commPort.CtsHolding Then
                Exit Sub
            End If
            If Main.Quit Then Exit Sub
            If commPort.DsrHolding Then
                Exit Sub
            End If
            Main.VoltageArguments = Arguments
            Main.XmitMask = Main.XmitMask Or Main.XMIT_VOLTAGE
        End If
        If Main.Quit Then Exit Sub
        If Not commPort.CtsHolding Then
            Exit Sub
        End If
        ' Reached only with CTS held; SendTesterPresent applies its own run-mode and timing
        ' checks.
        SendTesterPresent()
        Exit Sub
PortError:
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' Keeps the run-mode link active: after a quiet gap it sends either a custom message from
    ''' KWP2000.MSG or a built frame with service byte 0x3E. It returns without sending unless
    ''' tester present is on, setup has loaded, run mode is active, Quit is clear, no reply is
    ''' awaited, DTR and DSR are both up and no message is in progress.
    ''' </summary>
    Sub SendTesterPresent()
        Dim Frame As String
        Dim FormatByte As Integer
        Dim full_checksum As Integer
        If Not Main.TesterPresent Then Exit Sub
        If Not Main.Loaded Then Exit Sub
        If Not Main.RunMode Then Exit Sub
        If Main.Quit Then Exit Sub
        If Main.Waiting Then Exit Sub
        If Not commPort.DtrEnable Then Exit Sub
        If Not commPort.DsrHolding Then Exit Sub
        If Main.InMiddleOfMessage Then Exit Sub
        ' The gap is the number of ticks since the last received data. It must be 10 or more, or
        ' negative after the counter wraps (stamp 32760 with counter 5 gives -32755), or just 1
        ' with alternate-method slow init. The stamp is then reset, so the next send waits a full
        ' gap again.
        If (((Main.HundredMsec - Main.RecvDataStamp >= 1) And Main.AlternateMethod And Not Main.FastInit And Not Main.PulseFast) Or ((Main.HundredMsec - Main.RecvDataStamp >= 10) Or (Main.HundredMsec - Main.RecvDataStamp < 0))) Then
            Main.RecvDataStamp = Main.HundredMsec
            Dim i2 As Integer
            Dim i3 As Integer
            ' use the custom test present message
            If Main.CustomTesterPresent And Main.TesterPresent Then
                If Main.Tester_Present_Message < 1 Then
                    Exit Sub
                End If
                If Not commPort.IsOpen Then
                    Exit Sub
                End If
                On Error GoTo OpenMessageFileError
                FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.MSG", OpenMode.Input)
                On Error GoTo ReadMessageFileError
                For i2 = 1 To Main.Tester_Present_Message
                    Input(1, Main.sStr)
                Next i2
                FileClose(1)
                On Error Resume Next
                Main.Add_Text("TX: " & Main.sStr)
                For i3 = 1 To Len(Main.sStr) Step 3
                    HexToChar(Mid(Main.sStr, i3, 2))
                    While Not commPort.CtsHolding And Not Main.Quit
                        System.Windows.Forms.Application.DoEvents()
                    End While
                    If Main.Quit Then Exit Sub
                    commPort.Write(VB.Chr(Main.HexNum))
                Next i3
                Exit Sub
' The error exits only close the file and return, so nothing is sent.
ReadMessageFileError:
                On Error Resume Next
                FileClose(1)
                Exit Sub
OpenMessageFileError:
                On Error GoTo CloseMessageFileError
                FileClose(1)
                Exit Sub
CloseMessageFileError:
                On Error Resume Next
                Exit Sub

            End If
            ' Built frame: format byte, target, source, 0x3E, then a checksum equal to the sum
            ' modulo 256. With format 0x81, target 0x10 and source 0xF0 the sum is 129+16+240+62 =
            ' 447, and minus 256 gives 191 (0xBF).
            If Main.TesterPresent Then
                If commPort.IsOpen Then
                    If Main.Functional Then
                        ' 0xC1 is used for functional addressing and 0x81 for physical.
                        FormatByte = &HC1%
                    Else
                        FormatByte = &H81%
                    End If
                    Main.sStr = "TX: " & Hex(FormatByte) & " " & Hex(Main.Target_Address) & " " & Hex(Main.Source_Address) & " 3E"
                    ' ">" is the character 0x3E, the same value that is added into the checksum.
                    Frame = VB.Chr(FormatByte) & VB.Chr(Main.Target_Address) & VB.Chr(Main.Source_Address) & ">"
                    full_checksum = FormatByte + Main.Source_Address + Main.Target_Address + &H3E%
                    ' Subtracting 256 until the sum is in range keeps only its low byte.
                    While full_checksum > 255
                        full_checksum = full_checksum - 256
                    End While
                    Frame = Frame & VB.Chr(full_checksum)
                    While Not commPort.CtsHolding And Not Main.Quit
                        System.Windows.Forms.Application.DoEvents()
                    End While
                    If Main.Quit Then Exit Sub
                    commPort.Write(Frame)
                    Main.Add_Text(Main.sStr & " " & Hex(full_checksum))
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Converts a two-character hex pair into Main.HexNum as first digit times 16 plus second
    ''' digit. Upper and lower case A-F are both accepted, so "3E" and "3e" each give 62. Only the
    ''' first and last characters of s are read.
    ''' </summary>
    Sub HexToChar(ByRef s As String)
        Dim HexChar As Short
        HexChar = Asc(VB.Left(s, 1))
        If HexChar >= Asc("0") And HexChar <= Asc("9") Then
            HexChar = HexChar - Asc("0")
        ElseIf HexChar >= Asc("A") And HexChar <= Asc("F") Then
            HexChar = HexChar - Asc("A")
            HexChar = HexChar + 10
        ElseIf HexChar >= Asc("a") And HexChar <= Asc("f") Then
            HexChar = HexChar - Asc("a")
            HexChar = HexChar + 10
        End If
        Main.HexNum = HexChar * 16
        HexChar = Asc(VB.Right(s, 1))
        If HexChar >= Asc("0") And HexChar <= Asc("9") Then
            HexChar = HexChar - Asc("0")
        ElseIf HexChar >= Asc("A") And HexChar <= Asc("F") Then
            HexChar = HexChar - Asc("A")
            HexChar = HexChar + 10
        ElseIf HexChar >= Asc("a") And HexChar <= Asc("f") Then
            HexChar = HexChar - Asc("a")
            HexChar = HexChar + 10
        End If
        Main.HexNum = Main.HexNum + HexChar
    End Sub
    ''' <summary>
    ''' Opens the chosen file as file number 3 for output, sets Main.Logging and starts logfilesize
    ''' at 0; Cancel leaves logging off.
    ''' </summary>
    Private Sub bStartLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bStartLog.Click
        If Not Main.Logging Then
            On Error GoTo DialogError
            Me.CDSave.Title = "Select Log File to Save As"
            If Me.CDSave.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            On Error GoTo OpenLogError
            Main.logfilesize = 0
            FileOpen(3, Me.CDSave.FileName, OpenMode.Output)
            Main.Logging = True
            Exit Sub
OpenLogError:
            On Error Resume Next
            MsgBox("Could not open " & Me.CDSave.FileName & " for writing!", MsgBoxStyle.Critical, "Error")
            Exit Sub
DialogError:
            On Error Resume Next
            Exit Sub
        Else
            ' A second start is refused while file 3 is open.
            MsgBox("Logging has already been started using log file " & Me.CDSave.FileName, MsgBoxStyle.Information, "Notice")
        End If

    End Sub
    ''' <summary>
    ''' Closes file 3 and reports Main.logfilesize; Logging is cleared only if the close succeeds.
    ''' </summary>
    Private Sub bStopLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bStopLog.Click
        If Not Main.Logging Then
            MsgBox("Logging has not been started yet!", MsgBoxStyle.Exclamation, "Error")
            Exit Sub
        End If
        On Error GoTo CloseLogError
        FileClose(3)
        Main.Logging = False
        MsgBox("Log file size " & VB6.Format(Main.logfilesize, "#0") & " saved to " & Me.CDSave.FileName, MsgBoxStyle.Information, "Log File Saved")
        Exit Sub
CloseLogError:
        On Error Resume Next
        MsgBox("Could not close " & Me.CDSave.FileName, MsgBoxStyle.Critical, "Error")
    End Sub
End Class
