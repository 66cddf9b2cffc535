Friend Class frmRechentrainer
	'
	' ------------------------------------------------------------------------
	' Main window: one task at a time, the running statistics and the user
	' ------------------------------------------------------------------------
	'
	Private mStat As clsStat
	Private mTask As clsTask
	' The copy of the settings last written to Results.dat; Nothing until a user's first task.
	Private mSettingsSaved As clsSettings
	'
	' ------------------------------------------------------------------------
	' start, user and task
	' ------------------------------------------------------------------------
	'
	Private Sub frmRechentrainer_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
				Handles MyBase.Load
		'
		Dim myLastUser As New clsLastUser
		Dim mystrName As String
		'
		gfrmRechentrainer = Me
		Randomize()
		'
		myLastUser.Load()
		mystrName = myLastUser.Name
		If mystrName = "" Then
			mystrName = Trim(InputBox("Wie heißt du?", "Rechentrainer"))
		End If
		' Without a name there is no user to practise for, so the program ends.
		If mystrName = "" Then
			Me.Close()
			Exit Sub
		End If
		StartUser(mystrName)
		'
	End Sub
	'
	Private Sub StartUser(ByVal vstrName As String)
		'
		gUser = New clsUser(vstrName)
		gUser.Load(Me)
		gUser.Settings.SetToFrm(Me)
		mStat = New clsStat
		mStat.SetToFrm(Me)
		mSettingsSaved = Nothing
		SetFrmTitle(Me, "Rechentrainer - " & gUser.Name)
		lblFeedback.Text = ""
		NewTask()
		'
	End Sub
	'
	Private Sub NewTask()
		'
		mTask = New clsTask(gUser.Settings)
		lblQuestion.Text = mTask.Question & " = "
		txtAnswer.Text = ""
		Me.ActiveControl = txtAnswer
		'
	End Sub
	'
	''' <summary>
	''' The settings go with the first task of a user and whenever they have changed since, so the
	''' report knows the settings of every task.
	''' </summary>
	Private Sub FinishTask()
		'
		mStat.AddTask(mTask)
		mStat.SetToFrm(Me)
		If mSettingsSaved Is Nothing OrElse Not gUser.Settings.IsSimilarTo(mSettingsSaved) Then
			mSettingsSaved = New clsSettings(gUser.Settings)
			gUser.SaveTask(mTask, mSettingsSaved)
		Else
			gUser.SaveTask(mTask)
		End If
		gUser.Flush()
		NewTask()
		'
	End Sub
	'
	' ------------------------------------------------------------------------
	' event handlers for form and controls
	' ------------------------------------------------------------------------
	'
	Private Sub cmdCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
				Handles cmdCheck.Click
		'
		If Trim(txtAnswer.Text) = "" Then
			txtAnswer.Focus()
			Exit Sub
		End If
		'
		If mTask.AddAttempt(txtAnswer.Text) Then
			lblFeedback.Text = "Richtig!"
		ElseIf gUser.Settings.mblnOneAttempt Then
			lblFeedback.Text = "Leider falsch! Richtig ist " & mTask.Question & " = " & CultStr(mTask.Result)
		Else
			lblFeedback.Text = "Leider falsch. Versuche es noch einmal!"
			TxtEnter(txtAnswer)
			txtAnswer.Focus()
			Exit Sub
		End If
		FinishTask()
		'
	End Sub
	'
	Private Sub cmdUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
				Handles cmdUser.Click
		'
		Dim mystrName As String
		'
		mystrName = Trim(InputBox("Name des Benutzers:", "Benutzer wechseln", gUser.Name))
		If mystrName = "" Then Exit Sub
		gUser.Save(Me)
		gUser.Dispose()
		StartUser(mystrName)
		'
	End Sub
	'
	Private Sub cmdSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
				Handles cmdSettings.Click
		'
		If frmSettings.CallShow() Then
			gUser.Settings.SetToFrm(Me)
			NewTask()
		End If
		'
	End Sub
	'
	Private Sub cmdReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
				Handles cmdReport.Click
		'
		frmPrint.CallShow(gUser)
		'
	End Sub
	'
	Private Sub frmRechentrainer_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) _
				Handles MyBase.FormClosed
		'
		Dim myLastUser As New clsLastUser
		'
		If gUser Is Nothing Then Exit Sub
		gUser.Save(Me)
		myLastUser.Save()
		gUser.Dispose()
		'
	End Sub
	'
	''' <summary>
	''' Centres the task and puts the pictures to its left and right.
	''' </summary>
	Friend Sub Form_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) _
				Handles MyBase.Layout
		'
		PanelPosCenter(Me, pnlDialog)
		picImage1.SetBounds(pnlDialog.Left - 16 - picImage1.Width, pnlDialog.Top, 0, 0, BoundsSpecified.Location)
		picImage2.SetBounds(pnlDialog.Right + 16, pnlDialog.Top, 0, 0, BoundsSpecified.Location)
		'
	End Sub
	'
End Class
