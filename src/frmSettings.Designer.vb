<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
		Me.chkAddition = New System.Windows.Forms.CheckBox
		Me.chkSubtraction = New System.Windows.Forms.CheckBox
		Me.chkMultiplication = New System.Windows.Forms.CheckBox
		Me.chkDivision = New System.Windows.Forms.CheckBox
		Me.chkNegativeNumbers = New System.Windows.Forms.CheckBox
		Me.chkComma = New System.Windows.Forms.CheckBox
		Me.chkOneAttempt = New System.Windows.Forms.CheckBox
		Me.chkImages = New System.Windows.Forms.CheckBox
		Me.chkBackground = New System.Windows.Forms.CheckBox
		Me.lblColorSample = New System.Windows.Forms.Label
		Me.cmdColor = New System.Windows.Forms.Button
		Me.lblDifficulty = New System.Windows.Forms.Label
		Me.cboDifficulty = New System.Windows.Forms.ComboBox
		Me.lblArgCount = New System.Windows.Forms.Label
		Me.txtArgCountMin = New System.Windows.Forms.TextBox
		Me.lblArgCountTo = New System.Windows.Forms.Label
		Me.txtArgCountMax = New System.Windows.Forms.TextBox
		Me.lblArgRangeAdd = New System.Windows.Forms.Label
		Me.txtArgRangeAddMin = New System.Windows.Forms.TextBox
		Me.lblArgRangeAddTo = New System.Windows.Forms.Label
		Me.txtArgRangeAddMax = New System.Windows.Forms.TextBox
		Me.lblArgRangeMult = New System.Windows.Forms.Label
		Me.txtArgRangeMultMin = New System.Windows.Forms.TextBox
		Me.lblArgRangeMultTo = New System.Windows.Forms.Label
		Me.txtArgRangeMultMax = New System.Windows.Forms.TextBox
		Me.lblResultRange = New System.Windows.Forms.Label
		Me.txtResultRangeMax = New System.Windows.Forms.TextBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'chkAddition
		'
		Me.chkAddition.Location = New System.Drawing.Point(16, 16)
		Me.chkAddition.Size = New System.Drawing.Size(208, 20)
		Me.chkAddition.Text = "&Addition (+)"
		Me.chkAddition.Name = "chkAddition"
		Me.chkAddition.TabIndex = 0
		'
		'chkSubtraction
		'
		Me.chkSubtraction.Location = New System.Drawing.Point(16, 40)
		Me.chkSubtraction.Size = New System.Drawing.Size(208, 20)
		Me.chkSubtraction.Text = "&Subtraktion (-)"
		Me.chkSubtraction.Name = "chkSubtraction"
		Me.chkSubtraction.TabIndex = 1
		'
		'chkMultiplication
		'
		Me.chkMultiplication.Location = New System.Drawing.Point(16, 64)
		Me.chkMultiplication.Size = New System.Drawing.Size(208, 20)
		Me.chkMultiplication.Text = "&Multiplikation (·)"
		Me.chkMultiplication.Name = "chkMultiplication"
		Me.chkMultiplication.TabIndex = 2
		'
		'chkDivision
		'
		Me.chkDivision.Location = New System.Drawing.Point(16, 88)
		Me.chkDivision.Size = New System.Drawing.Size(208, 20)
		Me.chkDivision.Text = "&Division (:)"
		Me.chkDivision.Name = "chkDivision"
		Me.chkDivision.TabIndex = 3
		'
		'chkNegativeNumbers
		'
		Me.chkNegativeNumbers.Location = New System.Drawing.Point(16, 112)
		Me.chkNegativeNumbers.Size = New System.Drawing.Size(208, 20)
		Me.chkNegativeNumbers.Text = "&negative Zahlen"
		Me.chkNegativeNumbers.Name = "chkNegativeNumbers"
		Me.chkNegativeNumbers.TabIndex = 4
		'
		'chkComma
		'
		Me.chkComma.Location = New System.Drawing.Point(16, 136)
		Me.chkComma.Size = New System.Drawing.Size(208, 20)
		Me.chkComma.Text = "&Kommazahlen"
		Me.chkComma.Name = "chkComma"
		Me.chkComma.TabIndex = 5
		'
		'chkOneAttempt
		'
		Me.chkOneAttempt.Location = New System.Drawing.Point(16, 160)
		Me.chkOneAttempt.Size = New System.Drawing.Size(208, 20)
		Me.chkOneAttempt.Text = "nur &ein Versuch je Aufgabe"
		Me.chkOneAttempt.Name = "chkOneAttempt"
		Me.chkOneAttempt.TabIndex = 6
		'
		'chkImages
		'
		Me.chkImages.Location = New System.Drawing.Point(16, 192)
		Me.chkImages.Size = New System.Drawing.Size(208, 20)
		Me.chkImages.Text = "&Bilder anzeigen"
		Me.chkImages.Name = "chkImages"
		Me.chkImages.TabIndex = 7
		'
		'chkBackground
		'
		Me.chkBackground.Location = New System.Drawing.Point(16, 216)
		Me.chkBackground.Size = New System.Drawing.Size(136, 20)
		Me.chkBackground.Text = "&Hintergrundfarbe"
		Me.chkBackground.Name = "chkBackground"
		Me.chkBackground.TabIndex = 8
		'
		'lblColorSample
		'
		Me.lblColorSample.Location = New System.Drawing.Point(152, 216)
		Me.lblColorSample.Size = New System.Drawing.Size(32, 20)
		Me.lblColorSample.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblColorSample.Name = "lblColorSample"
		Me.lblColorSample.TabIndex = 9
		'
		'cmdColor
		'
		Me.cmdColor.Location = New System.Drawing.Point(192, 214)
		Me.cmdColor.Size = New System.Drawing.Size(72, 24)
		Me.cmdColor.Text = "&Farbe..."
		Me.cmdColor.Name = "cmdColor"
		Me.cmdColor.TabIndex = 10
		'
		'lblDifficulty
		'
		Me.lblDifficulty.Location = New System.Drawing.Point(280, 20)
		Me.lblDifficulty.Size = New System.Drawing.Size(128, 16)
		Me.lblDifficulty.Text = "Schwierigkei&t:"
		Me.lblDifficulty.Name = "lblDifficulty"
		Me.lblDifficulty.TabIndex = 11
		'
		'cboDifficulty
		'
		Me.cboDifficulty.Location = New System.Drawing.Point(416, 16)
		Me.cboDifficulty.Size = New System.Drawing.Size(136, 21)
		Me.cboDifficulty.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboDifficulty.Name = "cboDifficulty"
		Me.cboDifficulty.TabIndex = 12
		'
		'lblArgCount
		'
		Me.lblArgCount.Location = New System.Drawing.Point(280, 60)
		Me.lblArgCount.Size = New System.Drawing.Size(128, 16)
		Me.lblArgCount.Text = "Anzahl der Werte:"
		Me.lblArgCount.Name = "lblArgCount"
		Me.lblArgCount.TabIndex = 13
		'
		'txtArgCountMin
		'
		Me.txtArgCountMin.Location = New System.Drawing.Point(416, 56)
		Me.txtArgCountMin.Size = New System.Drawing.Size(56, 20)
		Me.txtArgCountMin.Name = "txtArgCountMin"
		Me.txtArgCountMin.TabIndex = 14
		'
		'lblArgCountTo
		'
		Me.lblArgCountTo.Location = New System.Drawing.Point(474, 60)
		Me.lblArgCountTo.Size = New System.Drawing.Size(20, 16)
		Me.lblArgCountTo.Text = "bis"
		Me.lblArgCountTo.Name = "lblArgCountTo"
		Me.lblArgCountTo.TabIndex = 15
		'
		'txtArgCountMax
		'
		Me.txtArgCountMax.Location = New System.Drawing.Point(496, 56)
		Me.txtArgCountMax.Size = New System.Drawing.Size(56, 20)
		Me.txtArgCountMax.Name = "txtArgCountMax"
		Me.txtArgCountMax.TabIndex = 16
		'
		'lblArgRangeAdd
		'
		Me.lblArgRangeAdd.Location = New System.Drawing.Point(280, 92)
		Me.lblArgRangeAdd.Size = New System.Drawing.Size(128, 16)
		Me.lblArgRangeAdd.Text = "Zahlen für + und -:"
		Me.lblArgRangeAdd.Name = "lblArgRangeAdd"
		Me.lblArgRangeAdd.TabIndex = 17
		'
		'txtArgRangeAddMin
		'
		Me.txtArgRangeAddMin.Location = New System.Drawing.Point(416, 88)
		Me.txtArgRangeAddMin.Size = New System.Drawing.Size(56, 20)
		Me.txtArgRangeAddMin.Name = "txtArgRangeAddMin"
		Me.txtArgRangeAddMin.TabIndex = 18
		'
		'lblArgRangeAddTo
		'
		Me.lblArgRangeAddTo.Location = New System.Drawing.Point(474, 92)
		Me.lblArgRangeAddTo.Size = New System.Drawing.Size(20, 16)
		Me.lblArgRangeAddTo.Text = "bis"
		Me.lblArgRangeAddTo.Name = "lblArgRangeAddTo"
		Me.lblArgRangeAddTo.TabIndex = 19
		'
		'txtArgRangeAddMax
		'
		Me.txtArgRangeAddMax.Location = New System.Drawing.Point(496, 88)
		Me.txtArgRangeAddMax.Size = New System.Drawing.Size(56, 20)
		Me.txtArgRangeAddMax.Name = "txtArgRangeAddMax"
		Me.txtArgRangeAddMax.TabIndex = 20
		'
		'lblArgRangeMult
		'
		Me.lblArgRangeMult.Location = New System.Drawing.Point(280, 124)
		Me.lblArgRangeMult.Size = New System.Drawing.Size(128, 16)
		Me.lblArgRangeMult.Text = "Zahlen für · und ::"
		Me.lblArgRangeMult.Name = "lblArgRangeMult"
		Me.lblArgRangeMult.TabIndex = 21
		'
		'txtArgRangeMultMin
		'
		Me.txtArgRangeMultMin.Location = New System.Drawing.Point(416, 120)
		Me.txtArgRangeMultMin.Size = New System.Drawing.Size(56, 20)
		Me.txtArgRangeMultMin.Name = "txtArgRangeMultMin"
		Me.txtArgRangeMultMin.TabIndex = 22
		'
		'lblArgRangeMultTo
		'
		Me.lblArgRangeMultTo.Location = New System.Drawing.Point(474, 124)
		Me.lblArgRangeMultTo.Size = New System.Drawing.Size(20, 16)
		Me.lblArgRangeMultTo.Text = "bis"
		Me.lblArgRangeMultTo.Name = "lblArgRangeMultTo"
		Me.lblArgRangeMultTo.TabIndex = 23
		'
		'txtArgRangeMultMax
		'
		Me.txtArgRangeMultMax.Location = New System.Drawing.Point(496, 120)
		Me.txtArgRangeMultMax.Size = New System.Drawing.Size(56, 20)
		Me.txtArgRangeMultMax.Name = "txtArgRangeMultMax"
		Me.txtArgRangeMultMax.TabIndex = 24
		'
		'lblResultRange
		'
		Me.lblResultRange.Location = New System.Drawing.Point(280, 156)
		Me.lblResultRange.Size = New System.Drawing.Size(128, 16)
		Me.lblResultRange.Text = "Ergebnis höchstens:"
		Me.lblResultRange.Name = "lblResultRange"
		Me.lblResultRange.TabIndex = 25
		'
		'txtResultRangeMax
		'
		Me.txtResultRangeMax.Location = New System.Drawing.Point(496, 152)
		Me.txtResultRangeMax.Size = New System.Drawing.Size(56, 20)
		Me.txtResultRangeMax.Name = "txtResultRangeMax"
		Me.txtResultRangeMax.TabIndex = 26
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(368, 248)
		Me.cmdOK.Size = New System.Drawing.Size(88, 24)
		Me.cmdOK.Text = "OK"
		Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.TabIndex = 27
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(464, 248)
		Me.cmdCancel.Size = New System.Drawing.Size(88, 24)
		Me.cmdCancel.Text = "Abbrechen"
		Me.cmdCancel.CausesValidation = False
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.TabIndex = 28
		'
		'frmSettings
		'
		Me.AcceptButton = Me.cmdOK
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(568, 288)
		Me.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Einstellungen"
		Me.Controls.Add(Me.chkAddition)
		Me.Controls.Add(Me.chkSubtraction)
		Me.Controls.Add(Me.chkMultiplication)
		Me.Controls.Add(Me.chkDivision)
		Me.Controls.Add(Me.chkNegativeNumbers)
		Me.Controls.Add(Me.chkComma)
		Me.Controls.Add(Me.chkOneAttempt)
		Me.Controls.Add(Me.chkImages)
		Me.Controls.Add(Me.chkBackground)
		Me.Controls.Add(Me.lblColorSample)
		Me.Controls.Add(Me.cmdColor)
		Me.Controls.Add(Me.lblDifficulty)
		Me.Controls.Add(Me.cboDifficulty)
		Me.Controls.Add(Me.lblArgCount)
		Me.Controls.Add(Me.txtArgCountMin)
		Me.Controls.Add(Me.lblArgCountTo)
		Me.Controls.Add(Me.txtArgCountMax)
		Me.Controls.Add(Me.lblArgRangeAdd)
		Me.Controls.Add(Me.txtArgRangeAddMin)
		Me.Controls.Add(Me.lblArgRangeAddTo)
		Me.Controls.Add(Me.txtArgRangeAddMax)
		Me.Controls.Add(Me.lblArgRangeMult)
		Me.Controls.Add(Me.txtArgRangeMultMin)
		Me.Controls.Add(Me.lblArgRangeMultTo)
		Me.Controls.Add(Me.txtArgRangeMultMax)
		Me.Controls.Add(Me.lblResultRange)
		Me.Controls.Add(Me.txtResultRangeMax)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Name = "frmSettings"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents chkAddition As System.Windows.Forms.CheckBox
	Friend WithEvents chkSubtraction As System.Windows.Forms.CheckBox
	Friend WithEvents chkMultiplication As System.Windows.Forms.CheckBox
	Friend WithEvents chkDivision As System.Windows.Forms.CheckBox
	Friend WithEvents chkNegativeNumbers As System.Windows.Forms.CheckBox
	Friend WithEvents chkComma As System.Windows.Forms.CheckBox
	Friend WithEvents chkOneAttempt As System.Windows.Forms.CheckBox
	Friend WithEvents chkImages As System.Windows.Forms.CheckBox
	Friend WithEvents chkBackground As System.Windows.Forms.CheckBox
	Friend WithEvents lblColorSample As System.Windows.Forms.Label
	Friend WithEvents cmdColor As System.Windows.Forms.Button
	Friend WithEvents lblDifficulty As System.Windows.Forms.Label
	Friend WithEvents cboDifficulty As System.Windows.Forms.ComboBox
	Friend WithEvents lblArgCount As System.Windows.Forms.Label
	Friend WithEvents txtArgCountMin As System.Windows.Forms.TextBox
	Friend WithEvents lblArgCountTo As System.Windows.Forms.Label
	Friend WithEvents txtArgCountMax As System.Windows.Forms.TextBox
	Friend WithEvents lblArgRangeAdd As System.Windows.Forms.Label
	Friend WithEvents txtArgRangeAddMin As System.Windows.Forms.TextBox
	Friend WithEvents lblArgRangeAddTo As System.Windows.Forms.Label
	Friend WithEvents txtArgRangeAddMax As System.Windows.Forms.TextBox
	Friend WithEvents lblArgRangeMult As System.Windows.Forms.Label
	Friend WithEvents txtArgRangeMultMin As System.Windows.Forms.TextBox
	Friend WithEvents lblArgRangeMultTo As System.Windows.Forms.Label
	Friend WithEvents txtArgRangeMultMax As System.Windows.Forms.TextBox
	Friend WithEvents lblResultRange As System.Windows.Forms.Label
	Friend WithEvents txtResultRangeMax As System.Windows.Forms.TextBox
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
#End Region
End Class
