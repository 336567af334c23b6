''' <summary>
''' The rules, branches and error paths that the jobs rest on, related cases grouped. They run after
''' JobTests, with the port open and the box out of RUN mode.
''' </summary>
Module RuleTests

    ' A reply frame of the box: "RESP:", the data, the byte sum and its complement.
    Private Function Reply(ByVal Data As String, Optional ByVal SumError As Integer = 0, Optional ByVal ComplementError As Integer = 0) As String
        ' Worked example for Data = Chr(7): R, E, S, P and ":" sum to 372, which is 116 mod 256;
        ' adding 7 gives 123, so the frame ends with Chr(123) and Chr(132).
        Dim Sum As Integer = 0
        For Each C As Char In "RESP:" & Data
            Sum = (Sum + Asc(C)) And 255
        Next
        ' SumError and ComplementError shift one of the two check bytes, which lets a test spoil
        ' either one on its own.
        Return "RESP:" & Data & Chr((Sum + SumError) And 255) & Chr((255 - Sum + ComplementError) And 255)
    End Function

    ' Select/Edit Messages closed and opened again, to read KWP2000.MSG anew.
    Private Function ReopenMessages() As fMsgWindow
        My.Forms.fMsgWindow.Close()
        My.Forms.fTop.bBtn2.PerformClick()
        ' The form is read again after the click, because My.Forms gives a new default instance
        ' once the closed one is disposed.
        Return My.Forms.fMsgWindow
    End Function

    Private Sub Expecting(ByVal Kind As Long, ByVal Length As Integer)
        ' RecvState 0 makes the parser look for a header first; Kind and Length tell it which
        ' reply to decode and how many data bytes to take.
        RecvState = 0
        RecvExpected = Kind
        RecvExpectedLen = Length
    End Sub

    Public Sub InitModeHeaderAndChecksumErrors()
        Expecting(XMIT_REVISION, 1)
        ' Junk in front of a whole frame must give a Bad Header line without losing the frame
        ' after it, which is then read as Revision 7.
        ProcessInitMode("xRR" & Reply(Chr(7)))
        Expect("RX: Bad Header")
        Expect("ISO-14230 RS232 Revision 7")
        ' A near-miss header "RESX" is also rejected, and the valid frame that follows is still
        ' read.
        ProcessInitMode("RESX" & Reply(Chr(8)))
        Expect("RX: Bad Header", Count:=2)
        Expect("ISO-14230 RS232 Revision 8")
        ProcessInitMode(Reply(Chr(9), SumError:=1))
        Expect("RX: Bad Checksum")
        ProcessInitMode(Reply(Chr(9), ComplementError:=1))
        Expect("RX: Bad Checksum", Count:=2)
        ' Neither spoiled check byte may let Revision 9 through.
        Check(Not Terminal().Contains("Revision 9"), "a reply with a bad checksum was taken")
    End Sub

    Public Sub InitModeReplyLengthsAndSplitReads()
        KeyInitFlag = False
        Expecting(XMIT_KEYWORD, 2)
        ' With a two-byte reply the keyword is the two bytes in hex: 12 and 34 give 1234H.
        ProcessInitMode(Reply(Chr(&H12) & Chr(&H34)))
        Expect("Most recent initialization had Keyword of 1234H")
        Expecting(XMIT_KEYWORD, 3)
        ' With a three-byte reply the keyword comes from the last two bytes: 01 56 78 gives 5678H.
        ProcessInitMode(Reply(Chr(1) & Chr(&H56) & Chr(&H78)))
        Expect("Most recent initialization had Keyword of 5678H")
        Expecting(XMIT_REVISION, 1)
        Dim Frame As String = Reply(Chr(200))
        ' The eight-byte frame arrives as "RES", then "P:" with the data byte, then the two check
        ' bytes, so the parser must keep its state between calls.
        ProcessInitMode(Frame.Substring(0, 3))
        ProcessInitMode(Frame.Substring(3, 3))
        ProcessInitMode(Frame.Substring(6))
        Expect("ISO-14230 RS232 Revision 200")
    End Sub

    ' The box checks the frame's checksum over bytes of 80H and up: a wrong one gets error 32.
    Public Sub SendMessageFrameAndChecksum()
        BaudRate = 10400
        ' Clearing XmitMask keeps queued commands from interleaving with this hand-sent one.
        XmitMask = 0
        Expecting(XMIT_BAUD, 1)
        ResponseWaitTime = 25
        Waiting = True
        ' The baud rate travels as two bytes, high byte first: 40 × 256 + 160 = 10400.
        Send_Message("B" & Chr(40) & Chr(160))
        Expect("Baud Rate 10400 Sent OK.")
        ' Waiting is set again so that the box's error reply is handled as an answer.
        Waiting = True
        fTopForm.commPort.Write("14230?" & Chr(0) & Chr(255))
        Expect("Received invalid checksum from PC.")
        Settle()
    End Sub

    Public Sub RepliesAndErrorCodeTexts()
        ' Each row gives the expected reply kind, the byte the box returned and the text that must
        ' appear; Asc("O") is the success byte.
        Dim Replies As Object(,) = {
            {XMIT_STATUS, Asc("O"), "ISO-14230 Box Ready."},
            {XMIT_STATUS, 9, "No response received from ECU to initialization."},
            {XMIT_CLEAR, Asc("O"), "ISO-14230 Buffers cleared."},
            {XMIT_INTERBYTE, 14, "Error: Bus Busy."},
            {XMIT_VOLTAGE, 33, "Received invalid command from PC."},
            {XMIT_BAUD, 48, "Receive (from PC to ISO-14230 box) buffer overflow."},
            {XMIT_CLEAR, 224, "FLASH ROM Checksum Error."},
            {XMIT_STATUS, 255, "Error communicating with ISO-14230 box."},
            {XMIT_STATUS, 100, "ISO-14230 Box returned error code 64H"},
            {XMIT_SYSTEM_ID, 2, "Most recent initialization had System ID of 203H"},
            {0, 0, "Got Response; Expected Unknown Message 0"}}
        For Row As Integer = 0 To Replies.GetUpperBound(0)
            RecvExpected = Replies(Row, 0)
            RecvByte = Replies(Row, 1)
            ' RecvByte2 only matters for the System ID row: 2 and 3 print as 203H, the second byte
            ' padded to two hex digits.
            RecvByte2 = 3
            HandleRecvMessage()
            Expect(Replies(Row, 2), 100)
        Next
        ' The voltage text comes from the argument byte last sent; 5 is not one of 0, 12 or 24, so
        ' it reads "Unknown Value".
        For Each Voltage As Object() In {New Object() {0, "Auto-Detect"}, New Object() {12, "12V Load"}, New Object() {24, "24V Load"}, New Object() {5, "Unknown Value"}}
            VoltageArguments = Chr(Voltage(0))
            RecvExpected = XMIT_VOLTAGE
            RecvByte = Asc("O")
            HandleRecvMessage()
            Expect("Voltage Selection Set to " & Voltage(1) & " OK.", 100)
        Next
    End Sub

    ' Timer2 sends the lowest queued bit first, one a tick, and gives up on a silent box.
    Public Sub QueuedCommandsInOrderAndTimeout()
        ' By the ordering rule above, the assertion below requires Status to have the lowest bit
        ' value and Clear the highest.
        XmitMask = XMIT_CLEAR Or XMIT_REVISION Or XMIT_STATUS
        ' Clear is sent last, so its reply means all three commands went out.
        Expect("ISO-14230 Buffers cleared.")
        Dim Text As String = Terminal()
        Check(Text.IndexOf("TX: Requesting Status") < Text.IndexOf("TX: Requesting Revision") And Text.IndexOf("TX: Requesting Revision") < Text.IndexOf("TX: Clear Buffers"), "order: " & Text)
        Waiting = True
        ' With a wait of 3 and no reply arriving, the timeout must report the box as not
        ' responding within 2 s.
        ResponseWaitTime = 3
        Expect("ISO-14230 Box Not Responding.", 2000)
        ' With InvisibleClear set, the same timeout must end the wait silently.
        InvisibleClear = True
        Waiting = True
        ResponseWaitTime = 3
        Pump(1000)
        InvisibleClear = False
        ' Split giving two parts means "Not Responding" appears once, from the first timeout only.
        Check(Not Waiting And Terminal().Split({"Not Responding"}, StringSplitOptions.None).Length = 2, "a silent clear's timeout was shown")
    End Sub

    Public Sub SettingsArgumentBytesAndBaudCeiling()
        BaudRate = 4800
        BaudRateChanged = True
        Expect("Baud Rate 4800 Sent OK.", 8000)
        ' 4800 is 18 × 256 + 192, sent high byte first.
        Check(BaudArguments = Chr(18) & Chr(192), "baud bytes")
        BaudRate = 10418
        BaudRateChanged = True
        ' 10418 must be dropped: the changed flag clears, but the bytes are still those of 4800.
        Check(WaitFor(Function() Not BaudRateChanged, 8000) And BaudArguments = Chr(18) & Chr(192), "a baud rate over 10417 was sent")
        InterByteDelay = 51
        InterByteChanged = True
        Expect("InterByte Delay 51 ms Sent OK.", 8000)
        Check(InterbyteArguments = Chr(51), "P4 byte")
        Voltage_Selection = 3
        VoltageSelectionChanged = True
        Expect("Voltage Selection Set to 24V Load OK.", 8000)
        ' Selection 7 is outside the choices, and the box must be told Auto-Detect.
        Voltage_Selection = 7
        VoltageSelectionChanged = True
        Expect("Voltage Selection Set to Auto-Detect OK.", 8000)
        ' The defaults are restored and pushed again, so the later rules start from 10400 baud and
        ' 5 ms.
        BaudRate = 10400
        InterByteDelay = 5
        Voltage_Selection = 1
        BaudRateChanged = True
        InterByteChanged = True
        Settle()
    End Sub

    Public Sub HexDigitsToByte()
        ' Both cases of hex digit must work: "3e" is 62 and "fF" is 255.
        For Each Pair As Object() In {New Object() {"3e", 62}, New Object() {"A0", 160}, New Object() {"09", 9}, New Object() {"fF", 255}}
            fTopForm.HexToChar(Pair(0))
            Check(HexNum = Pair(1), Pair(0) & " gave " & HexNum)
        Next
    End Sub

    Public Sub AddressParsing()
        Dim Box As TextBox = My.Forms.fConfigure.tSourceAddr
        Box.Text = "3f"
        Check(Source_Address = 63 And Box.BackColor.ToArgb() = Color.White.ToArgb(), "3f")
        ' A single digit is taken as the whole byte, so "A" is 10.
        Box.Text = "A"
        Check(Source_Address = 10, "A")
        ' Three digits, or none at all, must turn the box red and keep the last good address of
        ' 10.
        Box.Text = "123"
        Check(Source_Address = 10 And Box.BackColor.ToArgb() = Color.Red.ToArgb(), "three digits taken")
        Box.Text = ""
        Check(Source_Address = 10 And Box.BackColor.ToArgb() = Color.Red.ToArgb(), "empty address taken")
        Box.Text = "F1"
        Check(Source_Address = &HF1 And Saved("KWP2000.CFG")(3) = "241", "F1 not saved")
    End Sub

    Public Sub MessageValidationAndByteEditing()
        ' The first line contains "1G", which is not hex, so editing it must be refused.
        File.WriteAllLines(Path.Combine(Folder, "KWP2000.MSG"), {"81 1G F1", "81 10 F1 3E C0"})
        Dim List As fMsgWindow = ReopenMessages()
        List.Text2.Text = "1"
        Dim Form As fAddMsg = My.Forms.fAddMsg
        Dim Said As String = Nothing
        WhenShown(Form,
            Sub()
                ' The refusal is captured inside the handler, while the form is up; Command1 then
                ' closes the form so the test can go on.
                Said = Answer("OK", AddressOf Form.Command2.PerformClick)
                Form.Command1.PerformClick()
            End Sub)
        List.Command3.PerformClick()
        Check(Said = "Message entered is not valid.", "a bad message was taken: " & Said)
        Form = My.Forms.fAddMsg
        WhenShown(Form,
            Sub()
                For Box As Short = 0 To 3
                    Form.tMsgData(Box).Text = "0" & (Box + 1)
                Next
                Raise(Form.tMsgData(1), "OnKeyPress", New KeyPressEventArgs(ChrW(8)))
                Form.tMsgData(2).Text = ""
                Raise(Form.tMsgData(2), "OnKeyPress", New KeyPressEventArgs(ChrW(8)))
                Form.tMsgData(5).Text = "5G"
                Raise(Form.tMsgData(5), "OnKeyPress", New KeyPressEventArgs(ChrW(8)))
                Form.Command2.PerformClick()
            End Sub)
        List.Command1.PerformClick()
        ' The saved line must be 01 00 00 00 00 05: the second to fifth boxes end as 00, and the
        ' sixth box's "5G", after Backspace, is saved with a leading zero.
        Check(Saved("KWP2000.MSG")(2) = "01 00 00 00 00 05", "edited bytes: " & Saved("KWP2000.MSG")(2))
    End Sub

    ' A delete moves the repeating-message number with the messages after it.
    Public Sub DeleteKeepsRepeatingMessage()
        File.WriteAllLines(Path.Combine(Folder, "KWP2000.MSG"), {"01", "02", "03", "04"})
        Dim List As fMsgWindow = ReopenMessages()
        Tester_Present_Message = 2
        ' Deleting message 3, after the repeating message 2, must leave both numbers as they are;
        ' Selected_Message 3 now points at "04".
        List.Text2.Text = "3"
        Answer("Yes", AddressOf List.Command2.PerformClick)
        Check(Tester_Present_Message = 2 And Selected_Message = 3, "a later delete moved it")
        List.Text2.Text = "2"
        ' Deleting the repeating message itself must reset its number to 0.
        Answer("Yes", AddressOf List.Command2.PerformClick)
        Check(Tester_Present_Message = 0 And Saved("KWP2000.MSG").SequenceEqual({"01", "04"}), "its own delete kept it")
    End Sub

    Public Sub FullTerminalDropsOldestEighth()
        ' Each line is 30 characters with CrLf, so 546 of them make 16380, just under 16384.
        fTopForm.tTerminalWindow.Text = String.Concat(Enumerable.Repeat("00:00:00: RX: 81 10 F1 3E C0" & vbCrLf, 546))
        Add_Text("newest line")
        Dim Text As String = Terminal()
        ' The new line pushes the text past 16384, so about an eighth (some 2050 characters) is
        ' cut from the front, leaving roughly 14,300, inside the asserted bounds.
        Check(Text.Length < 16384 And Text.Length > 14000 And Text.EndsWith(": newest line" & vbCrLf), "terminal length " & Text.Length)
    End Sub

    Public Sub InitMethods()
        Dim Form As fConfigure = My.Forms.fConfigure
        ' Check1 is on after Job02; clicking it switches init from fast to slow.
        Click(Form.Check1)
        My.Forms.fTop.bBtn6.PerformClick()
        Expect("TX: Slow Init")
        Expect("Initialized with Keyword 8FE9H")
        Expect("Run mode entered")
        Click(Form.cAlt)
        My.Forms.fTop.bBtn6.PerformClick()
        ' Count:=2 because the plain slow init above already printed one "Slow initialized." line.
        Expect("Slow initialized.", Count:=2)
        Check(WaitFor(Function() RunMode And fTopForm.commPort.DsrHolding), "alternate slow init not in RUN mode")
        My.Forms.fTop.bBtn9.PerformClick()
        Expect("Most recent initialization had Keyword of 8FE9H")
        ' The alternate slow init must also record a System ID, shown as 1234H.
        Expect("Most recent initialization had System ID of 1234H")
        Click(Form.cPulse)
        My.Forms.fTop.bBtn6.PerformClick()
        Expect("Pulse initialized.")
        Check(WaitFor(Function() RunMode And fTopForm.commPort.DsrHolding), "pulse init not in RUN mode")
        ' The boxes are clicked back in reverse order, returning to fast init.
        Click(Form.cPulse)
        Click(Form.cAlt)
        Click(Form.Check1)
        LeaveRun()
    End Sub

    Public Sub FunctionalKeepAlive()
        Dim Form As fConfigure = My.Forms.fConfigure
        Click(Form.Check4)
        Click(Form.Check2)
        My.Forms.fTop.bRun.PerformClick()
        ' With Check4 on, the keep-alive goes out with header C1 and the data 3E 00.
        Expect("TX: C1 10 F1 3E 0", 8000)
        Expect("RX: C1 10 F1 3E 00")
        Click(Form.Check2)
        Click(Form.Check4)
        LeaveRun()
    End Sub

    Public Sub HarmlessMistakes()
        Selected_Message = 0
        ' Selected_Message 0 means nothing is selected, so both send and delete must answer with a
        ' message.
        Check(Answer("OK", AddressOf My.Forms.fTop.bBtn3.PerformClick) = "No message selected.", "sent no message")
        Check(Answer("OK", AddressOf My.Forms.fMsgWindow.Command2.PerformClick) = "No selected message!", "deleted no message")
        ' Lines value 0 makes the box look absent, so opening the port must report it as not
        ' connected.
        SetBoxLines(0)
        My.Forms.fConfigure.bEnable.PerformClick()
        Expect("ISO-14230 Box is not connected!")
        fTopForm.commPort.Close()
        Check(Answer("OK", AddressOf My.Forms.fTop.bRun.PerformClick) = "Need to open COM port first.", "RUN without a port")
        SetBoxLines(1)
        My.Forms.fConfigure.bEnable.PerformClick()
        Expect("ISO-14230 Box Ready.")
        Settle()
    End Sub

    ' The clamps and defaults of the start, on a restart: last, as it leaves the port closed.
    Public Sub StartClampsAndDefaults()
        Dim Config As String = Path.Combine(Folder, "KWP2000.CFG")
        Dim Good As String() = File.ReadAllLines(Config)
        ' ToArray copies the lines, so Good still holds the values to restore at the end.
        Dim Bad As String() = Good.ToArray()
        Bad(10) = "500"
        Bad(11) = "60"
        File.WriteAllLines(Config, Bad)
        Restart()
        ' A too-low baud rate of 500 and a delay of 60 must fall back to 10400 and 5 on start.
        Check(BaudRate = 10400 And InterByteDelay = 5 And Not PulseFast And PulseFastAmount = 1, "low values not clamped")
        Bad(10) = "200000"
        File.WriteAllLines(Config, Bad)
        Restart()
        ' A baud rate above the top of the range is clamped to 115200.
        Check(BaudRate = 115200, "high baud not clamped")
        File.Delete(Config)
        Restart()
        ' With no config file at all, the start must fall back to COM1, fast init, message 1 and
        ' addresses 0.
        Check(fTopForm.commPort.PortName = "COM1" And FastInit And Selected_Message = 1 And Source_Address = 0 And Target_Address = 0, "no defaults")
        File.WriteAllLines(Config, Good)
    End Sub
End Module
