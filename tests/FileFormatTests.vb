Imports System.Globalization
Imports System.Threading

Public Class FileFormatTests

    Public Sub New()
        ' xUnit builds a new instance of the class for each test, so this runs before every test.
        UseTempData()
    End Sub

    <Fact>
    Public Sub TasksAndTheirSettings_ComeBackFromResultsDat()
        Dim user As New clsUser("Rita")
        Dim setHard As clsSettings = Settings(3)
        Dim task1 As New clsTask(setHard)
        Dim task2 As New clsTask(setHard)
        ' The wrong answer holds CRLF, a tab and a literal "\n". The reload must bring all three
        ' back exactly, as the Contains assertion below checks.
        task1.AddAttempt("falsch" & vbCrLf & "zwei" & vbTab & "\n")
        ' The right answer is typed in the user's culture, so task1 ends with one wrong attempt
        ' and one right one.
        task1.AddAttempt(CultStr(task1.Result))
        task2.AddAttempt("1")
        ' As in the main window's FinishTask, the settings go only with the first task; task2 is
        ' saved without them.
        user.SaveTask(task1, setHard)
        user.SaveTask(task2)
        user.Flush()

        ' FileShare.ReadWrite lets the file open even while another handle still writes to it,
        ' since user is disposed only at the end.
        Dim srd As New StreamReader(New FileStream(user.ResultPathFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
        Dim setLoad As clsSettings = Nothing
        Dim taskLoad As clsTask = Nothing
        ' Each call reads one task. setLoad is passed by reference and carries the last settings
        ' read over to tasks stored without settings.
        clsUser.LoadTask(srd, setLoad, taskLoad)
        Assert.True(setHard.IsSimilarTo(setLoad))
        Assert.Equal(task1.Question, taskLoad.Question)
        Assert.Equal(task1.Report(True), taskLoad.Report(True))
        Assert.Contains("[nicht falsch" & vbCrLf & "zwei" & vbTab & "\n]", taskLoad.Report(False))
        Dim setFirst As clsSettings = setLoad
        clsUser.LoadTask(srd, setLoad, taskLoad)
        ' A task stored without settings reuses the very same settings object, not a copy.
        Assert.Same(setFirst, setLoad)
        Assert.Equal(task2.Report(False), taskLoad.Report(False))
        ' Past the last task both the task and the settings come back as Nothing.
        clsUser.LoadTask(srd, setLoad, taskLoad)
        Assert.Null(taskLoad)
        Assert.Null(setLoad)
        srd.Dispose()
        user.Dispose()
    End Sub

    <Fact>
    Public Sub LastUser_IsWrittenAndReadBack()
        Dim lastUser As New clsLastUser
        ' clsLastUser.Save takes the name from gUser, so gUser must be set and still alive when it
        ' runs.
        gUser = New clsUser("Lena")
        lastUser.Save()
        gUser.Dispose()
        lastUser.Load()
        Assert.Equal("Lena", lastUser.Name)

        ' Without a current user an empty name is written; a file of a newer format is ignored.
        gUser = Nothing
        lastUser.Save()
        lastUser.Load()
        Assert.Equal("", lastUser.Name)
        File.WriteAllLines(PathAndFile(DataPath(), "LastUser.dat"), {"10004", "10004", "Lena"})
        lastUser.Load()
        Assert.Equal("", lastUser.Name)
    End Sub

    <Fact>
    Public Sub SettingsFile_OlderVersionGetsDefaultsAndNewerVersionThePresets()
        Dim setLoad As New clsSettings(ReaderOf("10000", "10002", "0", "0", "1", "0", "0", "0", "1",
                                               "3", "4", "0", "1000", "0", "50", "1000"))
        Assert.True(setLoad.mblnMultiplication And Not setLoad.mblnAddition And setLoad.mblnOneAttempt)
        Assert.Equal(4, setLoad.mDifficulty.PrefDifficulty)
        Assert.True(setLoad.mblnImages And setLoad.mblnBackground)
        Assert.Equal(clsSettings.mcolBACKGROUND_PREF, setLoad.mcolBackground)

        ' A newer file is not read field by field; the result matches what the helper's
        ' Settings(2) returns.
        setLoad = New clsSettings(ReaderOf("10004", "10004", "0", "0", "1"))
        Assert.True(setLoad.IsSimilarTo(Settings(2)))
    End Sub

    <Fact>
    Public Sub Answers_AreReadInTheUsersCulture()
        ' The culture in force here uses a comma for decimals, as the expected question text "1,25
        ' + 1,25" shows. So "2.5" is rejected, while " 2,5 ", blanks included, is accepted.
        Dim task As clsTask = MakeTask(0, {1.25, 1.25}, 2.5, Now)
        Assert.False(task.AddAttempt("2.5"))
        Assert.True(task.AddAttempt(" 2,5 "))
        Assert.Equal("1,25 + 1,25", task.Question)

        ' A changed culture affects only tasks checked afterwards; under en-US "2.5" is right.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Assert.True(MakeTask(0, {1.25, 1.25}, 2.5, Now).AddAttempt("2.5"))
    End Sub

    <Fact>
    Public Sub TaskReport_ListsEachWrongAnswerOnceAfterItsPredecessor()
        Dim dtmStart As Date = Now
        ' Answers "8", "8", "6", "7": the repeated 8 is listed once, the right 7 not at all, so
        ' only "8 oder 6" remains. Report(False) separates the parts with spaces.
        Assert.Equal("[5,0 Sek.]   12 - 5 = 7    [nicht 8 oder 6]", MakeTask(1, {12, 5}, 7, dtmStart, "8", "8", "6", "7").Report(False))
        ' Answers "7", "8", "7": the second 7 does not follow another 7, so it is listed again. No
        ' attempt was right, and the list then ends in "!". A negative value is shown in
        ' parentheses, and tabs separate the parts.
        Assert.Equal("[5,0 Sek.]" & vbTab & "12 - (-5) = 17" & vbTab & "[nicht 7 oder 8 oder 7!]",
                     MakeTask(1, {12, -5}, 17, dtmStart, "7", "8", "7")(True))
        ' A task without attempts gets no bracket of wrong answers. Multiplication is shown with
        ' the middle dot, Chr(183).
        Assert.Equal("[0,0 Sek.]   2 " & Chr(183) & " 3 = 6", MakeTask(2, {2, 3}, 6, dtmStart).Report(False))
    End Sub

    <Fact>
    Public Sub DateBox_StepsByKeysAndFallsBackToTheErrorValue()
        Dim txt As New TextBox
        Dim dtmError As New Date(2026, 6, 15)
        ' The box starts with the error value. Up adds a day, PageDown goes back a month, and
        ' Ctrl+End jumps to the upper bound.
        Dim txtDate As New clsTxtDate(txt, True, True, True, New Date(2026, 1, 1), New Date(2026, 12, 31), 1, 1, dtmError, True)
        Assert.Equal("15.06.2026", txt.Text)
        txtDate.KeyDown(txt, New KeyEventArgs(Keys.Up))
        Assert.Equal("16.06.2026", txt.Text)
        txtDate.KeyDown(txt, New KeyEventArgs(Keys.PageDown))
        Assert.Equal("16.05.2026", txt.Text)
        txtDate.KeyDown(txt, New KeyEventArgs(Keys.Control Or Keys.End))
        Assert.Equal(New Date(2026, 12, 31), txtDate.ToDate)

        txt.Text = "kein Datum"
        Assert.Equal(dtmError, txtDate.ToDate)
        ' Unreadable text counts as the error value, so Up starts from 15.06.2026 again, not from
        ' the last good date.
        txtDate.KeyDown(txt, New KeyEventArgs(Keys.Up))
        Assert.Equal("15.06.2026", txt.Text)
        txt.Text = "1.3.2027 17:30"
        ' Validating drops the time and clamps 1 March 2027 to the upper bound, 31.12.2026.
        txtDate.Validating(txt, New System.ComponentModel.CancelEventArgs)
        Assert.Equal("31.12.2026", txt.Text)
    End Sub

End Class
