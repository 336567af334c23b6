' Stand-in for the ISO-14230 RS232 box, a device that can't be had here: a plain box on a
' pseudo-terminal, answering the command frames of shared/box-protocol.md.
'   mono Box.exe [port link, default COM3] [ECU address in hex, default 10]
' It links the pty's slave as the port name (Mono opens a port name as a path, from the folder the
' program runs in), holds CTS, and keeps the modem lines in /tmp/modemlines-ptsN for
' stubs/modemlines.so, which the program loads with LD_PRELOAD. In RUN mode it echoes every byte,
' as a K-line with nothing else on it does.
Imports System.Runtime.InteropServices
Imports System.Threading

Module Box
    Const O_RDWR As Integer = 2
    Const O_CREAT As Integer = 64
    Const O_NOCTTY As Integer = 256
    Const O_TRUNC As Integer = 512
    Const CTS As Byte = 1
    Const DSR As Byte = 2
    Const DTR As Byte = 1
    Const REVISION As Byte = 3
    Const KEYWORD As Integer = &H8FE9
    Const SYSTEM_ID As Integer = &H1234

    <DllImport("libc", SetLastError:=True)> Private Function posix_openpt(ByVal Flags As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function grantpt(ByVal Fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function unlockpt(ByVal Fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function ptsname(ByVal Fd As Integer) As IntPtr
    End Function
    <DllImport("libc")> Private Function open(ByVal Path As String, ByVal Flags As Integer, ByVal Mode As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function read(ByVal Fd As Integer, ByVal Buffer As Byte(), ByVal Count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Function write(ByVal Fd As Integer, ByVal Buffer As Byte(), ByVal Count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Function pread(ByVal Fd As Integer, ByVal Buffer As Byte(), ByVal Count As IntPtr, ByVal Offset As Long) As IntPtr
    End Function
    <DllImport("libc")> Private Function pwrite(ByVal Fd As Integer, ByVal Buffer As Byte(), ByVal Count As IntPtr, ByVal Offset As Long) As IntPtr
    End Function
    <DllImport("libc")> Private Function tcgetattr(ByVal Fd As Integer, ByVal Termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Private Sub cfmakeraw(ByVal Termios As Byte())
    End Sub
    <DllImport("libc")> Private Function tcsetattr(ByVal Fd As Integer, ByVal Actions As Integer, ByVal Termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Private Function symlink(ByVal Target As String, ByVal Link As String) As Integer
    End Function
    <DllImport("libc")> Private Function unlink(ByVal Path As String) As Integer
    End Function

    Private Master As Integer
    Private Lines As Integer
    Private Ecu As Integer = &H10
    Private Armed As Boolean
    Private Running As Boolean
    Private ReadOnly Frame As New List(Of Byte)
    Private ReadOnly Gate As New Object

    Sub Main(ByVal Args() As String)
        Dim LinkName As String = If(Args.Length > 0, Args(0), "COM3")
        If Args.Length > 1 Then Ecu = Convert.ToInt32(Args(1), 16)
        Master = posix_openpt(O_RDWR Or O_NOCTTY)
        If Master < 0 OrElse grantpt(Master) <> 0 OrElse unlockpt(Master) <> 0 Then
            Console.Error.WriteLine("Box: no pseudo-terminal.")
            Environment.Exit(1)
        End If
        Dim Slave As String = Marshal.PtrToStringAnsi(ptsname(Master))
        ' The box keeps the slave open too, so the line stays up while the program closes and
        ' reopens the port; the slave is raw, byte for byte.
        Dim Hold As Integer = open(Slave, O_RDWR Or O_NOCTTY, 0)
        Dim Termios(127) As Byte
        tcgetattr(Hold, Termios)
        cfmakeraw(Termios)
        tcsetattr(Hold, 0, Termios)
        Lines = open("/tmp/modemlines-pts" & Slave.Substring("/dev/pts/".Length), O_RDWR Or O_CREAT Or O_TRUNC, &O666)
        pwrite(Lines, New Byte() {0, CTS}, New IntPtr(2), 0)
        unlink(LinkName)
        symlink(Slave, LinkName)
        Console.WriteLine("ISO-14230 box stand-in on " & Slave & " as " & LinkName & ", ECU " & Hex(Ecu) & "H")
        Dim Reader As New Thread(AddressOf ReadLoop)
        Reader.IsBackground = True
        Reader.Start()
        ' RUN mode starts when DTR rises after an acknowledged G, F, 5 or f, and ends when it falls.
        Dim PcLines(0) As Byte
        Do
            Thread.Sleep(5)
            pread(Lines, PcLines, New IntPtr(1), 0)
            SyncLock Gate
                If (PcLines(0) And DTR) <> 0 And Armed And Not Running Then
                    Armed = False
                    Running = True
                    pwrite(Lines, New Byte() {CTS Or DSR}, New IntPtr(1), 1)
                ElseIf (PcLines(0) And DTR) = 0 And Running Then
                    Running = False
                    Frame.Clear()
                    pwrite(Lines, New Byte() {CTS}, New IntPtr(1), 1)
                End If
            End SyncLock
        Loop
    End Sub

    Private Sub ReadLoop()
        Dim Buffer(255) As Byte
        Do
            Dim Count As Integer = read(Master, Buffer, New IntPtr(Buffer.Length)).ToInt32()
            If Count <= 0 Then
                Thread.Sleep(10)
                Continue Do
            End If
            SyncLock Gate
                If Running Then
                    write(Master, Buffer, New IntPtr(Count))
                Else
                    For I As Integer = 0 To Count - 1
                        Take(Buffer(I))
                    Next
                End If
            End SyncLock
        Loop
    End Sub

    ' "14230", the command letter, its arguments, the byte sum of all that and its complement.
    Private Sub Take(ByVal B As Byte)
        Const Header As String = "14230"
        Frame.Add(B)
        If Frame.Count <= Header.Length Then
            If B <> AscW(Header(Frame.Count - 1)) Then
                Frame.Clear()
                If B = AscW(Header(0)) Then Frame.Add(B)
            End If
            Exit Sub
        End If
        Dim Command As Char = ChrW(Frame(Header.Length))
        Dim ArgCount As Integer
        Select Case Command
            Case "?"c, "R"c, "G"c, "X"c, "K"c, "Z"c
                ArgCount = 0
            Case "I"c, "V"c
                ArgCount = 1
            Case "B"c, "f"c
                ArgCount = 2
            Case "F"c, "5"c
                ArgCount = 3
            Case Else
                Frame.Clear()
                Reply(33)
                Exit Sub
        End Select
        Dim Length As Integer = Header.Length + 1 + ArgCount
        If Frame.Count < Length + 2 Then Exit Sub
        Dim Sum As Integer = 0
        For I As Integer = 0 To Length - 1
            Sum = (Sum + Frame(I)) And 255
        Next
        Dim Args As List(Of Byte) = Frame.GetRange(Header.Length + 1, ArgCount)
        Dim Good As Boolean = Frame(Length) = Sum And Frame(Length + 1) = 255 - Sum
        Frame.Clear()
        If Not Good Then
            Reply(32)
        Else
            Answer(Command, Args)
        End If
    End Sub

    Private Sub Answer(ByVal Command As Char, ByVal Args As List(Of Byte))
        Select Case Command
            Case "R"c
                Reply(REVISION)
            Case "K"c
                Reply(KEYWORD >> 8, KEYWORD And 255)
            Case "Z"c
                Reply(SYSTEM_ID >> 8, SYSTEM_ID And 255)
            Case "F"c, "5"c
                ' Only the one ECU answers an init; any other target address gets no response.
                If Args(2) <> Ecu Then
                    Reply(9)
                Else
                    Reply(AscW("O"c))
                    Armed = True
                End If
            Case "G"c, "f"c
                Reply(AscW("O"c))
                Armed = True
            Case Else
                Reply(AscW("O"c))
        End Select
    End Sub

    ' "RESP:", the data, the byte sum of all that and its complement.
    Private Sub Reply(ByVal ParamArray Data() As Integer)
        Dim Bytes As New List(Of Byte)
        For Each C As Char In "RESP:"
            Bytes.Add(CByte(AscW(C)))
        Next
        For Each D As Integer In Data
            Bytes.Add(CByte(D))
        Next
        Dim Sum As Integer = 0
        For Each B As Byte In Bytes
            Sum = (Sum + B) And 255
        Next
        Bytes.Add(CByte(Sum))
        Bytes.Add(CByte(255 - Sum))
        write(Master, Bytes.ToArray(), New IntPtr(Bytes.Count))
    End Sub
End Module
