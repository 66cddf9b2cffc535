Friend Class frmSettings
	'
	' ------------------------------------------------------------------------
	' Dialog for the practice settings of the current user
	' ------------------------------------------------------------------------
	'
	Friend mTxtArgCountMin As clsTxtNum
	Friend mTxtArgCountMax As clsTxtNum
	Friend mTxtArgRangeAddMin As clsTxtNum
	Friend mTxtArgRangeAddMax As clsTxtNum
	Friend mTxtArgRangeMultMin As clsTxtNum
	Friend mTxtArgRangeMultMax As clsTxtNum
	Friend mTxtResultRangeMax As clsTxtNum
	'
	Public Sub New()
		'
		InitializeComponent()
		' Every preset must fit: 2 to 4 values, up to 100000 for + and - and for the result, up to
		' 100 for multiplication and division.
		mTxtArgCountMin = New clsTxtNum(txtArgCountMin, True, True, True, 2, 4, 1, 1, 2)
		mTxtArgCountMax = New clsTxtNum(txtArgCountMax, True, True, True, 2, 4, 1, 1, 2)
		mTxtArgRangeAddMin = New clsTxtNum(txtArgRangeAddMin, True, True, True, 0, 100000, 1, 10, 0)
		mTxtArgRangeAddMax = New clsTxtNum(txtArgRangeAddMax, True, True, True, 1, 100000, 1, 10, 100)
		mTxtArgRangeMultMin = New clsTxtNum(txtArgRangeMultMin, True, True, True, 0, 100, 1, 10, 0)
		mTxtArgRangeMultMax = New clsTxtNum(txtArgRangeMultMax, True, True, True, 1, 100, 1, 10, 20)
		mTxtResultRangeMax = New clsTxtNum(txtResultRangeMax, True, True, True, 1, 100000, 1, 10, 100)
		clsSettingsDifficulty.FillCbo(cboDifficulty)
		'
	End Sub
	'
	' ------------------------------------------------------------------------
	' methods to show the form
	' ------------------------------------------------------------------------
	'
	''' <summary>
	''' Returns True when the user left with OK; gUser.Settings then holds the new settings.
	''' </summary>
	Friend Function CallShow() As Boolean
		'
		Me.Icon = gfrmRechentrainer.Icon
		OptionsSet()
		If Me.ShowDialog() = DialogResult.OK Then
			OptionsGet()
			Return True
		End If
		Return False
		'
	End Function
	'
	' ------------------------------------------------------------------------
	' control option reading and setting
	' ------------------------------------------------------------------------
	'
	Friend Sub OptionsSet()
		'
		gUser.Settings.SetToFrm(Me)
		gUser.Settings.mDifficulty.SetAsDefault(Me)
		'
	End Sub
	Friend Sub OptionsGet()
		'
		gUser.Settings = New clsSettings(Me)
		'
	End Sub
	'
	' ------------------------------------------------------------------------
	' event handlers for controls
	' ------------------------------------------------------------------------
	'
	Private Sub cboDifficulty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
				Handles cboDifficulty.SelectedIndexChanged
		'
		If cboDifficulty.SelectedIndex >= 0 Then
			clsSettingsDifficulty.mPrefs(cboDifficulty.SelectedIndex).SetToFrm(Me)
		End If
		'
	End Sub
	'
	Private Sub cmdColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
				Handles cmdColor.Click
		'
		Dim mydlgColor As New ColorDialog
		'
		mydlgColor.Color = lblColorSample.BackColor
		If mydlgColor.ShowDialog(Me) = DialogResult.OK Then
			lblColorSample.BackColor = mydlgColor.Color
		End If
		mydlgColor.Dispose()
		'
	End Sub
	'
End Class
