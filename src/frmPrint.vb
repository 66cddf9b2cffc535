' Builds a text report of the training tasks stored in the user's result file for a chosen date
' range, shows it, copies it to the clipboard and can print it. CallShow resets the dialog and
' shows it modally, and the two report buttons call CreateReport. CreateReport reads the file
' twice: the first pass gathers statistics, and the second writes a header and then either one
' line per task or one count per run of tasks with similar settings. The finished text is kept in
' a field. Printing copies it into separate fields, and the PrintDocument events page through that
' copy, keeping the read position between pages.
Option Strict On
Option Explicit On 
Option Infer Off

Imports System.Windows.Forms.Clipboard
Imports System.IO
Imports System.Text


Friend Class frmPrint
	'
	' ------------------------------------------------------------------------
	' Dialog for creating a printable report
	' ------------------------------------------------------------------------
	'
	' ------------------------------------------------------------------------
	' private definitions
	' ------------------------------------------------------------------------
	'
	Private Const mstrCR1 As String = vbCrLf
	'
	Private mdtmReportBegin As DateTime
	''' <summary>
	''' Date parts of the range used for the last created report; cmdPrint uses them for the print
	''' job name.
	''' </summary>
	Private mdtmReportEnd As DateTime
	''' <summary>
	''' Text of the last created report; it is empty until a report exists.
	''' </summary>
	Private mstrReport As String
	'
	Private mdtmPrintReportBegin As DateTime
	''' <summary>
	''' Copies of the range and text taken when printing starts, so the printed pages and job name
	''' match one another.
	''' </summary>
	Private mdtmPrintReportEnd As DateTime
	Private mstrPrintReport As String
	Private mblnCancelPrint As Boolean
	''' <summary>
	''' 1-based character index into mstrPrintReport where the next page starts; it is carried from
	''' one PrintPage call to the next.
	''' </summary>
	Private mintPrintPos As Integer
	'
	Private mCallUser As clsUser
	'
	' ------------------------------------------------------------------------
	' methods to show the form
	' ------------------------------------------------------------------------
	'
	Friend Sub CallShow(ByVal vUser As clsUser)
		'
		mCallUser = vUser
		'
		Me.Icon = gfrmRechentrainer.Icon
		' Printing is hidden until CreateReport has produced text, so a new showing starts without
		' an old report.
		lblClipboardInfo.Visible = False
		txtReport.Text = ""
		mstrReport = ""
		mstrPrintReport = ""
		cmdPrint.Visible = False
		'
		OptionsSet()
		' Only the end date is reset to now; the begin date keeps whatever value OptionsSet left
		' in it.
		dtpEnd.Value = Now()
		'
		Me.ShowDialog()
		'	
	End Sub
	'
	' ------------------------------------------------------------------------
	' control option reading and setting
	' ------------------------------------------------------------------------
	'
	Friend Sub OptionsSet()
		'
		gUser.SetToFrm(Me)
		'
	End Sub
	''' <summary>
	''' Called on OK and on a user close, so the dialog's option values are handed back to gUser in
	''' both cases.
	''' </summary>
	Friend Sub OptionsGet()
		'
		gUser.GetFromFrm(Me)
		'
	End Sub
	'
	' ------------------------------------------------------------------------
	' event handlers for form and controls
	' ------------------------------------------------------------------------
	'
	Private Sub frmPrint_FormClosing( _
					ByVal sender As Object, _
					ByVal e As System.Windows.Forms.FormClosingEventArgs) _
					Handles MyBase.FormClosing
		'
		If UserIsClosing(Me, e) Then
			' The close is not cancelled, since Mono would then keep the dialog modal: a closed modal
			' dialog is only hidden, so the instance stays alive for the next CallShow.
			OptionsGet()
		End If
		'
	End Sub
	'
	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
				Handles cmdOK.Click
		'
		OptionsGet()
		' Ends ShowDialog and hides the dialog, which Hide alone does not under Mono.
		Me.DialogResult = DialogResult.OK
		'
	End Sub
	'
	Private Sub CreateReport(ByVal vblnOnlySummary As Boolean)
		'
		Dim myblnTaskListChanged As Boolean
		Dim myblnSettingsChanged As Boolean
		Dim mydtmTimestampNewDay As DateTime
		Dim mystrReportBegin As String
		Dim myfilResult As FileStream
		Dim myintPass As Integer
		Dim myintGroupTaskCount As Integer
		Dim myintLastLineNumber As Integer
		Dim myintLineNumber As Integer
		Dim myintSummaryLineNumber As Integer
		Dim mysetPrev As clsSettings
		Dim mytaskPrev As clsTask
		Dim mysetLoad As clsSettings
		Dim mystat As New clsStat
		Dim mytaskLoad As clsTask
		Dim mysrResult As StreamReader
		Dim mysbReport As New StringBuilder
		'
		mdtmReportBegin = dtpBegin.Value.Date
		' Both bounds are cut to midnight, so the times shown in the pickers do not affect which
		' tasks match.
		mdtmReportEnd = dtpEnd.Value.Date
		' The day after the end date is passed as the upper bound, so tasks during the end day
		' itself can match, not only those at its midnight.
		mydtmTimestampNewDay = mdtmReportEnd.AddDays(1)
		'
		txtReport.Text = ""
		'
		myfilResult = New FileStream(mCallUser.ResultPathFile, _
							FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
		' FileShare.ReadWrite lets the file be opened here even while it is open elsewhere for
		' writing.
		mysrResult = New StreamReader(myfilResult, System.Text.Encoding.UTF8)
		'
		For myintPass = 1 To 2
			'
			myfilResult.Position = 0
			'
			mysetLoad = Nothing
			' Each pass rereads from the start with fresh state, so the second pass sees the same
			' task sequence as the first.
			mysetPrev = Nothing
			mytaskLoad = Nothing
			mytaskPrev = Nothing
			'
			myintLineNumber = 0
			myintSummaryLineNumber = 0
			'
			If myintPass = 2 Then
				' The header is written only in pass 2, because its statistics are complete only
				' after pass 1 has added every matching task.
				If mdtmReportBegin = mdtmReportEnd Then
					mystrReportBegin = "Rechentraining am " & CultStr(mdtmReportBegin)
				Else
					mystrReportBegin = "Rechentraining im Zeitraum " _
									& CultStr(mdtmReportBegin) & " bis " _
									& CultStr(mdtmReportEnd)
				End If
				mysbReport.Append(mystrReportBegin & mstrCR1)
				mysbReport.Append(New String("="c, mystrReportBegin.Length) _
								& mstrCR1)
				mysbReport.Append(mstrCR1)
				mysbReport.Append("Name: " & mCallUser.Name _
								& " (Anwender seit dem " & CultStr(mCallUser.Created) _
								& ")" & vbCrLf)
				mysbReport.Append(mstrCR1)
				mysbReport.Append("Anzahl der Aufgaben: " _
								& CultStr(mystat.TaskCount) & mstrCR1)
				mysbReport.Append("Richtige Antworten: " _
								& CultStr(mystat.RightAnswers) & mstrCR1)
				mysbReport.Append("Falsche Antworten: " _
								& CultStr(mystat.WrongAnswers) & mstrCR1)
				mysbReport.Append("Fehlerquote: " _
								& CultStr(mystat.MistakePercentage, , True) & "%" & vbCrLf)
				mysbReport.Append("Note: " _
								& mystat.Mark(True) & mstrCR1)
				mysbReport.Append(mstrCR1)
				' This is the number of matching tasks from pass 1, so pass 2's line counter
				' reaches it exactly at the last matching task. Summary mode relies on this to
				' close the final group.
				myintLastLineNumber = mystat.TaskCount
			End If
			'
			Do Until mysrResult.EndOfStream
				'
				clsUser.LoadTask(mysrResult, mysetLoad, mytaskLoad)
				'
				If Not mytaskLoad Is Nothing Then
					'
					If mytaskLoad.MatchesTimeSpan(mdtmReportBegin, mydtmTimestampNewDay) _
								Then
						'
						If myintPass = 1 Then
							'
							mystat.AddTask(mytaskLoad)
							'
						Else
							'
							myintLineNumber += 1
							'
							myblnSettingsChanged = False
							' Settings count as changed for the first settings seen, or when they
							' are not similar to the previous task's settings.
							If Not mysetLoad Is Nothing Then
								If mysetPrev Is Nothing Then
									myblnSettingsChanged = True
									mysetPrev = mysetLoad
								Else
									If Not mysetPrev.IsSimilarTo(mysetLoad) Then
										myblnSettingsChanged = True
									End If
								End If
							End If
							'
							myblnTaskListChanged = False
							' A new heading starts whenever a task's start day differs from the
							' previous task's day, including for the very first task.
							If Not mytaskLoad Is Nothing Then
								If mytaskPrev Is Nothing _
											OrElse mytaskPrev.StartDate.Date <> mytaskLoad.StartDate.Date _
											Then
									myblnTaskListChanged = True
								End If
							End If
							'
							If vblnOnlySummary Then
								Dim myblnWithSumLine As Boolean
								Dim myintGroupEndLine As Integer
								'
								Select Case myintLineNumber
								' Checked before Case 1, so with a single matching task that one
								' line still gets its sum line. Here the current task is counted
								' in the group, unless it starts a new one: then the group before
								' it, if any, is closed, and the task gets its own sum line below.
								Case myintLastLineNumber
									myintGroupEndLine = myintLineNumber
									If myblnSettingsChanged Or myblnTaskListChanged Then myintGroupEndLine -= 1
									myblnWithSumLine = (myintGroupEndLine > myintSummaryLineNumber)
								Case 1
									myblnWithSumLine = False
									myintGroupEndLine = 0
								Case Else
									myblnWithSumLine = (myblnSettingsChanged Or myblnTaskListChanged)
									myintGroupEndLine = myintLineNumber - 1
								End Select
								If myblnWithSumLine Then
									' mysetPrev still holds the previous task's settings here,
									' since it is updated only after output, so the group is
									' labelled with its own settings.
									myintGroupTaskCount = myintGroupEndLine - myintSummaryLineNumber
									If myintGroupTaskCount = 1 Then
										mysbReport.Append(CultStr(1) & " Aufgabe mit " _
														& mysetPrev.ToText & mstrCR1)
									Else
										mysbReport.Append(CultStr(myintGroupTaskCount) & " Aufgaben mit " _
														& mysetPrev.ToText & mstrCR1)
									End If
									' Remembers how far lines are summed, so the next group's
									' count starts after this point.
									myintSummaryLineNumber = myintGroupEndLine
								End If
								'
								If myblnTaskListChanged Then
									mysbReport.Append(mstrCR1)
									mysbReport.Append(CultStr(mytaskLoad.StartDate, True, True) & mstrCR1)
								End If
								' Covers a last task that started a new group: it was not counted
								' above, so it gets a count of one with its own settings.
								If myintLineNumber = myintLastLineNumber And myintSummaryLineNumber < myintLineNumber Then
									mysbReport.Append(CultStr(1) & " Aufgabe mit " & mysetLoad.ToText & mstrCR1)
								End If
							Else
								' The detailed day heading is underlined with dashes equal to its
								' own length.
								If myblnTaskListChanged Then
									mysbReport.Append(mstrCR1)
									mysbReport.Append(CultStr(mytaskLoad.StartDate, True, True) & mstrCR1)
									mysbReport.Append( _
													New String("-"c, Len(CultStr(mytaskLoad.StartDate, True, True))) _
													& mstrCR1)
								End If
								' Changed settings get a paragraph of their own. When only the day
								' changes, the current settings are repeated in parentheses under
								' the new heading.
								If myblnSettingsChanged Then
									If Not myblnTaskListChanged Then
										mysbReport.Append(mstrCR1)
									End If
									mysbReport.Append(mysetLoad.ToText & mstrCR1)
									mysbReport.Append(mstrCR1)
								ElseIf myblnTaskListChanged Then
									mysbReport.Append("(" & mysetLoad.ToText & ")" & vbCrLf)
									mysbReport.Append(mstrCR1)
								End If
								mysbReport.Append(mytaskLoad(True) & mstrCR1)
							End If
							'
							mysetPrev = mysetLoad
							mytaskPrev = mytaskLoad
							'
						End If
						'
					End If
					'
				End If
				'
			Loop
			'
		Next
		'
		mysbReport.Append(mstrCR1)
		'
		Call SecureClose(mysrResult, myfilResult)
		'
		mstrReport = mysbReport.ToString()
		' Both report buttons replace the previous text and the clipboard contents with the new
		' report.
		txtReport.Text = mstrReport
		'
		Clear()
		SetText(mstrReport, TextDataFormat.Text)
		lblClipboardInfo.Visible = True
		'
		cmdPrint.Visible = True
		'
	End Sub
	'
	Private Sub lblClipboardInfo_Click(ByVal sender As System.Object, _
					ByVal e As System.EventArgs) Handles lblClipboardInfo.Click
		'
	End Sub
	''' <summary>
	''' Both report buttons share CreateReport, which reads the dates from the pickers at the time
	''' of the click.
	''' </summary>
	Private Sub cmdReportDetailed_Click(ByVal sender As System.Object, _
					ByVal e As System.EventArgs) Handles cmdReportDetailed.Click
		'
		CreateReport(False)
		'
	End Sub
	Private Sub cmdReportSummary_Click(ByVal sender As System.Object, _
					ByVal e As System.EventArgs) Handles cmdReportSummary.Click
		'
		CreateReport(True)
		'
	End Sub
	'
	Private Sub cmdBeginToday_Click(ByVal sender As System.Object, _
					ByVal e As System.EventArgs) Handles cmdBeginToday.Click
		'
		dtpBegin.Value = Now.Date
		'
	End Sub
	Private Sub cmdEndToday_Click(ByVal sender As System.Object, _
					ByVal e As System.EventArgs) Handles cmdEndToday.Click
		'
		dtpEnd.Value = Now.Date
		'
	End Sub
	'
	Private Sub cmdPrint_Click(ByVal sender As System.Object, _
					ByVal e As System.EventArgs) Handles cmdPrint.Click
		'
		mblnCancelPrint = False
		mdtmPrintReportBegin = mdtmReportBegin
		mdtmPrintReportEnd = mdtmReportEnd
		mstrPrintReport = mstrReport
		'
		If mdtmPrintReportBegin.Date = mdtmPrintReportEnd.Date Then
			' The job name holds the user's file name and one date, or two dates when the range
			' covers several days.
			pdoc.DocumentName = "Rechentraining " & gUser.FileNameOfName() _
							& " " & ReverseDate(mdtmPrintReportBegin, False, False)
		Else
			pdoc.DocumentName = "Rechentraining " & gUser.FileNameOfName() _
							& " " & ReverseDate(mdtmPrintReportBegin, False, False) _
							& " - " & ReverseDate(mdtmPrintReportEnd, False, False)
		End If
		' Print raises BeginPrint, then PrintPage once for each page while HasMorePages is true,
		' then EndPrint.
		pdoc.Print()
		'
	End Sub
	'
	Private Sub pdoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pdoc.BeginPrint
		'
		If String.IsNullOrEmpty(mstrPrintReport) Then
			' An empty report cancels the job before any page is requested.
			e.Cancel = True
		Else
			' Starts at 1 because InStr and Mid count from 1.
			mintPrintPos = 1
		End If
		'
	End Sub

	''' <summary>
	''' Forces portrait orientation for every page of the job.
	''' </summary>
	Private Sub pdoc_QueryPageSettings(ByVal sender As Object, ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs) Handles pdoc.QueryPageSettings
		'
		e.PageSettings.Landscape = False
		'
	End Sub

	Private Sub pdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdoc.PrintPage
		'
		Dim myintLeftMargin As Integer
		Dim myintTopMargin As Integer
		Dim myintBodyLeft As Integer
		Dim myintBodyTop As Integer
		Dim myintPageLineCount As Integer
		Dim myrndr As clsTextRendererMultiLine
		' Page bounds come in hundredths of an inch, so DPI/100 turns them into device units.
		Dim mysngXPix As Single = e.Graphics.DpiX / 100
		Dim mysngYPix As Single = e.Graphics.DpiY / 100
		'
		myrndr = New clsTextRendererMultiLine(mysngXPix, mysngYPix)
		' Positions below are device units. Mono's printer graphics draws in points, whatever its
		' PageUnit says, and keeps its transform from page to page, so this sets the scale that maps
		' them onto the page there; TextRenderer on Windows ignores it.
		e.Graphics.Transform = New System.Drawing.Drawing2D.Matrix(72 / e.Graphics.DpiX, 0, 0, 72 / e.Graphics.DpiY, 0, 0)
		'
		myrndr.fntText = NewSecureFont("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point, 0)
		Dim myintBodyRight As Integer
		Dim myintBodyBottom As Integer
		'
		myintLeftMargin = CInt(Pix(0) * mysngXPix)
		myintTopMargin = CInt(Pix(0) * mysngYPix)
		myintBodyLeft = CInt(CinOfCm(3) * mysngXPix) - Pix(1) - myintLeftMargin
		' The right and bottom limits are measured back from the page size, so the usable body
		' follows the paper format.
		myintBodyRight = CInt((e.PageBounds.Width - CinOfCm(2)) * mysngXPix) - Pix(1) - myintLeftMargin
		myintBodyTop = CInt(CinOfCm(2) * mysngYPix) - Pix(1) - myintTopMargin
		myintBodyBottom = CInt((e.PageBounds.Height - CinOfCm(2)) * mysngYPix) - Pix(1) - myintTopMargin
		'
		Dim myintWidthMax As Integer = myintBodyRight - myintBodyLeft
		'
		Dim myintX As Integer
		Dim myintY As Integer
		Dim mystrLine As String
		Dim myintCR As Integer
		'
		myintPageLineCount = 0
		myintX = myintBodyLeft
		myintY = myintBodyTop
		Do
			'
			myintCR = InStr(mintPrintPos, mstrPrintReport, mstrCR1, CompareMethod.Binary)
			If myintCR = 0 Then
				' With no further CRLF, the end is placed just past the text, so the last line is
				' taken whole. In the example, 6 gives "C", and the position then becomes 8, which
				' ends the loop.
				myintCR = mstrPrintReport.Length + 1
			End If
			mystrLine = Mid(mstrPrintReport, mintPrintPos, myintCR - mintPrintPos)
			' Tabs become three spaces before measuring, so width and wrapping use the text as it
			' is drawn.
			mystrLine = SReplace(mystrLine, vbTab, "   ")
			'
			If String.IsNullOrEmpty(mystrLine) Then
				' Empty lines only advance by one font height and are never measured against the
				' bottom limit.
				myintY += myrndr.FontHeight()
				mintPrintPos = myintCR + mstrCR1.Length
				myintPageLineCount += 1
			Else
				myrndr.intWidthMax = myintWidthMax
				myrndr.strText = mystrLine
				' The first line of a page is drawn even if it overflows, so every page makes
				' progress.
				If myintPageLineCount <> 0 Then
					' The position is not advanced before leaving, so the line that does not fit
					' starts the next page.
					If myintY + myrndr.RealYMaxExtent() > myintBodyBottom Then
						Exit Do
					End If
				End If
				myrndr.DrawText(e.Graphics, myintX, myintY, Color.Black)
				myintY = myintY + myrndr.RealYMaxExtent()
				mintPrintPos = myintCR + mstrCR1.Length
				myintPageLineCount += 1
			End If
			'
		Loop While mintPrintPos <= mstrPrintReport.Length
		'
		e.HasMorePages = (mintPrintPos <= mstrPrintReport.Length)
		myrndr.Dispose()
		'
	End Sub

	Private Sub pdoc_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pdoc.EndPrint
		'
	End Sub
	'
	Private Sub Form_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) _
					Handles MyBase.KeyPress
		'
		Select Case e.KeyChar
		' Escape acts like OK, saving the options and closing the dialog.
		Case Chr(Keys.Escape)
			cmdOK_Click(Nothing, Nothing)
			e.Handled = True
		End Select
		'
	End Sub

End Class
