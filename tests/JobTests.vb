''' <summary>
''' One test a job of shared/jobs.md, in that order, through the program's own forms and buttons,
''' against the box stand-in. Each leaves the port open and the box out of RUN mode.
''' </summary>
Module JobTests
    ''' <summary>
    ''' Colours are compared as ARGB integers because Color equality also compares how a colour was
    ''' made, so a named Color.Red need not equal the same red read back from a control.
    ''' </summary>
    ReadOnly White As Integer = Color.White.ToArgb()
    ReadOnly Red As Integer = Color.Red.ToArgb()

    Public Sub Job01_Start()
        File.WriteAllLines(Path.Combine(Folder, "KWP2000.CFG"), {"COM3", "1", "1", "241", "16", "0", "0", "0", "1", "0", "10400", "5", "0", "0", "1"})
        ' With no message file present, the start sees an empty message list; Job05 writes its own
        ' list.
        File.Delete(Path.Combine(Folder, "KWP2000.MSG"))
        Dim SplashShown As Boolean = False
        ' The handler is registered before StartProgram so that it is in place when the splash
        ' appears.
        WhenShown(My.Forms.frmSplash, Sub() SplashShown = True)
        Dim Started As Date = Now
        StartProgram()
        ' Started is taken just before the start, so at least 1.5 s must pass between it and the
        ' main window.
        Check(SplashShown And (Now - Started).TotalSeconds >= 1.5, "no splash for about 2 s")
        Check(My.Forms.fTop.Visible And fTopForm Is My.Forms.fTop, "no main window")
        ' Only COM3 is present in the test folder, so the probe must mark port 3 good and port 4
        ' not.
        Check(goodport(3) And Not goodport(4), "COM ports not probed")
        ' The values &HF1 and &H10 are the 241 and 16 written above, parsed from decimal.
        Check(fTopForm.commPort.PortName = "COM3" And FastInit And Source_Address = &HF1 And Target_Address = &H10, "KWP2000.CFG not read")
    End Sub

    Public Sub Job02_Configure()
        My.Forms.fTop.bBtn1.PerformClick()
        Dim Form As fConfigure = My.Forms.fConfigure
        ' The saved 241 and 16 must come back as the hex texts F1 and 10.
        Check(Form.lbCOM.Text = "COM3" And Form.tSourceAddr.Text = "F1" And Form.tTargetAddr.Text = "10" And Form.tBaud.Text = "10400" And Form.tInter.Text = "5" And Form.Check1.Checked, "saved settings not shown")
        ' Setting Text fires the field's change handling, so each assignment is validated and, if
        ' good, saved at once.
        Form.tBaud.Text = "9600"
        Form.tInter.Text = "52"
        Form.tTargetAddr.Text = "1G"
        Check(Saved("KWP2000.CFG")(10) = "9600", "baud not saved")
        ' The rejected "52" and "1G" must leave the file at 5 and 16, while the valid 9600 was
        ' written.
        Check(Saved("KWP2000.CFG")(11) = "5" And Saved("KWP2000.CFG")(4) = "16", "bad P4 or address saved")
        Check(Form.tInter.BackColor.ToArgb() = Red And Form.tTargetAddr.BackColor.ToArgb() = Red And Form.tBaud.BackColor.ToArgb() = White, "bad entries not red")
        ' 40000 and the twenty-digit number overflow the fields' numeric types; they must turn red
        ' rather than throw, and the file keeps 9600.
        Form.tInter.Text = "40000"
        Form.tBaud.Text = "99999999999999999999"
        Check(Form.tInter.BackColor.ToArgb() = Red And Form.tBaud.BackColor.ToArgb() = Red And Saved("KWP2000.CFG")(10) = "9600", "numbers past a field's type not red")
        Restart()
        ' After the restart only the accepted 9600 survives; the rejected entries never reached
        ' the file.
        Check(BaudRate = 9600 And InterByteDelay = 5 And Target_Address = &H10, "KWP2000.CFG not read back")
        ' Good values are put back so that later jobs run at 10400 baud, 5 ms and target 10H.
        Form.tBaud.Text = "10400"
        Form.tInter.Text = "5"
        Form.tTargetAddr.Text = "10"
    End Sub

    Public Sub Job03_OpenPort()
        Dim Form As fConfigure = My.Forms.fConfigure
        Form.lbCOM.SelectedIndex = Form.lbCOM.Items.IndexOf("COM3")
        Form.bEnable.PerformClick()
        Expect("ISO-14230 Box Ready.")
        Expect("ISO-14230 RS232 Revision 3")
        Check(Form.lbCOM.BackColor.ToArgb() = White, "open port not white")
        ' Renaming the COM3 entry in the test folder makes the next open fail.
        Dim Link As String = Path.Combine(Folder, "COM3")
        File.Move(Link, Link & ".off")
        Try
            Check(Answer("OK", AddressOf Form.bEnable.PerformClick) = "Could not open COM port COM3", "no message for a port that won't open")
            Check(Form.lbCOM.BackColor.ToArgb() = Red, "closed port not red")
        Finally
            File.Move(Link & ".off", Link)
        End Try
        Form.bEnable.PerformClick()
        ' Count:=2 asks for a second Ready line, because the first one from this job is still in
        ' the terminal.
        Expect("ISO-14230 Box Ready.", Count:=2)
    End Sub

    Public Sub Job04_PushSettings()
        Dim Form As fConfigure = My.Forms.fConfigure
        ' With the port open, each edit is pushed to the box; the 8 s wait covers the send and the
        ' box's reply.
        Form.tBaud.Text = "10000"
        Expect("Baud Rate 10000 Sent OK.", 8000)
        Form.tInter.Text = "7"
        Expect("InterByte Delay 7 ms Sent OK.", 8000)
        ' Combo index 1 is the 12V Load choice and index 0 is Auto-Detect.
        Form.Combo1.SelectedIndex = 1
        Expect("Voltage Selection Set to 12V Load OK.", 8000)
        Form.tBaud.Text = "10400"
        Form.tInter.Text = "5"
        Form.Combo1.SelectedIndex = 0
        Expect("Voltage Selection Set to Auto-Detect OK.", 8000)
        Settle()
    End Sub

    Public Sub Job05_ListAndSelectMessages()
        File.WriteAllLines(Path.Combine(Folder, "KWP2000.MSG"), {"81 10 F1 3E C0", "82 10 F1 21 01 A5", "81 10 F1 81 03"})
        My.Forms.fTop.bBtn2.PerformClick()
        Dim Form As fMsgWindow = My.Forms.fMsgWindow
        ' The lines are numbered from 1, so the second file line is listed as Message 2.
        Check(Form.lMsgAvail.Text = "3" And Form.Text1.Text.Contains("Message 2: 82 10 F1 21 01 A5"), "messages not listed")
        Form.Text2.Text = "2"
        Check(Selected_Message = 2 And Form.Text1.SelectedText.Trim().StartsWith("Message 2:"), "selection by number " & Selected_Message & " [" & Form.Text1.SelectedText & "] " & Form.Text1.SelectionStart)
        ' Setting SelectionStart raises no Click, so the caret is put three characters into
        ' "Message 3" and OnClick is raised by hand; the form must work out the message from the
        ' caret.
        Form.Text1.SelectionStart = Form.Text1.Text.IndexOf("Message 3") + 3
        Raise(Form.Text1, "OnClick", EventArgs.Empty)
        Check(Selected_Message = 3 And Form.Text2.Text = "3", "selection by click")
    End Sub

    Public Sub Job06_AddMessage()
        Dim Form As fAddMsg = My.Forms.fAddMsg
        ' The handler is registered before the Add button is pressed, so it acts on the add form
        ' once that form shows.
        WhenShown(Form,
            Sub()
                For Box As Short = 0 To 9
                    ' Hex(&HA0 + Box) fills the ten boxes with A0 to A9.
                    Form.tMsgData(Box).Text = Hex(&HA0 + Box)
                Next
                ' Enter in the last box must yield an eleventh byte: the saved line below ends
                ' with A9 followed by B0.
                Raise(Form.tMsgData(9), "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
                Form.tMsgData(9).Text = "B0"
                Form.Command2.PerformClick()
            End Sub)
        My.Forms.fMsgWindow.Command1.PerformClick()
        ' Index 3 is the fourth line, after the three written in Job05.
        Check(Saved("KWP2000.MSG")(3) = "A0 A1 A2 A3 A4 A5 A6 A7 A8 A9 B0", "message not appended: " & Saved("KWP2000.MSG")(3))
        Check(My.Forms.fMsgWindow.lMsgAvail.Text = "4", "count not shown")
    End Sub

    Public Sub Job07_EditMessage()
        My.Forms.fMsgWindow.Text2.Text = "2"
        Dim Form As fAddMsg = My.Forms.fAddMsg
        WhenShown(Form,
            Sub()
                ' Box 3 is the fourth byte, so "21" in "82 10 F1 21 01 A5" becomes 1A.
                Form.tMsgData(3).Text = "1A"
                Form.Command2.PerformClick()
            End Sub)
        My.Forms.fMsgWindow.Command3.PerformClick()
        Check(Saved("KWP2000.MSG")(1) = "82 10 F1 1A 01 A5" And Saved("KWP2000.MSG").Length = 4, "message not edited in place " & String.Join("|", Saved("KWP2000.MSG")))
    End Sub

    Public Sub Job08_DeleteMessage()
        ' The repeating message points at the third message; deleting the first must move it to 2.
        Tester_Present_Message = 3
        My.Forms.fMsgWindow.Text2.Text = "1"
        Check(Answer("Yes", AddressOf My.Forms.fMsgWindow.Command2.PerformClick) = "Are you sure you want to delete message 1?", "no confirmation")
        Check(Saved("KWP2000.MSG")(0) = "82 10 F1 1A 01 A5" And Saved("KWP2000.MSG").Length = 3, "message not deleted")
        Check(Tester_Present_Message = 2, "repeating message did not follow")
    End Sub

    Public Sub Job09_RepeatingMessage()
        Click(My.Forms.fConfigure.Check3)
        My.Forms.fTop.bBtn5.PerformClick()
        ' After the delete, message 2 is "81 10 F1 81 03", which is what the repeat must send.
        My.Forms.fTesterPresentMsg.Text2.Text = "2"
        Click(My.Forms.fConfigure.Check2)
        My.Forms.fTop.bRun.PerformClick()
        ' The box sends each frame back, so the same bytes also appear as RX.
        Expect("TX: 81 10 F1 81 03", 8000)
        Expect("RX: 81 10 F1 81 03")
        Click(My.Forms.fConfigure.Check2)
        Click(My.Forms.fConfigure.Check3)
        LeaveRun()
    End Sub

    Public Sub Job10_Initialise()
        My.Forms.fTop.bBtn6.PerformClick()
        Expect("Fast initialized.")
        Expect("Initialized with Keyword 8FE9H")
        Expect("Run mode entered")
        ' RUN mode is checked both on the program's flag and on the port's DSR line.
        Check(RunMode And fTopForm.commPort.DsrHolding, "not in RUN mode")
        ' Target 33H gets no answer, so this second init must fail and leave RUN mode off.
        My.Forms.fConfigure.tTargetAddr.Text = "33"
        My.Forms.fTop.bBtn6.PerformClick()
        Expect("No response received from ECU to initialization.")
        Check(Not RunMode, "RUN mode after a failed init")
        My.Forms.fConfigure.tTargetAddr.Text = "10"
    End Sub

    Public Sub Job11_Listen()
        My.Forms.fTop.bRun.PerformClick()
        Expect("Run mode entered")
        My.Forms.fTop.bRun.PerformClick()
        Expect("Already in RUN mode!")
    End Sub

    Public Sub Job12_SendSelectedMessage()
        My.Forms.fMsgWindow.Text2.Text = "2"
        My.Forms.fTop.bBtn3.PerformClick()
        Expect("TX: 81 10 F1 81 03")
        Expect("RX: 81 10 F1 81 03")
        LeaveRun()
        ' Outside RUN mode, the send must be refused with a message instead of writing to the
        ' port.
        Check(Answer("OK", AddressOf My.Forms.fTop.bBtn3.PerformClick) = "Need to enter RUN mode first.", "sent outside RUN mode")
    End Sub

    Public Sub Job13_ShowTraffic()
        My.Forms.fTop.bRun.PerformClick()
        Expect("Run mode entered")
        ' These bytes are written straight to the port; they must come back and show as an RX line
        ' in hex.
        fTopForm.commPort.Write(Chr(&HC1) & Chr(&H33) & Chr(&HF1) & Chr(&H81) & Chr(&H66))
        Expect("RX: C1 33 F1 81 66")
        SetBoxLines(1)
        Expect("Going back to init mode...")
        Expect("ISO-14230 Box Ready.")
        Check(Not RunMode, "still in RUN mode")
    End Sub

    Public Sub Job14_KeepAlive()
        Click(My.Forms.fConfigure.Check2)
        My.Forms.fTop.bRun.PerformClick()
        Expect("TX: 81 10 F1 3E C0", 8000)
        Expect("RX: 81 10 F1 3E C0")
        Click(My.Forms.fConfigure.Check2)
        LeaveRun()
    End Sub

    Public Sub Job15_RequestStatus()
        My.Forms.fTop.bRun.PerformClick()
        Expect("Run mode entered")
        ' bBtn4 clears the terminal first, so the Ready and Revision lines found afterwards come
        ' from this request.
        My.Forms.fTop.bBtn4.PerformClick()
        My.Forms.fTop.bBtn7.PerformClick()
        Expect("ISO-14230 Box Ready.")
        Expect("ISO-14230 RS232 Revision 3")
        Check(Not RunMode And Not fTopForm.commPort.DsrHolding, "still in RUN mode")
    End Sub

    Public Sub Job16_ClearBuffers()
        My.Forms.fTop.bBtn8.PerformClick()
        Expect("ISO-14230 Buffers cleared.")
    End Sub

    Public Sub Job17_LastKeyword()
        My.Forms.fTop.bBtn9.PerformClick()
        ' 8FE9H is the keyword from the last successful init, in Job13's setup.
        Expect("Most recent initialization had Keyword of 8FE9H")
    End Sub

    Public Sub Job18_TestSequence()
        Click(My.Forms.fConfigure.Check5)
        My.Forms.fTop.bRun.PerformClick()
        Expect("Run mode entered")
        My.Forms.fTop.bBtn3.PerformClick()
        ' Count:=2 waits for two full rounds of the 256-byte sequence, both sent and received.
        Expect("TX: 256 bytes in order", Count:=2)
        Expect("RX: 256 bytes in order (test mode)", Count:=2)
        ' A single zero byte breaks the expected order, which must end test mode and return to
        ' init mode.
        fTopForm.commPort.Write(Chr(0))
        Expect("(test mode error!)")
        Expect("Going back to init mode...")
        My.Forms.fTop.bBtn3.PerformClick()
        ' The second press must stop the sequence and give the button its idle caption back.
        Check(Not XmitTestSequence And My.Forms.fTop.bBtn3.Text = "Send Test Sequence", "test sequence not stopped")
        Click(My.Forms.fConfigure.Check5)
    End Sub

    Public Sub Job19_Log()
        Dim LogFile As String = Path.Combine(Folder, "job19.log")
        File.Delete(LogFile)
        ' The save dialog's file name is preset, so answering "Save" logs to this path.
        My.Forms.fTop.CDSave.FileName = LogFile
        Answer("Save", AddressOf My.Forms.fTop.bStartLog.PerformClick)
        My.Forms.fTop.bBtn8.PerformClick()
        Expect("ISO-14230 Buffers cleared.")
        Dim Said As String = Answer("OK", AddressOf My.Forms.fTop.bStopLog.PerformClick)
        Check(Said.StartsWith("Log file size ") And Said.EndsWith(" saved to " & LogFile), "no log message: " & Said)
        Dim Lines As String() = File.ReadAllLines(LogFile)
        ' Only the clear command and its reply may be in the log, one line each.
        Check(Lines.Length = 2 And Lines(0).EndsWith(": TX: Clear Buffers") And Lines(1).EndsWith(": ISO-14230 Buffers cleared."), "log lines: " & String.Join("|", Lines))
        Answer("Cancel", AddressOf My.Forms.fTop.bStartLog.PerformClick)
        ' Cancelling a second start must neither turn logging on nor reopen and grow the earlier
        ' file.
        Check(Not Logging And File.ReadAllLines(LogFile).Length = 2, "a cancelled second start opened the last log again")
    End Sub

    Public Sub Job20_ClearTerminal()
        Add_Text("some line")
        My.Forms.fTop.bBtn4.PerformClick()
        Check(Terminal() = "", "terminal not cleared")
    End Sub

    Public Sub Job21_Exit()
        Dim LogFile As String = Path.Combine(Folder, "job21.log")
        File.Delete(LogFile)
        ' Run from another folder, so that its start probes no port of this one's box.
        Dim Child As Process = Process.Start(New ProcessStartInfo("mono", """" & Assembly.GetExecutingAssembly().Location & """ exit """ & LogFile & """") With {.UseShellExecute = False, .WorkingDirectory = Path.GetTempPath()})
        ' The child gets 30 s to finish and must exit with code 0.
        Check(Child.WaitForExit(30000) AndAlso Child.ExitCode = 0, "the program did not end")
        Dim Lines As String() = File.ReadAllLines(LogFile)
        ' The child's log must hold both lines, the last ending ": last line", so closing flushed
        ' everything.
        Check(Lines.Length = 2 And Lines(1).EndsWith(": last line"), "log not closed with all its lines: " & String.Join("|", Lines))
    End Sub
End Module
