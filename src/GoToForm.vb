' A go-to dialog that moves the editor's caret either to a labelled line or to a numbered line. On
' load it finds the editor and scans its text once, filling lstFunction with labels and
' lstFunctionPos with their character offsets at the same indices, bracketed by (Top) and
' (Bottom). The scan also counts lines into LineCount. OK, or a double-click on the list, turns
' the choice into a caret position and closes the dialog.
Option Strict Off
Option Explicit On
Friend Class GoToForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set by AddGoToInfo and read by cmdOK_Click as the highest valid line number.
	''' </summary>
	Dim LineCount As Integer
	
	Private Sub AddGoToInfo(ByRef strText As String)
		Dim idx As Integer
		Dim i As Short
		Dim curPos As Integer
		Dim linePos As Integer
		Dim blnInComment As Boolean
		
		curPos = 1
		blnInComment = False
		Me.txtFunction.Text = ""
		Me.txtLine.Text = ""
		Me.lstFunction.Items.Clear()
		Me.lstFunctionPos.Items.Clear()
		Me.lstLine.Items.Clear()
			
		lstFunction.Items.Add("(Top)")
		lstFunctionPos.Items.Add(CStr(0))
        ' The loop relies on strGetLine moving curPos past each line, since nothing else advances
        ' it.
        LineCount = 1
		Do While curPos <= strText.Length
			idx = curPos - 1
			Dim strLine As String = PTReportGen.StringPro.strGetLine(strText, curPos)
			
			
			LineCount = LineCount + 1
			' After the last line, a line is taken back unless the text ends in LF. "a" & vbLf &
			' "b" gives 2 lines, while "a" & vbLf gives 2 because the empty line after the final
			' LF counts.
			If (curPos > strText.Length) Then
                If Asc(strText.Substring(IIf((strText.Length < 1), 0, (strText.Length - 1)))) <> 10 Then
                    LineCount = LineCount - 1
                End If
			End If
			
			linePos = 1
			' While inside a block comment, the rest of the line is not checked for labels or new
			' comment markers, even when the comment closes on this line.
			If blnInComment Then
				PTReportGen.StringPro.SkipComment(strLine, linePos, blnInComment)
				If Not blnInComment Then
					GoTo NextLine
				End If
			Else
				PTReportGen.StringPro.SkipSpace(strLine, linePos)
				
				' A line whose first non-space character is "@" and that contains "=" becomes a
				' label, named by the trimmed text before the first "=" and stored with its
				' 0-based line-start offset. Lines without "=" are dropped.
				If Mid(strLine, linePos, 1) = "@" Then
                    i = InStr(1, strLine, "=", CompareMethod.Binary)
					If i > 0 Then
                        lstFunction.Items.Add(Trim(strLine.Substring(0, IIf(i - 1 > strLine.Length, strLine.Length, i - 1))))
                        lstFunctionPos.Items.Add(CStr(idx))
											
					End If
					GoTo NextLine
				End If
				
				Do While linePos <= Len(strLine)
					Dim Symbol As String = PTReportGen.StringPro.strGetWordBySymbol(strLine, linePos, True)
					
					If Symbol = "/*" Then
						blnInComment = True
					ElseIf Symbol = "*/" Then 
						If blnInComment Then
							blnInComment = False
						End If
					End If
				Loop
			End If
			
NextLine: 
		Loop 
		lstFunction.Items.Add("(Bottom)")
		' (Bottom) points just past the last character.
		lstFunctionPos.Items.Add(CStr(Len(strText)))
		
		lblLineCnt.Text = "( 1 - " & CStr(LineCount) & " )"
	End Sub
	
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click, lstFunction.DoubleClick
		Dim frmEdit As PTReportGen.EditForm
		Dim i As Short
		Dim intLineNumber As Integer
		
        ' The owner is either the editor itself or a main window whose active MDI child is the
        ' editor.
        frmEdit = If(TryCast(Me.Owner, PTReportGen.EditForm), Me.Owner.ActiveMdiChild)
		
		If frmEdit Is Nothing Then Exit Sub
		
		Select Case tabGoTo.SelectedIndex
			Case 0 ' Function
				' FindStringExact ignores case and returns the first match.
				i = Me.lstFunction.FindStringExact(Me.txtFunction.Text)
				If i < 0 Then
                    MsgBox("Please input a valid function label.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.ProductName)
					Me.txtFunction.Focus()
					Exit Sub
				End If
				
				' With duplicate labels, the selected entry wins when it matches the typed text,
				' so the chosen duplicate is used instead of the first one.
				If Me.lstFunction.SelectedIndex >= 0 Then
					If StrComp(Me.lstFunction.SelectedItem.ToString, Me.txtFunction.Text, CompareMethod.Text) = 0 Then
						i = Me.lstFunction.SelectedIndex
					End If
				End If
				' The two lists share indices, so i picks the matching offset.
				frmEdit.txtEdit.SelectionStart = lstFunctionPos.Items(i)
				frmEdit.txtEdit.SelectionLength = 0
			Case 1 ' Goto Line
				If IsNumeric(Me.txtLine.Text) = False Then
                    MsgBox("Please input a valid line number.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.ProductName)
					Me.txtLine.Focus()
					Exit Sub
				End If
				
				' A number past the integer range is held just outside the lines, so it gets the
				' out-of-range message.
				intLineNumber = CInt(Math.Min(Math.Max(CDbl(Me.txtLine.Text), 0), LineCount + 1))
				If intLineNumber < 1 Or intLineNumber > LineCount Then
                    MsgBox("Line number out of range.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.ProductName)
					Me.txtLine.Focus()
					Exit Sub
				End If
				frmEdit.txtEdit.SelectionStart = frmEdit.txtEdit.GetFirstCharIndexFromLine(intLineNumber - 1)
				frmEdit.txtEdit.SelectionLength = 0
		End Select
		Me.Close()
	End Sub
	
	
	Private Sub lstFunction_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstFunction.SelectedIndexChanged
		Me.txtFunction.Text = Me.lstFunction.Text
	End Sub
	
	
	''' <summary>
	''' Click repeats the copy so that reclicking an already selected item still refills the box.
	''' </summary>
	Private Sub lstFunction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstFunction.Click
		Me.txtFunction.Text = Me.lstFunction.Text
	End Sub
	
	
	Private Sub GoToForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim frmEdit As PTReportGen.EditForm

        ' Mono's ShowDialog makes the main window the owner; its active child is the editor.
        frmEdit = If(TryCast(Me.Owner, PTReportGen.EditForm), Me.Owner.ActiveMdiChild)
		
		If Not (frmEdit Is Nothing) Then
			' The extra parentheses pass a copy of Text, so the ByRef parameter cannot write back
			' to the editor.
			AddGoToInfo((frmEdit.txtEdit.Text))
			
			Select Case tabGoTo.SelectedIndex
				Case 0
					Me.txtFunction.Focus()
				Case 1
					Me.txtLine.Focus()
			End Select
		End If
	End Sub
End Class
