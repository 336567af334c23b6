''' <summary>
''' Runs every test in turn on the UI thread against the box stand-in (started by tests/run, linked
''' as COM3 in this folder), prints the failures and ends with "N passed, N failed".
''' "Tests.exe exit LOGFILE" is the child that JobTests.Job21 starts: the program with a log open,
''' closed by its main window.
''' </summary>
Module Harness
    Public ReadOnly Folder As String = My.Application.Info.DirectoryPath

    <STAThread()> Sub Main(ByVal Args() As String)
        If Args.Length = 2 AndAlso Args(0) = "exit" Then
            ExitChild(Args(1))
            Exit Sub
        End If
        Dim Passed As Integer = 0
        Dim Failed As Integer = 0
        For Each Kind As Type In {GetType(JobTests), GetType(RuleTests)}
            Dim Tests As MethodInfo() = Kind.GetMethods(BindingFlags.Public Or BindingFlags.Static)
            Array.Sort(Tests, Function(A, B) A.MetadataToken.CompareTo(B.MetadataToken))
            For Each Test As MethodInfo In Tests
                Dim Watchdog As New Threading.Timer(
                    Sub()
                        Console.WriteLine("FAIL " & Test.Name & ": still running after 120 s")
                        Environment.Exit(1)
                    End Sub, Nothing, 120000, Threading.Timeout.Infinite)
                Try
                    If fTopForm IsNot Nothing Then fTopForm.tTerminalWindow.Text = ""
                    Test.Invoke(Nothing, Nothing)
                    Passed += 1
                    Console.WriteLine("ok   " & Test.Name)
                Catch Ex As TargetInvocationException
                    Failed += 1
                    Console.WriteLine("FAIL " & Test.Name & ": " & Ex.InnerException.Message)
                End Try
                Watchdog.Dispose()
            Next
        Next
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        Environment.Exit(If(Failed = 0, 0, 1))
    End Sub

    Private Sub ExitChild(ByVal LogFile As String)
        StartProgram()
        My.Forms.fTop.CDSave.FileName = LogFile
        Answer("Save", AddressOf My.Forms.fTop.bStartLog.PerformClick)
        Add_Text("first line")
        Add_Text("last line")
        My.Forms.fTop.Close()
        Pump(10000)
        Environment.Exit(3)
    End Sub

    ' The program's start, as My.MyApplication makes it: fTop, the default instance, shown.
    Public Sub StartProgram()
        My.Forms.fTop.Show()
    End Sub

    ' Request Status leaves RUN mode; then every command is answered.
    Public Sub LeaveRun()
        My.Forms.fTop.bBtn7.PerformClick()
        Settle()
    End Sub

    Public Sub Settle()
        Check(WaitFor(Function() Not (RunMode Or Waiting Or SendQuery Or BaudRateChanged Or InterByteChanged Or VoltageSelectionChanged) And XmitMask = 0, 8000), "commands left unanswered")
    End Sub

    ' fTop_Load once more, as the next start runs it.
    Public Sub Restart()
        GetType(fTop).GetMethod("fTop_Load", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(My.Forms.fTop, {Nothing, EventArgs.Empty})
    End Sub

    Public Function Saved(ByVal Name As String) As String()
        Return File.ReadAllLines(Path.Combine(Folder, Name)).Select(Function(Line) Line.Trim()).ToArray()
    End Function

    Public Sub Check(ByVal Condition As Boolean, ByVal What As String)
        If Not Condition Then Throw New Exception(What)
    End Sub

    Public Sub Pump(ByVal Milliseconds As Integer)
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        Do While Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    Public Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Milliseconds As Integer = 5000) As Boolean
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        Do Until Condition()
            If Now > Until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    Public Function Terminal() As String
        Return My.Forms.fTop.tTerminalWindow.Text
    End Function

    ' Waits until the terminal shows Text, Count times, and fails with the terminal if it does not.
    Public Sub Expect(ByVal Text As String, Optional ByVal Milliseconds As Integer = 5000, Optional ByVal Count As Integer = 1)
        If Not WaitFor(Function() (Terminal().Length - Terminal().Replace(Text, "").Length) / Text.Length >= Count, Milliseconds) Then
            Throw New Exception("terminal lacks """ & Text & """:" & vbLf & Terminal())
        End If
    End Sub

    ' Runs Act, answering the message box or dialog that it opens (a message box first) with the button Button,
    ' and returns the message box's text.
    Public Function Answer(ByVal Button As String, ByVal Act As Action) As String
        Dim Said As String = Nothing
        Dim Finder As New Timer With {.Interval = 50}
        AddHandler Finder.Tick,
            Sub()
                For Each Shown As Form In Application.OpenForms.Cast(Of Form)().OrderBy(Function(F) MessageOf(F) Is Nothing).ToArray()
                    Dim Target As Button = FindButton(Shown, Button)
                    If Shown.Visible And Target IsNot Nothing Then
                        Finder.Stop()
                        Dim Message As PropertyInfo = MessageOf(Shown)
                        Said = If(Message Is Nothing, Shown.Text, Message.GetValue(Shown, Nothing))
                        Target.PerformClick()
                        Exit For
                    End If
                Next
            End Sub
        Finder.Start()
        Act()
        Finder.Stop()
        Check(Said IsNot Nothing, "no dialog with a " & Button & " button")
        Return Said
    End Function

    ' Mono's message box form keeps its text here.
    Private Function MessageOf(ByVal Shown As Form) As PropertyInfo
        Return Shown.GetType().GetProperty("UIAMessage", BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    Private Function FindButton(ByVal Parent As Control, ByVal Text As String) As Button
        For Each Child As Control In Parent.Controls
            If TypeOf Child Is Button AndAlso Child.Text.Replace("&", "") = Text Then Return Child
            Dim Found As Button = FindButton(Child, Text)
            If Found IsNot Nothing Then Return Found
        Next
        Return Nothing
    End Function

    ' Runs Act once Shown is on the screen (a modal form's own loop runs it), on the second tick
    ' that finds it there, so that its Load, which may run DoEvents, is over; outside the tick, as
    ' Mono fires no timer while another one's tick runs.
    Public Sub WhenShown(ByVal Shown As Form, ByVal Act As Action)
        Dim Poll As New Timer With {.Interval = 50}
        Dim Seen As Integer = 0
        AddHandler Poll.Tick,
            Sub()
                If Shown.Visible Then Seen += 1
                If Seen = 2 Then
                    Poll.Stop()
                    Shown.BeginInvoke(Act)
                End If
            End Sub
        Poll.Start()
    End Sub

    ' A control's own event, as a click or a key on the screen raises it.
    Public Sub Raise(ByVal Target As Control, ByVal Handler As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {Args})
    End Sub

    <Runtime.InteropServices.DllImport("libc")> Private Function readlink(ByVal Link As String, ByVal Target As Byte(), ByVal Size As IntPtr) As IntPtr
    End Function

    Public Sub Click(ByVal Target As Control)
        Raise(Target, "OnClick", EventArgs.Empty)
    End Sub

    ' The box stand-in's modem lines (stubs/modemlines.c): byte 1 holds its CTS (1) and DSR (2).
    Public Sub SetBoxLines(ByVal Lines As Byte)
        Dim Target(255) As Byte
        Dim Length As Integer = readlink(Path.Combine(Folder, "COM3"), Target, New IntPtr(256)).ToInt32()
        Dim Slave As String = Text.Encoding.ASCII.GetString(Target, 0, Length)
        Using File As New FileStream("/tmp/modemlines-pts" & Slave.Substring("/dev/pts/".Length), FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
            File.Position = 1
            File.WriteByte(Lines)
        End Using
    End Sub
End Module
