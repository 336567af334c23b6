' Form that lists the messages read from KWP2000.MSG in the program folder and lets the user
' choose one by number. Load counts the file's entries, shows the count and writes them into Text1
' as numbered lines. Clicking Text1 turns the caret's line into a number in Text2. Each change to
' Text2 checks the number against Number_of_Messages, stores it in Tester_Present_Message and
' highlights that message in Text1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class fTesterPresentMsg
	Inherits System.Windows.Forms.Form
	
	
	Private Sub fTesterPresentMsg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim Current_Message As Short
		Dim Current_Message_Text As String
		
		Current_Message_Text = ""
		
		On Error GoTo CannotOpenKeyWordProtocol2000ListFile
		FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.MSG", OpenMode.Input)
		
		On Error GoTo EndOfFileFound
		Number_of_Messages = 1
		
		While Number_of_Messages < 1001
			If EOF(1) Then GoTo EndOfFileFound
			
			Input(1, Current_Message_Text)
			Number_of_Messages = Number_of_Messages + 1
		End While 
		' The loop stops after 1000 reads, so any further data triggers the warning.
		If EOF(1) Then GoTo EndOfFileFound
		MsgBox(My.Application.Info.DirectoryPath & "\KWP2000.MSG has more than 1000 msgs!  We only have memory for 1000.")
		GoTo EndOfFileFound
		
CannotOpenKeyWordProtocol2000ListFile: 
		On Error Resume Next
		lMsgAvail.Text = "0"
		Number_of_Messages = 0
		Exit Sub
		
EndOfFileFound: 
		On Error Resume Next
		FileClose(1)
		Text1.Text = ""

		Number_of_Messages = Number_of_Messages - 1
		lMsgAvail.Text = VB6.Format(Number_of_Messages, "#0")
		
		' The file is read a second time because the first pass only counted entries.
		On Error GoTo OpenKeyWordProtocol2000ListFileError
		FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.MSG", OpenMode.Input)
		For Current_Message = 1 To Number_of_Messages
			Input(1, Current_Message_Text)
			Text1.Text = Text1.Text & "Message" & Str(Current_Message) & ": " & Current_Message_Text & vbCrLf
		Next Current_Message
		FileClose(1)
		On Error Resume Next
		Text2.Text = VB6.Format(Tester_Present_Message, "#0")
		Exit Sub
		
OpenKeyWordProtocol2000ListFileError: 
		MsgBox("Error reading " & My.Application.Info.DirectoryPath & "\KWP2000.MSG!")
		FileClose(1)
		Text2.Text = VB6.Format(Tester_Present_Message, "#0")
	End Sub
	
	Private Sub Text1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Click
		Dim Temp_Msg_Number, Temp_Char_Count As Short
		Dim Char_Position As Integer
		
		' SelectionStart is zero-based, so scanning 1-based positions up to it counts only the
		' carriage returns before the caret.
		Temp_Char_Count = Text1.SelectionStart
		Temp_Msg_Number = 1
		
		If VB.Len(Text1.Text) > 0 Then
			For Char_Position = 1 To VB.Len(Text1.Text)
				If Char_Position = Temp_Char_Count Then Exit For
				If VB.Mid(Text1.Text, Char_Position, 1) = Chr(13) Then Temp_Msg_Number = Temp_Msg_Number + 1
			Next Char_Position
		Else
			' With empty text the number is 0, and the guard below leaves Text2 unchanged.
			Temp_Msg_Number = 0
		End If
		
		If Temp_Msg_Number > 0 Then Text2.Text = VB6.Format(Temp_Msg_Number, "#0")
	End Sub
	
	Private Sub Text2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.TextChanged
		Dim Count As Integer
		Dim Current_Message As Short
		
		On Error GoTo Text1Error
		
		If Val(Text2.Text) < 1 Or Val(Text2.Text) > Number_of_Messages Then
			If Text2.Text = "" Then
				' Clearing Text2 sets 0. No message matches 0, so the scan below runs to the end
				' and turns the box red.
				Tester_Present_Message = 0
			Else
				GoTo Text2Error
			End If
		Else
			GoTo Text2Value_is_ok
		End If
		
CharacterWasNotFoundError: 
		Text2.BackColor = Color.Red
		On Error Resume Next
		Exit Sub
		
Text2Error: 
		' Writing "1" here raises this handler again, with a value that is in range.
		Text2.Text = "1"
		Tester_Present_Message = 1
		On Error Resume Next
		GoTo Continue_Processing
		
Text2Value_is_ok: 
		On Error Resume Next
		Tester_Present_Message = Val(Text2.Text)
		
Continue_Processing: 
		
		Text2.BackColor = Color.White
		
		Count = 0
		Current_Message = 1
		Do While Current_Message <> Tester_Present_Message
			If Count < VB.Len(Text1.Text) Then
				Count = Count + 1
				If VB.Mid(Text1.Text, Count, 1) = Chr(13) Then Current_Message = Current_Message + 1
			Else
				GoTo CharacterWasNotFoundError
			End If
		Loop 
		
		' Count holds the 1-based position of the carriage return before the chosen message, or 0
		' for the first message.
		Text1.SelectionStart = Count
		
		' The selection grows until the next carriage return is consumed, or until the text ends.
		Do While Current_Message = Tester_Present_Message
			If Count < VB.Len(Text1.Text) Then
				Count = Count + 1
				If VB.Mid(Text1.Text, Count, 1) = Chr(13) Then Current_Message = Current_Message + 1
			Else
				Exit Do
			End If
		Loop 
		
		Text1.SelectionLength = Count - Text1.SelectionStart
		Exit Sub
Text1Error: 
		On Error Resume Next
		Text2.Text = "1"
		Tester_Present_Message = 1
		Text2.BackColor = Color.White
	End Sub
End Class
