<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRechentrainer
	Inherits System.Windows.Forms.Form
#Region "Vom Windows Form-Designer generierter Code"

	'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.cmdUser = New System.Windows.Forms.Button
		Me.cmdSettings = New System.Windows.Forms.Button
		Me.cmdReport = New System.Windows.Forms.Button
		Me.picImage1 = New System.Windows.Forms.PictureBox
		Me.pnlDialog = New System.Windows.Forms.Panel
		Me.lblQuestion = New System.Windows.Forms.Label
		Me.txtAnswer = New System.Windows.Forms.TextBox
		Me.cmdCheck = New System.Windows.Forms.Button
		Me.lblFeedback = New System.Windows.Forms.Label
		Me.picImage2 = New System.Windows.Forms.PictureBox
		Me.lblCaptionNTask = New System.Windows.Forms.Label
		Me.lblNTask = New System.Windows.Forms.Label
		Me.lblCaptionRightAnswers = New System.Windows.Forms.Label
		Me.lblRightAnswers = New System.Windows.Forms.Label
		Me.lblCaptionWrongAnswers = New System.Windows.Forms.Label
		Me.lblWrongAnswers = New System.Windows.Forms.Label
		Me.lblCaptionMisQuot = New System.Windows.Forms.Label
		Me.lblMisQuot = New System.Windows.Forms.Label
		Me.lblCaptionDuration = New System.Windows.Forms.Label
		Me.lblDuration = New System.Windows.Forms.Label
		Me.lblCaptionMark = New System.Windows.Forms.Label
		Me.lblMark = New System.Windows.Forms.Label
		Me.pnlDialog.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdUser
		'
		Me.cmdUser.Location = New System.Drawing.Point(8, 8)
		Me.cmdUser.Size = New System.Drawing.Size(144, 24)
		Me.cmdUser.Text = "&Benutzer wechseln"
		Me.cmdUser.Name = "cmdUser"
		Me.cmdUser.TabIndex = 0
		'
		'cmdSettings
		'
		Me.cmdSettings.Location = New System.Drawing.Point(160, 8)
		Me.cmdSettings.Size = New System.Drawing.Size(144, 24)
		Me.cmdSettings.Text = "&Einstellungen..."
		Me.cmdSettings.Name = "cmdSettings"
		Me.cmdSettings.TabIndex = 1
		'
		'cmdReport
		'
		Me.cmdReport.Location = New System.Drawing.Point(312, 8)
		Me.cmdReport.Size = New System.Drawing.Size(144, 24)
		Me.cmdReport.Text = "Be&richt erstellen..."
		Me.cmdReport.Name = "cmdReport"
		Me.cmdReport.TabIndex = 2
		'
		'picImage1
		'
		Me.picImage1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.picImage1.Size = New System.Drawing.Size(96, 160)
		Me.picImage1.Name = "picImage1"
		Me.picImage1.TabIndex = 3
		'
		'pnlDialog
		'
		Me.pnlDialog.Size = New System.Drawing.Size(400, 188)
		Me.pnlDialog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pnlDialog.Name = "pnlDialog"
		Me.pnlDialog.TabIndex = 4
		Me.pnlDialog.Controls.Add(Me.lblQuestion)
		Me.pnlDialog.Controls.Add(Me.txtAnswer)
		Me.pnlDialog.Controls.Add(Me.cmdCheck)
		Me.pnlDialog.Controls.Add(Me.lblFeedback)
		'
		'lblQuestion
		'
		Me.lblQuestion.Location = New System.Drawing.Point(8, 8)
		Me.lblQuestion.Size = New System.Drawing.Size(248, 128)
		Me.lblQuestion.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold)
		Me.lblQuestion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.lblQuestion.Name = "lblQuestion"
		Me.lblQuestion.TabIndex = 0
		'
		'txtAnswer
		'
		Me.txtAnswer.Location = New System.Drawing.Point(264, 53)
		Me.txtAnswer.Size = New System.Drawing.Size(120, 38)
		Me.txtAnswer.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold)
		Me.txtAnswer.Name = "txtAnswer"
		Me.txtAnswer.TabIndex = 1
		'
		'cmdCheck
		'
		Me.cmdCheck.Location = New System.Drawing.Point(264, 99)
		Me.cmdCheck.Size = New System.Drawing.Size(120, 28)
		Me.cmdCheck.Text = "&Prüfen"
		Me.cmdCheck.Name = "cmdCheck"
		Me.cmdCheck.TabIndex = 2
		'
		'lblFeedback
		'
		Me.lblFeedback.Location = New System.Drawing.Point(8, 140)
		Me.lblFeedback.Size = New System.Drawing.Size(384, 40)
		Me.lblFeedback.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold)
		Me.lblFeedback.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lblFeedback.Name = "lblFeedback"
		Me.lblFeedback.TabIndex = 3
		'
		'picImage2
		'
		Me.picImage2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.picImage2.Size = New System.Drawing.Size(96, 160)
		Me.picImage2.Name = "picImage2"
		Me.picImage2.TabIndex = 5
		'
		'lblCaptionNTask
		'
		Me.lblCaptionNTask.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblCaptionNTask.Location = New System.Drawing.Point(8, 376)
		Me.lblCaptionNTask.Size = New System.Drawing.Size(100, 16)
		Me.lblCaptionNTask.Text = "Aufgaben:"
		Me.lblCaptionNTask.Name = "lblCaptionNTask"
		Me.lblCaptionNTask.TabIndex = 6
		'
		'lblNTask
		'
		Me.lblNTask.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblNTask.Location = New System.Drawing.Point(8, 396)
		Me.lblNTask.Size = New System.Drawing.Size(100, 24)
		Me.lblNTask.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold)
		Me.lblNTask.Name = "lblNTask"
		Me.lblNTask.TabIndex = 7
		'
		'lblCaptionRightAnswers
		'
		Me.lblCaptionRightAnswers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblCaptionRightAnswers.Location = New System.Drawing.Point(112, 376)
		Me.lblCaptionRightAnswers.Size = New System.Drawing.Size(100, 16)
		Me.lblCaptionRightAnswers.Text = "Richtig:"
		Me.lblCaptionRightAnswers.Name = "lblCaptionRightAnswers"
		Me.lblCaptionRightAnswers.TabIndex = 8
		'
		'lblRightAnswers
		'
		Me.lblRightAnswers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblRightAnswers.Location = New System.Drawing.Point(112, 396)
		Me.lblRightAnswers.Size = New System.Drawing.Size(100, 24)
		Me.lblRightAnswers.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold)
		Me.lblRightAnswers.Name = "lblRightAnswers"
		Me.lblRightAnswers.TabIndex = 9
		'
		'lblCaptionWrongAnswers
		'
		Me.lblCaptionWrongAnswers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblCaptionWrongAnswers.Location = New System.Drawing.Point(216, 376)
		Me.lblCaptionWrongAnswers.Size = New System.Drawing.Size(100, 16)
		Me.lblCaptionWrongAnswers.Text = "Falsch:"
		Me.lblCaptionWrongAnswers.Name = "lblCaptionWrongAnswers"
		Me.lblCaptionWrongAnswers.TabIndex = 10
		'
		'lblWrongAnswers
		'
		Me.lblWrongAnswers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblWrongAnswers.Location = New System.Drawing.Point(216, 396)
		Me.lblWrongAnswers.Size = New System.Drawing.Size(100, 24)
		Me.lblWrongAnswers.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold)
		Me.lblWrongAnswers.Name = "lblWrongAnswers"
		Me.lblWrongAnswers.TabIndex = 11
		'
		'lblCaptionMisQuot
		'
		Me.lblCaptionMisQuot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblCaptionMisQuot.Location = New System.Drawing.Point(320, 376)
		Me.lblCaptionMisQuot.Size = New System.Drawing.Size(100, 16)
		Me.lblCaptionMisQuot.Text = "Fehlerquote:"
		Me.lblCaptionMisQuot.Name = "lblCaptionMisQuot"
		Me.lblCaptionMisQuot.TabIndex = 12
		'
		'lblMisQuot
		'
		Me.lblMisQuot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblMisQuot.Location = New System.Drawing.Point(320, 396)
		Me.lblMisQuot.Size = New System.Drawing.Size(100, 24)
		Me.lblMisQuot.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold)
		Me.lblMisQuot.Name = "lblMisQuot"
		Me.lblMisQuot.TabIndex = 13
		'
		'lblCaptionDuration
		'
		Me.lblCaptionDuration.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblCaptionDuration.Location = New System.Drawing.Point(424, 376)
		Me.lblCaptionDuration.Size = New System.Drawing.Size(100, 16)
		Me.lblCaptionDuration.Text = "Sek. je Aufgabe:"
		Me.lblCaptionDuration.Name = "lblCaptionDuration"
		Me.lblCaptionDuration.TabIndex = 14
		'
		'lblDuration
		'
		Me.lblDuration.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblDuration.Location = New System.Drawing.Point(424, 396)
		Me.lblDuration.Size = New System.Drawing.Size(100, 24)
		Me.lblDuration.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold)
		Me.lblDuration.Name = "lblDuration"
		Me.lblDuration.TabIndex = 15
		'
		'lblCaptionMark
		'
		Me.lblCaptionMark.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblCaptionMark.Location = New System.Drawing.Point(528, 376)
		Me.lblCaptionMark.Size = New System.Drawing.Size(100, 16)
		Me.lblCaptionMark.Text = "Note:"
		Me.lblCaptionMark.Name = "lblCaptionMark"
		Me.lblCaptionMark.TabIndex = 16
		'
		'lblMark
		'
		Me.lblMark.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblMark.Location = New System.Drawing.Point(528, 396)
		Me.lblMark.Size = New System.Drawing.Size(100, 24)
		Me.lblMark.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold)
		Me.lblMark.Name = "lblMark"
		Me.lblMark.TabIndex = 17
		'
		'frmRechentrainer
		'
		Me.AcceptButton = Me.cmdCheck
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(640, 432)
		Me.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.MinimumSize = New System.Drawing.Size(656, 400)
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Rechentrainer"
		Me.Controls.Add(Me.cmdUser)
		Me.Controls.Add(Me.cmdSettings)
		Me.Controls.Add(Me.cmdReport)
		Me.Controls.Add(Me.picImage1)
		Me.Controls.Add(Me.pnlDialog)
		Me.Controls.Add(Me.picImage2)
		Me.Controls.Add(Me.lblCaptionNTask)
		Me.Controls.Add(Me.lblNTask)
		Me.Controls.Add(Me.lblCaptionRightAnswers)
		Me.Controls.Add(Me.lblRightAnswers)
		Me.Controls.Add(Me.lblCaptionWrongAnswers)
		Me.Controls.Add(Me.lblWrongAnswers)
		Me.Controls.Add(Me.lblCaptionMisQuot)
		Me.Controls.Add(Me.lblMisQuot)
		Me.Controls.Add(Me.lblCaptionDuration)
		Me.Controls.Add(Me.lblDuration)
		Me.Controls.Add(Me.lblCaptionMark)
		Me.Controls.Add(Me.lblMark)
		Me.Name = "frmRechentrainer"
		Me.pnlDialog.ResumeLayout(False)
		Me.pnlDialog.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents cmdUser As System.Windows.Forms.Button
	Friend WithEvents cmdSettings As System.Windows.Forms.Button
	Friend WithEvents cmdReport As System.Windows.Forms.Button
	Friend WithEvents picImage1 As System.Windows.Forms.PictureBox
	Friend WithEvents pnlDialog As System.Windows.Forms.Panel
	Friend WithEvents lblQuestion As System.Windows.Forms.Label
	Friend WithEvents txtAnswer As System.Windows.Forms.TextBox
	Friend WithEvents cmdCheck As System.Windows.Forms.Button
	Friend WithEvents lblFeedback As System.Windows.Forms.Label
	Friend WithEvents picImage2 As System.Windows.Forms.PictureBox
	Friend WithEvents lblCaptionNTask As System.Windows.Forms.Label
	Friend WithEvents lblNTask As System.Windows.Forms.Label
	Friend WithEvents lblCaptionRightAnswers As System.Windows.Forms.Label
	Friend WithEvents lblRightAnswers As System.Windows.Forms.Label
	Friend WithEvents lblCaptionWrongAnswers As System.Windows.Forms.Label
	Friend WithEvents lblWrongAnswers As System.Windows.Forms.Label
	Friend WithEvents lblCaptionMisQuot As System.Windows.Forms.Label
	Friend WithEvents lblMisQuot As System.Windows.Forms.Label
	Friend WithEvents lblCaptionDuration As System.Windows.Forms.Label
	Friend WithEvents lblDuration As System.Windows.Forms.Label
	Friend WithEvents lblCaptionMark As System.Windows.Forms.Label
	Friend WithEvents lblMark As System.Windows.Forms.Label
#End Region
End Class
