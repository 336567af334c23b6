' Lists the messages stored in KWP2000.MSG in the application folder and lets the user pick one,
' add one, edit one or delete one. Load counts the file's entries, then reads them again into
' Text1, one CR-LF-ended line each, while Text2 holds the selected number. A click in Text1 turns
' the caret position into a number in Text2, and Text2's change handler highlights that line; both
' count CRs to find lines. The buttons share Selected_Message, Number_of_Messages and
' Tester_Present_Message with other code, and each one ends by calling the Load handler to rebuild
' the list.
Imports Microsoft.VisualBasic.Compatibility

Friend Class fMsgWindow
	Inherits System.Windows.Forms.Form
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' One past the last entry, e.g. 6 when 5 are stored, is the index that the fAddMsg form
		' sees through the shared Selected_Message when it is shown modally.
		Selected_Message = Number_of_Messages + 1
		VB6.ShowForm(fAddMsg, 1, Me)
		fAddMsg.Close()
		fMsgWindow_Load(Me, New System.EventArgs())
	End Sub
	
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		Dim J_Msg As Short
		Dim msgtext As String
		Dim yn As MsgBoxResult
		
		msgtext = ""
		If Selected_Message < 1 Then
			MsgBox("No selected message!")
			Exit Sub
		End If
		If Selected_Message > Number_of_Messages Then
			MsgBox("Illegal selected message!")
			Exit Sub
		End If
		yn = MsgBox("Are you sure you want to delete message" & Str(Selected_Message) & "?", MsgBoxStyle.YesNoCancel, "Confirm Delete Message")
		If yn <> MsgBoxResult.Yes Then Exit Sub
		On Error GoTo ReadMessageFileError
		' Deleting copies every entry except the selected one to KWP2000.TMP, then copies the temp
		' file back over KWP2000.MSG. Both passes use file numbers 1 and 2, so each pair is closed
		' before the next pair opens.
		FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.MSG", OpenMode.Input)
		On Error GoTo WriteTempFileError
		FileOpen(2, My.Application.Info.DirectoryPath & "\KWP2000.TMP", OpenMode.Output)
		J_Msg = 1
		Do Until EOF(1)
			Input(1, msgtext)
			If J_Msg <> Selected_Message Then
				PrintLine(2, msgtext)
			End If
			J_Msg = J_Msg + 1
		Loop 
		FileClose(2)
		FileClose(1)
		On Error GoTo ReadTempFileError
		FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.TMP", OpenMode.Input)
		On Error GoTo WriteMessageFileError
		FileOpen(2, My.Application.Info.DirectoryPath & "\KWP2000.MSG", OpenMode.Output)
		Do Until EOF(1)
			Input(1, msgtext)
			PrintLine(2, msgtext)
		Loop 
		FileClose(1)
		FileClose(2)
		' Keeps the tester-present index on the same entry: deleting that entry clears it to 0,
		' and deleting an earlier entry shifts it down, e.g. deleting 2 moves 4 to 3.
		On Error Resume Next
		If Selected_Message = Tester_Present_Message Then
			Tester_Present_Message = 0
		ElseIf Selected_Message < Tester_Present_Message Then 
			Tester_Present_Message = Tester_Present_Message - 1
		End If
		' Number_of_Messages still holds the old count here. Deleting the last of 5 entries clears
		' the selection, while deleting entry 3 leaves 3 selected, which is now the former fourth
		' entry.
		If Selected_Message >= Number_of_Messages Then Selected_Message = 0
		fMsgWindow_Load(Me, New System.EventArgs())
		Exit Sub
' Each handler names the file that failed. The write handlers also close both file numbers, each
' under its own handler, so a failure closing one does not skip the other.
ReadMessageFileError: 
		MsgBox("Error reading from " & My.Application.Info.DirectoryPath & "\KWP2000.MSG!")
		Exit Sub
WriteTempFileError: 
		MsgBox("Error writing to " & My.Application.Info.DirectoryPath & "\KWP2000.TMP!")
		On Error GoTo CloseTempFile
		FileClose(1)
CloseTempFile: 
		On Error GoTo TempFileClosed
		FileClose(2)
TempFileClosed: 
		On Error Resume Next
		Exit Sub
ReadTempFileError: 
		MsgBox("Error reading from " & My.Application.Info.DirectoryPath & "\KWP2000.TMP!")
		Exit Sub
WriteMessageFileError: 
		MsgBox("Error writing to " & My.Application.Info.DirectoryPath & "\KWP2000.MSG!")
		On Error GoTo CloseMessageFile
		FileClose(1)
CloseMessageFile: 
		On Error GoTo MessageFileClosed
		FileClose(2)
MessageFileClosed: 
		On Error Resume Next
	End Sub
	
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		If Selected_Message < 1 Then
			MsgBox("No selected message!")
			Exit Sub
		End If
		If Selected_Message > Number_of_Messages Then
			MsgBox("Illegal selected message!")
			Exit Sub
		End If
		' Opens the same dialog as Command1, but Selected_Message holds an existing index.
		VB6.ShowForm(fAddMsg, 1, Me)
		fAddMsg.Close()
		fMsgWindow_Load(Me, New System.EventArgs())
	End Sub
	
	Private Sub fMsgWindow_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim J_Msg As Short
		Dim msgtext As String
		
		msgtext = ""
		On Error GoTo CannotOpenKeyWordProtocol2000ListFile
		FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.MSG", OpenMode.Input)
		On Error GoTo EndOfFileFound
		' This starts at 1 and is decremented once at EndOfFileFound, so it ends as the record
		' count: 3 records give 4, then 3. At the cap it reaches 1001 and ends at 1000.
		Number_of_Messages = 1
		Do Until EOF(1)
			Input(1, msgtext)
			Number_of_Messages = Number_of_Messages + 1
			If Number_of_Messages > 1000 And Not EOF(1) Then
				MsgBox(My.Application.Info.DirectoryPath & "\KWP2000.MSG has more than 1000 msgs!  We only have memory for 1000.")
				Exit Do
			End If
		Loop 
		' The normal path deliberately runs into EndOfFileFound. A read error partway through also
		' lands there, so only the records read before it are counted.
		GoTo EndOfFileFound
' If the file cannot be opened, the count and the label become 0 and Text1 keeps its previous
' text.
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
		On Error GoTo OpenKeyWordProtocol2000ListFileError
		' This pass reads exactly the counted entries. Each becomes "Message N: text" plus CR-LF,
		' and Str adds a leading space before N. Those CRs are what the click and selection
		' handlers count.
		FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.MSG", OpenMode.Input)
		For J_Msg = 1 To Number_of_Messages
			Input(1, msgtext)
			Text1.Text = Text1.Text & "Message" & Str(J_Msg) & ": " & msgtext & vbCrLf
		Next J_Msg
		FileClose(1)
		On Error Resume Next
		' Setting Text2 raises its TextChanged handler, which highlights the selected entry again
		' in the rebuilt text.
		Text2.Text = VB6.Format(Selected_Message, "#0")
		Exit Sub
OpenKeyWordProtocol2000ListFileError: 
		MsgBox("Error reading " & My.Application.Info.DirectoryPath & "\KWP2000.MSG!")
		FileClose(1)
		Text2.Text = VB6.Format(Selected_Message, "#0")
		Exit Sub
	End Sub
	
	Private Sub Text1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Click
		Dim J As Integer
		Dim new_sel_msg As Short
		Dim cr_pos As Short
		
		cr_pos = Text1.SelectionStart
		new_sel_msg = 1
		If Len(Text1.Text) > 0 Then
			For J = 1 To Len(Text1.Text)
				If J = cr_pos Then Exit For
				If Mid(Text1.Text, J, 1) = Chr(13) Then
					new_sel_msg = new_sel_msg + 1
				End If
			Next J
		Else
			' Empty text leaves Text2 unchanged.
			new_sel_msg = 0
		End If
		If new_sel_msg > 0 Then
			Text2.Text = VB6.Format(new_sel_msg, "#0")
		End If
		Exit Sub
	End Sub
	
	'UPGRADE_WARNING: Event Text2.TextChanged may fire when form is initialized.
	Private Sub Text2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.TextChanged
		Dim J_Chr As Integer
		Dim J_Msg As Short
		
		On Error GoTo sel_msg_error
		' Empty text clears the selection and falls into bad_sel_msg, which paints Text2 red.
		' Other out-of-range values, e.g. 9 with 5 entries, are reset to 1, and that change raises
		' this handler again.
		If (Val(Text2.Text) < 1) Or (Val(Text2.Text) > Number_of_Messages) Then
			If Text2.Text = "" Then
				Selected_Message = 0
			Else
				GoTo sel_msg_out_of_range
			End If
		Else
			GoTo make_sel_msg
		End If
bad_sel_msg: 
		Text2.BackColor = Color.Red
		GoTo exit_routine
sel_msg_out_of_range: 
		Text2.Text = "1"
		Selected_Message = 1
		On Error Resume Next
		GoTo make_selection
exit_routine: 
		On Error Resume Next
		Exit Sub
make_sel_msg: 
		On Error Resume Next
		Selected_Message = System.Math.Round(Val(Text2.Text))
make_selection: 
		Text2.BackColor = Color.White
		' The first loop stops on the CR that ends the previous entry; for entry 2 that is the
		' first CR. Used as the zero-based SelectionStart, that index lands just after the CR. If
		' the text runs out first, Text2 turns red.
		J_Chr = 0
		J_Msg = 1
		
		Do Until J_Msg = Selected_Message
			If J_Chr < Len(Text1.Text) Then
				J_Chr = J_Chr + 1
				If Mid(Text1.Text, J_Chr, 1) = Chr(13) Then
					J_Msg = J_Msg + 1
				End If
			Else
				GoTo bad_sel_msg
			End If
		Loop 
		Text1.SelectionStart = J_Chr
		' The second loop runs through the CR that ends this entry, or to the end of the text, so
		' the selection covers the whole line including its CR.
		Do While J_Msg = Selected_Message
			If J_Chr < Len(Text1.Text) Then
				J_Chr = J_Chr + 1
				If Mid(Text1.Text, J_Chr, 1) = Chr(13) Then
					J_Msg = J_Msg + 1
				End If
			Else
				Exit Do
			End If
		Loop 
		Text1.SelectionLength = J_Chr - Text1.SelectionStart
		Exit Sub
sel_msg_error: 
		' Any runtime error falls back to entry 1 with a white background.
		On Error Resume Next
		Text2.Text = "1"
		Selected_Message = 1
		Text2.BackColor = Color.White
		Exit Sub
	End Sub
End Class
