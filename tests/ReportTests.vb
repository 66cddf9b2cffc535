Imports System.Drawing.Printing

Public Class ReportTests

    Public Sub New()
        UseTempData()
    End Sub

    ''' <summary>
    ''' Shows the report dialog for the user as the main window does, runs vact in it, and closes it.
    ''' </summary>
    Private Sub InReportDialog(vUser As clsUser, vact As Action(Of frmPrint))
        ' The work runs in the Shown handler, which clicks OK at its end; CallShow therefore
        ' returns, and the test goes on.
        Dim frm As New frmPrint
        gUser = vUser
        ' gUser and gfrmRechentrainer are set as the main window's Load would leave them.
        gfrmRechentrainer = New frmRechentrainer
        AddHandler frm.Shown, Sub()
                                  vact(frm)
                                  frm.cmdOK.PerformClick()
                              End Sub
        frm.CallShow(vUser)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub DetailedReportAndSummary_ShowDaysSettingsAndTasks()
        Dim user As New clsUser("Paul")
        Dim setEasy As clsSettings = Settings(2)
        Dim setHard As clsSettings = Settings(3)
        ' Five tasks over three days. Settings are stored with the first task and with the fourth,
        ' where they change in the middle of 15 December.
        user.SaveTask(MakeTask(1, {12, 5}, 7, #12/14/2026 10:00:00 AM#, "8", "8", "6", "7"), setEasy)
        user.SaveTask(MakeTask(0, {3, 4}, 7, #12/14/2026 10:01:00 AM#, "7"))
        user.SaveTask(MakeTask(2, {2, 3}, 6, #12/15/2026 9:00:00 AM#, "6"))
        user.SaveTask(MakeTask(3, {10, 2}, 5, #12/15/2026 9:01:00 AM#, "4"), setHard)
        user.SaveTask(MakeTask(0, {1, 1}, 2, #12/16/2026 9:00:00 AM#, "2"))
        user.Flush()
        Dim strDetailed As String = Nothing
        Dim strSummary As String = Nothing
        InReportDialog(user, Sub(frm)
                                 ' The range covers 14 and 15 December, so the 16 December task is
                                 ' left out, leaving 4 tasks. The task with three wrong answers
                                 ' before the right one counts 0.5, so 2.5 are right and 1.5
                                 ' wrong, and 1.5 / 4 = 37.5%.
                                 frm.dtpBegin.Value = #12/14/2026#
                                 frm.dtpEnd.Value = #12/15/2026#
                                 frm.cmdReportDetailed.PerformClick()
                                 strDetailed = frm.txtReport.Text
                                 frm.cmdReportSummary.PerformClick()
                                 strSummary = frm.txtReport.Text
                             End Sub)

        Dim strHeader As String = "Rechentraining im Zeitraum 14.12.2026 bis 15.12.2026" & vbCrLf &
            New String("="c, 52) & vbCrLf & vbCrLf &
            "Name: Paul (Anwender seit dem " & CultStr(user.Created) & ")" & vbCrLf & vbCrLf &
            "Anzahl der Aufgaben: 4" & vbCrLf & "Richtige Antworten: 2,5" & vbCrLf & "Falsche Antworten: 1,5" & vbCrLf &
            "Fehlerquote: 37,5%" & vbCrLf & "Note: (wird erst ab 20 Aufgaben berechnet)" & vbCrLf & vbCrLf
        ' Each day heading is underlined to its own length: 34 characters for Monday, 36 for
        ' Tuesday. Settings carried over from an earlier day appear in parentheses, while settings
        ' stored that day appear plain, before the tasks they apply to.
        Assert.Equal(strHeader & vbCrLf &
            "Montag, 14. Dezember 2026 10:00:00" & vbCrLf & New String("-"c, 34) & vbCrLf &
            setEasy.ToText & vbCrLf & vbCrLf &
            "[5,0 Sek.]" & vbTab & "12 - 5 = 7" & vbTab & "[nicht 8 oder 6]" & vbCrLf &
            "[5,0 Sek.]" & vbTab & "3 + 4 = 7" & vbCrLf & vbCrLf &
            "Dienstag, 15. Dezember 2026 09:00:00" & vbCrLf & New String("-"c, 36) & vbCrLf &
            "(" & setEasy.ToText & ")" & vbCrLf & vbCrLf &
            "[5,0 Sek.]" & vbTab & "2 " & Chr(183) & " 3 = 6" & vbCrLf & vbCrLf &
            setHard.ToText & vbCrLf & vbCrLf &
            "[5,0 Sek.]" & vbTab & "10 : 2 = 5" & vbTab & "[nicht 4!]" & vbCrLf & vbCrLf, strDetailed)
        ' The summary counts tasks per day and per settings, with the singular "Aufgabe" for one
        ' task.
        Assert.Equal(strHeader & vbCrLf &
            "Montag, 14. Dezember 2026 10:00:00" & vbCrLf &
            "2 Aufgaben mit " & setEasy.ToText & vbCrLf & vbCrLf &
            "Dienstag, 15. Dezember 2026 09:00:00" & vbCrLf &
            "1 Aufgabe mit " & setEasy.ToText & vbCrLf &
            "1 Aufgabe mit " & setHard.ToText & vbCrLf & vbCrLf, strSummary)

        ' The range is kept for the user.
        Dim frmAgain As New frmPrint
        ' The range chosen in the dialog stays with the user and fills a new report form.
        user.SetToFrm(frmAgain)
        Assert.Equal(#12/14/2026#, frmAgain.dtpBegin.Value.Date)
        Assert.Equal(#12/15/2026#, frmAgain.dtpEnd.Value.Date)
        frmAgain.Dispose()
        user.Dispose()
    End Sub

    <Fact>
    Public Sub Print_PutsALongReportOnSeveralPages()
        Dim user As New clsUser("Ole")
        ' PreviewPrintController draws the pages into images instead of sending them to a printer,
        ' so GetPreviewPageInfo can count them.
        Dim ppc As New PreviewPrintController
        Dim actPrint As Action(Of frmPrint) = Sub(frm)
                                                  frm.cmdReportDetailed.PerformClick()
                                                  frm.pdoc.PrintController = ppc
                                                  frm.cmdPrint.PerformClick()
                                              End Sub
        user.SaveTask(MakeTask(0, {1, 1}, 2, Now, "2"), Settings(2))
        user.Flush()
        InReportDialog(user, actPrint)
        Assert.Single(ppc.GetPreviewPageInfo())

        ' 150 more tasks must spill onto several pages. The assertion checks a range rather than
        ' an exact count.
        For intN As Integer = 1 To 150
            user.SaveTask(MakeTask(0, {1, intN}, intN + 1, Now, CStr(intN)))
        Next
        user.Flush()
        InReportDialog(user, actPrint)
        Assert.InRange(ppc.GetPreviewPageInfo().Length, 2, 4)

        ' An empty line is as high as a line of text.
        Dim rndr As New clsTextRendererMultiLine(6, 6)
        ' An empty string must still take one line's height, so blank lines in the report are not
        ' lost.
        Dim intHeight As Integer = rndr.RealHeightSingleLine("", New Font("Courier New", 10), 4000)
        Assert.Equal(rndr.FontHeight, intHeight)
        user.Dispose()
    End Sub

End Class
