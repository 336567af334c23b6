' Edits one hex-byte message from the KWP2000.MSG list and writes it back. The message lives in
' the shared Message string as two hex digits plus a space per byte, such as "1A 2B "; ten text
' boxes show a ten-byte window that starts at MsgIndex, which the scroll bar and the Enter key
' move. Load reads line Selected_Message of the file when that line exists. Typing in a box
' splices that byte into Message, and FillData redraws the boxes from Message. Command2 checks the
' format and rewrites the file through KWP2000.TMP, replacing the selected line or appending a new
' one.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class fAddMsg
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Set False when a box or a byte in Message is not hex, and set True again on load and at the
	''' end of FillData.
	''' </summary>
	Dim Valid As Boolean
	''' <summary>
	''' Zero-based number of the first byte shown, so box k holds byte MsgIndex + k + 1.
	''' </summary>
	Dim MsgIndex As Short
	''' <summary>
	''' True while FillData writes the boxes, so the TextChanged events it raises do not call
	''' FillData again.
	''' </summary>
	Dim InFillData As Boolean

	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		
		' A selection past the last message, meaning a new one, falls back to the first message.
		If Selected_Message > Number_of_Messages Then
			Selected_Message = 1
		End If
		
		If Loaded Then
			SaveData()
		End If
		
		Me.Hide()
		
	End Sub
	
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		
		Dim j As Short
		Dim LineData As String
		
		' Each third character must be a space and all others hex digits, so "1A 2B" passes and
		' "1A2B" fails at position 3; an empty Message passes.
		Valid = True
        For j = 1 To Len(Message)
			If j Mod 3 = 0 Then
				If Mid(Message, j, 1) <> " " Then
					Valid = False
					' Setting j to the length ends the loop after Next.
					j = Len(Message)
				End If
			ElseIf Mid(Message, j, 1) >= "0" And Mid(Message, j, 1) <= "9" Then 
			ElseIf Mid(Message, j, 1) >= "a" And Mid(Message, j, 1) <= "f" Then 
			ElseIf Mid(Message, j, 1) >= "A" And Mid(Message, j, 1) <= "F" Then 
			Else
				Valid = False
				j = Len(Message)
			End If
		Next j
		
		If Valid Then
			' KWP2000.MSG is only opened when messages exist, and OpenTempOutputError closes it under
			' the same condition.
			If Number_of_Messages > 0 Then
				On Error GoTo OpenMessageFileError
				FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.MSG", OpenMode.Input)
			End If	
			On Error GoTo OpenTempOutputError
			FileOpen(2, My.Application.Info.DirectoryPath & "\KWP2000.TMP", OpenMode.Output)
			On Error GoTo ModifyMessageFileError
			' Copies the lines before the selected one; when the selection is one past the end,
			' this copies every existing line, so the new message is appended.
			If Selected_Message > 1 And Number_of_Messages >= 1 Then
                For j = 1 To Selected_Message - 1
					Input(1, LineData)
					PrintLine(2, LineData)
				Next j
			End If

			PrintLine(2, Message)
			If Selected_Message < Number_of_Messages Then
				' Reads the old text of the selected line and discards it, since Message takes its
				' place.
				Input(1, LineData)
                For j = Selected_Message + 1 To Number_of_Messages
					Input(1, LineData)
					PrintLine(2, LineData)
				Next j
			End If
			If Number_of_Messages > 0 Then
				FileClose(1)
			End If	
			FileClose(2)
			' Only an appended message raises the count.
			If Selected_Message > Number_of_Messages Then
				Number_of_Messages = Number_of_Messages + 1
			End If
			On Error GoTo TempInputError
			FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.TMP", OpenMode.Input)
			On Error GoTo WriteMessageFileError
			FileOpen(2, My.Application.Info.DirectoryPath & "\KWP2000.MSG", OpenMode.Output)
			' Copies the temporary file back over KWP2000.MSG line by line.
			Do While Not EOF(1)
				Input(1, LineData)
				PrintLine(2, LineData)
			Loop 
			FileClose(2)
			On Error GoTo TempInputError
			FileClose(1)
			On Error Resume Next
			Me.Hide()
		Else
			MsgBox("Message entered is not valid.")
		End If
		On Error GoTo 0
        Return

TempInputError: MsgBox(My.Application.Info.DirectoryPath & "\KWP2000.TMP could not be opened for input.")
		Exit Sub
		
' Each close has its own handler, so a failing close of file 2 still moves on to close file 1.
WriteMessageFileError: MsgBox("Error writing to " & My.Application.Info.DirectoryPath & "\KWP2000.MSG!")
		On Error GoTo CloseTempFile
		FileClose(2)
CloseTempFile: On Error GoTo FilesClosed
		FileClose(1)
FilesClosed: On Error GoTo 0
		Exit Sub
		
OpenMessageFileError: MsgBox("Could not open file " & My.Application.Info.DirectoryPath & "\KWP2000.MSG for reading.")
		Exit Sub
		
OpenTempOutputError: If Number_of_Messages > 0 Then
			FileClose(1)
		End If	
		MsgBox("Could not open file " & My.Application.Info.DirectoryPath & "\KWP2000.TMP for writing.")
		Exit Sub
		
ModifyMessageFileError: MsgBox("File error modifying " & My.Application.Info.DirectoryPath & "\KWP2000.MSG.")
		On Error Resume Next
		FileClose(1)
		FileClose(2)
		Exit Sub

	End Sub
	
	Private Sub fAddMsg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim j As Short
		Dim LineData As String

        LineData = ""
		
		Valid = True
		InFillData = False
        For j = 1 To 10
			lNum(j - 1).Text = VB6.Format(j, "#0")
			tMsgData(j - 1).Text = ""
        Next j
		MsgIndex = 0
		
		Message = ""
		' Only an existing message is read; for a new one, Message stays empty and the boxes stay
		' blank.
		If Selected_Message <= Number_of_Messages Then
			On Error GoTo ReadMessageFileError
			FileOpen(1, My.Application.Info.DirectoryPath & "\KWP2000.MSG", OpenMode.Input)
			' Reads up to the selected line, so LineData ends as that message.
			For j = 1 To Selected_Message
				Input(1, LineData)
				System.Windows.Forms.Application.DoEvents()
			Next j
			FileClose(1)
			On Error Resume Next
			Message = LineData
			If Not InFillData Then FillData()
		End If
		Exit Sub

ReadMessageFileError: 
		On Error Resume Next
		MsgBox("Error reading " & My.Application.Info.DirectoryPath & "\KWP2000.MSG!")
		FileClose(1)

	End Sub

	''' <summary>
	''' Receives only the final value when a scroll ends, through HScroll1_Scroll.
	''' </summary>
	Private Sub HScroll1_Change(ByVal newScrollValue As Integer)
		
		MsgIndex = newScrollValue
		FillData()
		
	End Sub
	
	Private Sub tMsgData_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tMsgData.TextChanged
		Dim Index As Short = tMsgData.GetIndex(eventSender)
		
		Dim LineData As String
		
		' A single typed character waits for the second one.
		If Len(tMsgData(Index).Text) < 2 Then Exit Sub
        ' Keeps the last two characters; setting Text raises this event again with exactly two
        ' characters.
        If Len(tMsgData(Index).Text) > 2 Then tMsgData(Index).Text = Microsoft.VisualBasic.Right(tMsgData(Index).Text, 2)
		
		If Mid(tMsgData(Index).Text, 1, 1) >= "0" And Mid(tMsgData(Index).Text, 1, 1) <= "9" Then 
		ElseIf Mid(tMsgData(Index).Text, 1, 1) >= "a" And Mid(tMsgData(Index).Text, 1, 1) <= "f" Then 
		ElseIf Mid(tMsgData(Index).Text, 1, 1) >= "A" And Mid(tMsgData(Index).Text, 1, 1) <= "F" Then 
		Else
			GoTo WrongNum
		End If
		
		If Mid(tMsgData(Index).Text, 2, 1) >= "0" And Mid(tMsgData(Index).Text, 2, 1) <= "9" Then 
		ElseIf Mid(tMsgData(Index).Text, 2, 1) >= "a" And Mid(tMsgData(Index).Text, 2, 1) <= "f" Then 
		ElseIf Mid(tMsgData(Index).Text, 2, 1) >= "A" And Mid(tMsgData(Index).Text, 2, 1) <= "F" Then 
		Else
			GoTo WrongNum
		End If
		
		tMsgData(Index).BackColor = Color.White
		' Pads Message up to the edited slot. With Message empty and slot 2, it grows to "00 00 00
		' ", with a space when the length mod 3 is 2 and a "0" otherwise.
		Do While Len(Message) < (MsgIndex + Index) * 3 + 3
			If Len(Message) Mod 3 = 2 Then
				Message = Message & " "
			Else
				Message = Message & "0"
			End If
        Loop 
		If MsgIndex + Index > 0 Then
			' The prefix is every byte before the slot; in the example, "00 00 " plus "AB " gives
			' "00 00 AB ".
			LineData = Mid(Message, 1, (MsgIndex + Index) * 3)
		Else
			LineData = ""
		End If
		
		If Len(tMsgData(Index).Text) < 1 Then
			LineData = LineData & "00" & Microsoft.VisualBasic.Left(tMsgData(Index).Text, 1) & " "
		ElseIf Len(tMsgData(Index).Text) < 2 Then 
			LineData = LineData & "0" & Microsoft.VisualBasic.Left(tMsgData(Index).Text, 1) & " "
		ElseIf Mid(tMsgData(Index).Text, 2, 1) <> " " Then 
			LineData = LineData & Mid(tMsgData(Index).Text, 1, 2) & " "
		Else
			LineData = LineData & "0" & Microsoft.VisualBasic.Left(tMsgData(Index).Text, 1) & " "
		End If
		
		' Appends whatever followed the old byte, so later bytes are kept.
		If Len(Message) > (MsgIndex + Index) * 3 + 3 Then
			LineData = LineData & Mid(Message, (MsgIndex + Index) * 3 + 4, Len(Message) - ((MsgIndex + Index) * 3 + 3))
		End If
		Message = LineData
		
		If Not InFillData Then FillData()
		
		Exit Sub
WrongNum: 
		tMsgData(Index).BackColor = Color.Red
		Valid = False
		
	End Sub
	
	Private Sub tMsgData_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles tMsgData.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim Index As Short = tMsgData.GetIndex(eventSender)
		
		' Enter moves focus to the next box. Past the tenth box, focus stays on box 9 and the
		' window shifts one byte, up to MsgIndex 22, with the scroll bar kept in step.
		If KeyAscii = 13 Or KeyAscii = 10 Then
			Index = Index + 1
			Do While Index > 9
				Index = Index - 1
				If MsgIndex < 22 Then MsgIndex = MsgIndex + 1
			Loop 
			HScroll1.Value = MsgIndex
			tMsgData(Index).Focus()
			If Not InFillData Then FillData()
		ElseIf KeyAscii = 8 Or KeyAscii = 127 Then 
			' Backspace or Delete on an empty box truncates Message just before this slot and
			' clears every later box.
			If tMsgData(Index).Text = "" Then
				tMsgData(Index).BackColor = Color.White
				If MsgIndex + Index > 0 Then
					Message = Microsoft.VisualBasic.Left(Message, (MsgIndex + Index) * 3)
				Else
					Message = ""
				End If
				Do While Index < 9
					Index = Index + 1
					tMsgData(Index).Text = ""
					tMsgData(Index).BackColor = Color.White
				Loop 
			Else
				' Drops the last character and writes the rest back into this byte's slot, left-padded
				' with "0", after padding Message up to that slot as tMsgData_TextChanged does.
				tMsgData(Index).Text = Microsoft.VisualBasic.Left(tMsgData(Index).Text, Len(tMsgData(Index).Text) - 1)
				Dim LineData As String
				Do While Len(Message) < (MsgIndex + Index) * 3 + 3
					If Len(Message) Mod 3 = 2 Then
						Message = Message & " "
					Else
						Message = Message & "0"
					End If
				Loop
				If MsgIndex + Index > 0 Then
					LineData = Mid(Message, 1, (MsgIndex + Index) * 3)
				Else
					LineData = ""
				End If
				
				' With no character left the slot becomes "00 "; with one, such as "A", it becomes
				' "0A ".
				If Len(tMsgData(Index).Text) < 1 Then
					LineData = LineData & "00" & Microsoft.VisualBasic.Left(tMsgData(Index).Text, 1) & " "
				ElseIf Len(tMsgData(Index).Text) < 2 Then 
					LineData = LineData & "0" & Microsoft.VisualBasic.Left(tMsgData(Index).Text, 1) & " "
				ElseIf Mid(tMsgData(Index).Text, 2, 1) <> " " Then 
					LineData = LineData & Mid(tMsgData(Index).Text, 1, 2) & " "
				Else
					LineData = LineData & "0" & Microsoft.VisualBasic.Left(tMsgData(Index).Text, 1) & " "
				End If
				
				If Len(Message) > (MsgIndex + Index) * 3 + 3 Then
					LineData = LineData & Mid(Message, (MsgIndex + Index) * 3 + 4, Len(Message) - ((MsgIndex + Index) * 3 + 3))
				End If
				Message = LineData
			End If
		End If
        eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
            eventArgs.Handled = True
		End If
		
	End Sub
	
	Private Sub FillData()
		
		Dim I As Short
		Dim J As Short
		
		InFillData = True
		' J is the first character of the first shown byte; MsgIndex 2 gives J = 7, byte 3.
		J = 1 + (MsgIndex * 3)
        For I = 1 To 10
			lNum(I - 1).Text = CStr(MsgIndex + I)
        Next I
		For I = MsgIndex + 1 To MsgIndex + 10
			' Message ends before this slot, so the boxes from this one onward are cleared below.
			If Len(Message) < J Then Exit For
			If Mid(Message, J, 1) >= "0" And Mid(Message, J, 1) <= "9" Then 
			ElseIf Mid(Message, J, 1) >= "a" And Mid(Message, J, 1) <= "f" Then 
			ElseIf Mid(Message, J, 1) >= "A" And Mid(Message, J, 1) <= "F" Then 
			Else
				' Each bad byte skips to the start of the next three-character group, and its box
				' turns red and empty.
				J = J + 3
				GoTo WrongNum
			End If
			J = J + 1
			If Len(Message) < J Then
				J = J + 2
				GoTo WrongNum
			ElseIf Mid(Message, J, 1) >= "0" And Mid(Message, J, 1) <= "9" Then 
			ElseIf Mid(Message, J, 1) >= "a" And Mid(Message, J, 1) <= "f" Then 
			ElseIf Mid(Message, J, 1) >= "A" And Mid(Message, J, 1) <= "F" Then 
			Else
				J = J + 2
				GoTo WrongNum
			End If
			J = J + 1
			tMsgData(I - (MsgIndex + 1)).Text = Mid(Message, J - 2, 2)
			tMsgData(I - (MsgIndex + 1)).BackColor = Color.White
			If Len(Message) < J Then
				I = I + 1 : Exit For
			End If
			If Mid(Message, J, 1) <> " " Then J = J + 1 : GoTo WrongNum
			J = J + 1
			GoTo NextNum
			
WrongNum: 
			Valid = False
			tMsgData(I - (MsgIndex + 1)).BackColor = Color.Red
			tMsgData(I - (MsgIndex + 1)).Text = ""
			
NextNum: 
		Next I
		Valid = True
        While (I <= MsgIndex + 10)
            tMsgData(I - (MsgIndex + 1)).Text = ""
            tMsgData(I - (MsgIndex + 1)).BackColor = Color.White
            I = I + 1
        End While
		InFillData = False
		
	End Sub

    ''' <summary>
    ''' Reacts only when scrolling ends, not to each step while the thumb is dragged.
    ''' </summary>
    Private Sub HScroll1_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll
        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                HScroll1_Change(eventArgs.NewValue)
        End Select
    End Sub
End Class
