''' <summary>
''' Tests the settings dialog against the current user's settings. OptionsSet fills the controls
''' from gUser, and OptionsGet writes them back into gUser.Settings. Save and Load then carry those
''' settings through the user's data file. Each test sets gUser before it creates the form.
''' </summary>
Public Class SettingsDialogTests

    Public Sub New()
        ' This runs before every test, so each test gets a new temporary data folder and the
        ' German culture.
        UseTempData()
    End Sub

    <Fact>
    Public Sub DialogValues_GoThroughSettingsDatAndBack()
        gUser = New clsUser("Sven")
        Dim frm As New frmSettings
        frm.OptionsSet()
        ' Index 3 loads that preset's ranges into the text fields, which the next assertion
        ' checks. Read back later, the same preset shows as "schwer".
        frm.cboDifficulty.SelectedIndex = 3
        Assert.Equal({"2", "3", "0", "300", "0", "30", "300"},
                     {frm.txtArgCountMin.Text, frm.txtArgCountMax.Text, frm.txtArgRangeAddMin.Text, frm.txtArgRangeAddMax.Text,
                      frm.txtArgRangeMultMin.Text, frm.txtArgRangeMultMax.Text, frm.txtResultRangeMax.Text})
        SetChk(frm.chkAddition, False)
        SetChk(frm.chkSubtraction, False)
        SetChk(frm.chkDivision, False)
        SetChk(frm.chkOneAttempt, True)
        SetChk(frm.chkImages, False)
        ' The colour is set on the sample label because OptionsGet takes the chosen colour from
        ' there.
        frm.lblColorSample.BackColor = Color.FromArgb(255, 10, 20, 30)
        frm.OptionsGet()
        gUser.Save(Nothing)
        gUser.Dispose()

        ' The first user is disposed and a new one with the same name is created, so only what
        ' Save wrote can reach the second form. Load is expected to return 0.
        gUser = New clsUser("Sven")
        Assert.Equal(0, gUser.Load(Nothing))
        Dim frmAgain As New frmSettings
        frmAgain.OptionsSet()
        Assert.Equal("schwer", frmAgain.cboDifficulty.Text)
        Assert.Equal("3", frmAgain.txtArgCountMax.Text)
        Assert.False(frmAgain.chkAddition.Checked Or frmAgain.chkSubtraction.Checked Or frmAgain.chkDivision.Checked Or frmAgain.chkImages.Checked)
        ' Multiplication and background were never unchecked, so they are expected to stay
        ' checked.
        Assert.True(frmAgain.chkMultiplication.Checked And frmAgain.chkOneAttempt.Checked And frmAgain.chkBackground.Checked)
        Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb, frmAgain.lblColorSample.BackColor.ToArgb)
        gUser.Dispose()
        frm.Dispose()
        frmAgain.Dispose()
    End Sub

    <Fact>
    Public Sub NumberFields_ClampAndFallBackToTheCurrentSetting()
        gUser = New clsUser("Sven")
        Dim frm As New frmSettings
        frm.OptionsSet()
        ' "9" is above the allowed count, so the maximum is expected to end at 4.
        frm.txtArgCountMax.Text = "9"
        ' "viel" is not a number, so the field falls back to the current setting of 20.
        frm.txtArgRangeMultMax.Text = "viel"
        frm.mTxtArgRangeAddMax.Validating(frm.txtArgRangeAddMax, New System.ComponentModel.CancelEventArgs)
        frm.txtResultRangeMax.Text = "250"
        ' PageUp on 250 steps the value to 260.
        frm.mTxtResultRangeMax.KeyDown(frm.txtResultRangeMax, New KeyEventArgs(Keys.PageUp))
        ' Ctrl+End and Ctrl+Home jump to the field's upper and lower bounds, which are 4 and 0
        ' here.
        frm.mTxtArgCountMin.KeyDown(frm.txtArgCountMin, New KeyEventArgs(Keys.Control Or Keys.End))
        frm.mTxtArgRangeAddMin.KeyDown(frm.txtArgRangeAddMin, New KeyEventArgs(Keys.Control Or Keys.Home))
        frm.OptionsGet()
        With gUser.Settings.mDifficulty
            Assert.Equal(4, .mintArgCountMin)
            Assert.Equal(4, .mintArgCountMax)
            Assert.Equal(0, .mintArgRangeAddMin)
            Assert.Equal(20, .mintArgRangeMultMax)
            Assert.Equal(260, .mintResultRangeMax)
            ' The edited values match no preset, so PrefDifficulty is -1.
            Assert.Equal(-1, .PrefDifficulty)
        End With
        gUser.Dispose()
        frm.Dispose()
    End Sub

End Class
