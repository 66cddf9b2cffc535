''' <summary>
''' Drives the main window end to end. A user whose settings allow only 1 + 1 is saved as the last
''' user, so opening the form loads that user without asking for a name. The test then clicks Check
''' with an empty, a wrong and a right answer and reads the statistics labels. It switches to one
''' attempt and reads Results.dat back, to see that the settings were written with the first task
''' and again after the change. Closing the form must then keep both the last user and the new
''' setting.
''' </summary>
Public Class MainWindowTests

    Public Sub New()
        UseTempData()
    End Sub

    <Fact>
    Public Sub CheckedAnswers_UpdateTheStatisticsAndAppendTheTasks()
        ' The last user, with settings that always ask 1 + 1.
        gUser = New clsUser("Mia")
        gUser.Settings.mblnSubtraction = False
        gUser.Settings.mblnMultiplication = False
        gUser.Settings.mblnDivision = False
        gUser.Settings.mblnNegativeNumbers = False
        gUser.Settings.mblnComma = False
        gUser.Settings.mDifficulty.mintArgRangeAddMin = 1
        gUser.Settings.mDifficulty.mintArgRangeAddMax = 1
        gUser.Save(Nothing)
        ' Must run before gUser.Dispose, since clsLastUser.Save reads the name from gUser.
        Call New clsLastUser().Save()
        gUser.Dispose()

        Dim frm As New frmRechentrainer
        ' Show raises Load, which finds Mia as the last user and skips the name prompt.
        frm.Show()
        Assert.Equal("Rechentrainer - Mia", frm.Text)
        Assert.Equal("1 + 1 = ", frm.lblQuestion.Text)
        Assert.Equal("---", frm.lblMisQuot.Text)
        ' The longest questions wrap onto lines that the label has room for.
        Assert.InRange(TextRenderer.MeasureText("-12345,6 - (-23456,7) - (-34567,8) - (-45678,9) = ", frm.lblQuestion.Font,
                                                New Size(frm.lblQuestion.Width, 0), TextFormatFlags.WordBreak).Height, 1, frm.lblQuestion.Height)
        ' An empty answer is ignored and the typing goes on in the answer box.
        frm.cmdCheck.Focus()
        ' An empty answer leaves the feedback empty and only moves the focus to the answer box,
        ' even from the button.
        frm.cmdCheck.PerformClick()
        Assert.Equal("", frm.lblFeedback.Text)
        Assert.True(frm.txtAnswer.Focused)
        frm.txtAnswer.Text = "3"
        frm.cmdCheck.PerformClick()
        ' Without one-attempt mode a wrong answer keeps the task open, so no task is counted yet.
        Assert.Equal("0", frm.lblNTask.Text)
        frm.txtAnswer.Text = "2"
        frm.cmdCheck.PerformClick()
        ' One wrong and one right attempt count as half right and half wrong, 50%. The mark stays
        ' "---" this early.
        Assert.Equal({" 1", "0.5", "0.5", "50%", "---"},
                     {frm.lblNTask.Text, frm.lblRightAnswers.Text, frm.lblWrongAnswers.Text, frm.lblMisQuot.Text, frm.lblMark.Text})
        Assert.Equal("", frm.txtAnswer.Text)
        frm.txtAnswer.Text = "2"
        frm.cmdCheck.PerformClick()
        ' Changed directly, not through the dialog. FinishTask's IsSimilarTo check still sees the
        ' change and writes the settings again with the third task.
        gUser.Settings.mblnOneAttempt = True
        frm.txtAnswer.Text = "5"
        frm.cmdCheck.PerformClick()
        ' Three tasks: 0.5 + 1 + 0 = 1.5 right and 0.5 + 0 + 1 = 1.5 wrong.
        Assert.Equal({" 3", "1.5", "1.5", "50%"}, {frm.lblNTask.Text, frm.lblRightAnswers.Text, frm.lblWrongAnswers.Text, frm.lblMisQuot.Text})
        Assert.Equal("Leider falsch! Richtig ist 1 + 1 = 2", frm.lblFeedback.Text)

        ' Settings go with the first task and again once they have changed.
        Dim srd As New StreamReader(New FileStream(gUser.ResultPathFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
        Dim setLoad(2) As clsSettings
        Dim taskLoad As clsTask = Nothing
        For intN As Integer = 0 To 2
            ' The previous settings are passed in, so LoadTask can keep them for tasks stored
            ' without settings.
            If intN > 0 Then setLoad(intN) = setLoad(intN - 1)
            clsUser.LoadTask(srd, setLoad(intN), taskLoad)
            Assert.Equal("1 + 1", taskLoad.Question)
        Next
        Assert.True(srd.EndOfStream)
        srd.Dispose()
        Assert.Same(setLoad(0), setLoad(1))
        Assert.False(setLoad(1).mblnOneAttempt)
        Assert.True(setLoad(2).mblnOneAttempt)

        ' Closing keeps the user and the settings for the next start.
        frm.Close()
        Dim lastUser As New clsLastUser
        lastUser.Load()
        Assert.Equal("Mia", lastUser.Name)
        Dim user As New clsUser("Mia")
        user.Load(Nothing)
        Assert.True(user.Settings.mblnOneAttempt)
        user.Dispose()
    End Sub

End Class
