<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrint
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
		Me.dtpBegin = New DateTimePicker
		Me.dtpEnd = New DateTimePicker
		Me.lblBegin = New Label
		Me.Label1 = New Label
		Me.cmdOK = New Button
		Me.cmdReportDetailed = New Button
		Me.lblClipboardInfo = New Label
		Me.txtReport = New TextBox
		Me.cmdReportSummary = New Button
		Me.cmdEndToday = New Button
		Me.cmdBeginToday = New Button
		Me.pdoc = New System.Drawing.Printing.PrintDocument
		Me.cmdPrint = New Button
		Me.SuspendLayout()
		'
		'dtpBegin
		'
		Me.dtpBegin.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.dtpBegin.Location = New System.Drawing.Point(104, 16)
		Me.dtpBegin.Name = "dtpBegin"
		Me.dtpBegin.Size = New System.Drawing.Size(200, 20)
		Me.dtpBegin.TabIndex = 1
		'
		'dtpEnd
		'
		Me.dtpEnd.CalendarFont = New System.Drawing.Font("Arial", 8.25!)
		Me.dtpEnd.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.dtpEnd.Location = New System.Drawing.Point(104, 40)
		Me.dtpEnd.Name = "dtpEnd"
		Me.dtpEnd.Size = New System.Drawing.Size(200, 20)
		Me.dtpEnd.TabIndex = 4
		'
		'lblBegin
		'
		Me.lblBegin.AutoSize = True
		Me.lblBegin.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.lblBegin.Location = New System.Drawing.Point(16, 20)
		Me.lblBegin.Name = "lblBegin"
		Me.lblBegin.Size = New System.Drawing.Size(73, 14)
		Me.lblBegin.TabIndex = 0
		Me.lblBegin.Text = "Zeitraum &von:"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.Label1.Location = New System.Drawing.Point(16, 44)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(69, 14)
		Me.Label1.TabIndex = 3
		Me.Label1.Text = "Zeitraum &bis:"
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.cmdOK.Location = New System.Drawing.Point(664, 484)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(104, 24)
		Me.cmdOK.TabIndex = 11
		Me.cmdOK.Text = "S&chließen"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'cmdReportDetailed
		'
		Me.cmdReportDetailed.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdReportDetailed.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.cmdReportDetailed.Location = New System.Drawing.Point(408, 24)
		Me.cmdReportDetailed.Name = "cmdReportDetailed"
		Me.cmdReportDetailed.Size = New System.Drawing.Size(176, 24)
		Me.cmdReportDetailed.TabIndex = 6
		Me.cmdReportDetailed.Text = "&Genauen Bericht erstellen"
		Me.cmdReportDetailed.UseVisualStyleBackColor = True
		'
		'lblClipboardInfo
		'
		Me.lblClipboardInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblClipboardInfo.BackColor = System.Drawing.SystemColors.Window
		Me.lblClipboardInfo.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.lblClipboardInfo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblClipboardInfo.Location = New System.Drawing.Point(16, 476)
		Me.lblClipboardInfo.Name = "lblClipboardInfo"
		Me.lblClipboardInfo.Size = New System.Drawing.Size(408, 40)
		Me.lblClipboardInfo.TabIndex = 9
		Me.lblClipboardInfo.Text = "Der Bericht wurde in die Zwischenablage kopiert. Er kann jetzt mit der Tastenkomb" & _
		"ination Strg + V zum Beispiel in eine E-Mail eingefügt werden"
		Me.lblClipboardInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lblClipboardInfo.Visible = False
		'
		'txtReport
		'
		Me.txtReport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtReport.BackColor = System.Drawing.SystemColors.Window
		Me.txtReport.Font = New System.Drawing.Font("Courier New", 8.25!)
		Me.txtReport.Location = New System.Drawing.Point(16, 72)
		Me.txtReport.Multiline = True
		Me.txtReport.Name = "txtReport"
		Me.txtReport.ReadOnly = True
		Me.txtReport.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtReport.Size = New System.Drawing.Size(752, 396)
		Me.txtReport.TabIndex = 8
		'
		'cmdReportSummary
		'
		Me.cmdReportSummary.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdReportSummary.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.cmdReportSummary.Location = New System.Drawing.Point(592, 24)
		Me.cmdReportSummary.Name = "cmdReportSummary"
		Me.cmdReportSummary.Size = New System.Drawing.Size(176, 24)
		Me.cmdReportSummary.TabIndex = 7
		Me.cmdReportSummary.Text = "&Zusammenfassung erstellen"
		Me.cmdReportSummary.UseVisualStyleBackColor = True
		'
		'cmdEndToday
		'
		Me.cmdEndToday.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.cmdEndToday.Location = New System.Drawing.Point(312, 40)
		Me.cmdEndToday.Name = "cmdEndToday"
		Me.cmdEndToday.Size = New System.Drawing.Size(48, 21)
		Me.cmdEndToday.TabIndex = 5
		Me.cmdEndToday.Text = "heute"
		Me.cmdEndToday.UseVisualStyleBackColor = True
		'
		'cmdBeginToday
		'
		Me.cmdBeginToday.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.cmdBeginToday.Location = New System.Drawing.Point(312, 16)
		Me.cmdBeginToday.Name = "cmdBeginToday"
		Me.cmdBeginToday.Size = New System.Drawing.Size(48, 21)
		Me.cmdBeginToday.TabIndex = 2
		Me.cmdBeginToday.Text = "heute"
		Me.cmdBeginToday.UseVisualStyleBackColor = True
		'
		'pdoc
		'
		Me.pdoc.DocumentName = "Rechentrainer"
		'
		'cmdPrint
		'
		Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdPrint.Font = New System.Drawing.Font("Arial", 8.25!)
		Me.cmdPrint.Location = New System.Drawing.Point(552, 484)
		Me.cmdPrint.Name = "cmdPrint"
		Me.cmdPrint.Size = New System.Drawing.Size(104, 24)
		Me.cmdPrint.TabIndex = 12
		Me.cmdPrint.Text = "&Drucken"
		Me.cmdPrint.UseVisualStyleBackColor = True
		'
		'frmPrint
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(784, 530)
		Me.Controls.Add(Me.cmdPrint)
		Me.Controls.Add(Me.cmdBeginToday)
		Me.Controls.Add(Me.cmdEndToday)
		Me.Controls.Add(Me.cmdReportSummary)
		Me.Controls.Add(Me.txtReport)
		Me.Controls.Add(Me.lblClipboardInfo)
		Me.Controls.Add(Me.cmdReportDetailed)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.lblBegin)
		Me.Controls.Add(Me.dtpEnd)
		Me.Controls.Add(Me.dtpBegin)
		Me.KeyPreview = True
		Me.MinimizeBox = False
		Me.Name = "frmPrint"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Bericht erstellen"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents dtpBegin As System.Windows.Forms.DateTimePicker
	Friend WithEvents dtpEnd As System.Windows.Forms.DateTimePicker
	Friend WithEvents lblBegin As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdReportDetailed As System.Windows.Forms.Button
	Friend WithEvents lblClipboardInfo As System.Windows.Forms.Label
	Friend WithEvents txtReport As System.Windows.Forms.TextBox
	Friend WithEvents cmdReportSummary As System.Windows.Forms.Button
	Friend WithEvents cmdEndToday As System.Windows.Forms.Button
	Friend WithEvents cmdBeginToday As Button
	Friend WithEvents pdoc As System.Drawing.Printing.PrintDocument
	Friend WithEvents cmdPrint As System.Windows.Forms.Button
#End Region
End Class
