''' <summary>
''' Tests that generated tasks keep to the settings and that statistics score answers. Generated
''' tasks are checked by splitting Question back into operands, which are joined by " · " or " : ".
''' Statistics tasks are built from data lines through MakeTask instead of being generated.
''' </summary>
Public Class TaskTests

    Public Sub New()
        UseTempData()
    End Sub

    <Fact>
    Public Sub NewTasks_KeepToTheChosenOperationAndRanges()
        ' Preset 3 caps results at 300, and it is narrowed here to multiplication only.
        Dim setOnly As clsSettings = Settings(3)
        setOnly.mblnAddition = False
        setOnly.mblnSubtraction = False
        setOnly.mblnDivision = False
        setOnly.mblnNegativeNumbers = False
        setOnly.mblnComma = False
        For intN As Integer = 1 To 200
            Dim task As New clsTask(setOnly)
            Dim strArg() As String = Split(task.Question, " " & Chr(183) & " ")
            Assert.InRange(strArg.Length, 2, 3)
            Assert.InRange(task.Result, 1, 300)
            ' The product of the parsed operands must equal Result.
            Assert.Equal(CDbl(Array.ConvertAll(strArg, Function(s) CLng(s)).Aggregate(Function(a, b) a * b)), task.Result)
        Next

        setOnly.mblnMultiplication = False
        setOnly.mblnDivision = True
        setOnly.mblnNegativeNumbers = True
        For intN As Integer = 1 To 200
            Dim task As New clsTask(setOnly)
            ' Negative operands are shown in parentheses, so the parentheses are stripped before
            ' splitting.
            Dim strArg() As String = Split(Replace(Replace(task.Question, "(", ""), ")", ""), " : ")
            ' The first element is the dividend, so only the divisors have to be non-zero.
            Assert.DoesNotContain("0", strArg.Skip(1))
            Assert.Equal(Math.Round(task.Result), task.Result)
            Assert.InRange(Math.Abs(task.Result), 0, 300)
        Next

        ' No sum of two numbers from 50 fits a result of at most 20: the task says so and has no
        ' operands. The timer answers its message box.
        setOnly.mblnDivision = False
        setOnly.mblnAddition = True
        setOnly.mblnNegativeNumbers = False
        setOnly.mDifficulty.mintArgRangeAddMin = 50
        setOnly.mDifficulty.mintResultRangeMax = 20
        Dim tmrClose As New Timer With {.Interval = 300, .Enabled = True}
        ' The timer closes the newest open form, which is the message box the constructor shows.
        AddHandler tmrClose.Tick, Sub() Application.OpenForms(Application.OpenForms.Count - 1).Close()
        Dim taskNone As New clsTask(setOnly)
        tmrClose.Dispose()
        Assert.Equal("", taskNone.Question)
        ' A task with no operands reports zero seconds and a result of 0.
        Assert.Equal("[0,0 Sek.]    = 0", taskNone.Report(False))
    End Sub

    <Fact>
    Public Sub Statistics_GiveHalfPointsAfterRetriesAndMarksFromTwentyTasks()
        Dim stat As New clsStat
        ' A wrong answer "3" followed by the right "2" earns half a point, so this task counts as
        ' 0.5 right and 0.5 wrong.
        stat.AddTask(MakeTask(0, {1, 1}, 2, Now, "3", "2"))
        stat.AddTask(MakeTask(0, {1, 1}, 2, Now, "2"))
        Assert.Equal(1.5F, stat.RightAnswers)
        Assert.Equal(0.5F, stat.WrongAnswers)
        ' 0.5 wrong out of 2 tasks is 25%.
        Assert.Equal(25.0F, stat.MistakePercentage)
        Assert.Equal("---", stat.Mark(False))
        Assert.Equal("(wird erst ab 20 Aufgaben berechnet)", stat.Mark(True))

        stat = New clsStat
        For intN As Integer = 1 To 19
            stat.AddTask(MakeTask(0, {1, 1}, 2, Now, "2"))
        Next
        Assert.Equal("---", stat.Mark(False))
        stat.AddTask(MakeTask(0, {1, 1}, 2, Now, "2"))
        ' Twenty right answers reach the minimum count, and a perfect record gives "1+".
        Assert.Equal("1+", stat.Mark(False))
        ' One wrong answer out of 21 lowers the mark to "1".
        stat.AddTask(MakeTask(0, {1, 1}, 2, Now, "5"))
        Assert.Equal("1", stat.Mark(False))
        For intN As Integer = 1 To 20
            ' Twenty unanswered tasks, with the earlier wrong one, pull the mark down to "3-4".
            stat.AddTask(MakeTask(0, {1, 1}, 2, Now))
        Next
        Assert.Equal("3-4", stat.Mark(False))
    End Sub

End Class
