''' <summary>
''' Accumulates scoring for a session of finished tasks and turns it into a school-style mark.
''' AddTask is called once per finished task to update the task count, the right/wrong tally and the
''' summed duration. MistakePercentage and Mark read that tally, and SetToFrm writes all of it to
''' the form's labels.
''' </summary>
Friend Class clsStat
	Friend Const mintTASK_COUNT_FOR_MARK As Integer = 20
	Private Const msngMARK_STEP As Single = 5
	
	Private mdtmDateBegin As Date
	''' <summary>
	''' The tallies are Single because a task answered correctly only after retries adds 0.5 to
	''' each.
	''' </summary>
	Private msngStatRight As Single = 0
	Private msngStatWrong As Single = 0
	Private mintNTask As Integer = 0
	
	Private mdblDurationSum_sec As Double
	
	Friend Sub New()
		mdtmDateBegin = Now
	End Sub
	
	Friend ReadOnly Property TaskCount() As Integer
		Get
			Return mintNTask
		End Get
	End Property
	
	Friend ReadOnly Property RightAnswers() As Single
		Get
			Return msngStatRight
		End Get
	End Property
	
	Friend ReadOnly Property WrongAnswers() As Single
		Get
			Return msngStatWrong
		End Get
	End Property
	
	''' <summary>
	''' Example: a task right on the first try, one right on the third attempt and one wrong give
	''' right 1.5 and wrong 1.5.
	''' </summary>
	Friend Sub AddTask(ByVal vTask As clsTask)
		mintNTask += 1
		If vTask.LastAttemptWasRight Then
			If vTask.AttemptCount > 1 Then
				msngStatRight += 0.5
				msngStatWrong += 0.5
			Else
				msngStatRight += 1
			End If
		Else
			msngStatWrong += 1
		End If
		mdblDurationSum_sec += vTask.Duration_sec
	End Sub
	
	''' <summary>
	''' Gives the wrong share of the tally from 0 to 100. It returns 0 while the tally is empty, so
	''' the division never sees zero; right 1.5 and wrong 1.5 give 50.
	''' </summary>
	Friend ReadOnly Property MistakePercentage() As Single
		Get
			If msngStatRight + msngStatWrong = 0 Then
				Return 0
			Else
				Return msngStatWrong / (msngStatRight + msngStatWrong) * 100
			End If
		End Get
	End Property
	
	''' <summary>
	''' Below mintTASK_COUNT_FOR_MARK tasks there is no mark, only an explanation or "---".
	''' Otherwise 5-point bands apply with inclusive lower bounds: only exactly 0 earns "1+", 50
	''' gives "3-4", and 90 or more gives "6".
	''' </summary>
	Friend Function Mark(ByVal vblnExplanationIfTooFewTasks As Boolean) As String
		Dim sngMistakePercentage As Single
		
		If mintNTask >= mintTASK_COUNT_FOR_MARK Then
			
			sngMistakePercentage = MistakePercentage
			If sngMistakePercentage = 0 Then
				Return "1+"
			ElseIf sngMistakePercentage < 5 Then
				Return "1"
			ElseIf sngMistakePercentage < 10 Then
				Return "1-"
				
			ElseIf sngMistakePercentage < 15 Then
				Return "1-2"
			ElseIf sngMistakePercentage < 20 Then
				Return "2+"
			ElseIf sngMistakePercentage < 25 Then
				Return "2"
			ElseIf sngMistakePercentage < 30 Then
				Return "2-"
				
			ElseIf sngMistakePercentage < 35 Then
				Return "2-3"
			ElseIf sngMistakePercentage < 40 Then
				Return "3+"
			ElseIf sngMistakePercentage < 45 Then
				Return "3"
			ElseIf sngMistakePercentage < 50 Then
				Return "3-"
				
			ElseIf sngMistakePercentage < 55 Then
				Return "3-4"
			ElseIf sngMistakePercentage < 60 Then
				Return "4+"
			ElseIf sngMistakePercentage < 65 Then
				Return "4"
			ElseIf sngMistakePercentage < 70 Then
				Return "4-"
				
			ElseIf sngMistakePercentage < 75 Then
				Return "4-5"
			ElseIf sngMistakePercentage < 80 Then
				Return "5+"
			ElseIf sngMistakePercentage < 85 Then
				Return "5"
			ElseIf sngMistakePercentage < 90 Then
				Return "5-"
				
			Else
				Return "6"
				
			End If
		Else
			If vblnExplanationIfTooFewTasks Then
				Return "(wird erst ab " & CultStr(mintTASK_COUNT_FOR_MARK) & " Aufgaben berechnet)"
			Else
				Return "---"
			End If
		End If
	End Function
	
	Friend Sub SetToFrm(ByVal frm As frmRechentrainer)
		
		' With no tasks the labels get fixed placeholders, which also avoids dividing the duration
		' sum by zero.
		If mintNTask = 0 Then
			frm.lblNTask.Text = "0"
			frm.lblRightAnswers.Text = "0"
			frm.lblWrongAnswers.Text = "0"
			frm.lblMisQuot.Text = "---"
			frm.lblDuration.Text = "---"
			frm.lblMark.Text = "---"
		Else
			frm.lblNTask.Text = Str(mintNTask)
			frm.lblRightAnswers.Text = NumFormat(msngStatRight)
			frm.lblWrongAnswers.Text = NumFormat(msngStatWrong)
			frm.lblMisQuot.Text = CultStr(MistakePercentage, 0, True) & "%"
			frm.lblDuration.Text = CultStr(mdblDurationSum_sec / mintNTask, 1, False)
			frm.lblMark.Text = Mark(False)
		End If
		
	End Sub
	
End Class
