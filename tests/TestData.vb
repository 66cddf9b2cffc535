Imports System.Globalization
Imports System.Threading

' The tests share the program's globals (gUser) and its data folder, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestData

    ''' <summary>
    ''' Points the program's data folder at a new temporary folder, never the user's own, and sets
    ''' the German culture the program is written for.
    ''' </summary>
    Friend Sub UseTempData()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), "Rechentrainer.Tests", Guid.NewGuid().ToString("N")))
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
    End Sub

    ''' <summary>
    ''' A task as Results.dat holds it: type (0 +, 1 -, 2 ·, 3 :), operands, result, start and the
    ''' answers, each given 5 seconds after the start.
    ''' </summary>
    Friend Function MakeTask(vintType As Integer, vdblArg() As Double, vdblResult As Double, vdtmStart As Date,
                             ParamArray vstrAnswer() As String) As clsTask
        Dim lines As New List(Of String) From {"10000", "10003", DataStr(vintType), DataStr(vdblArg.Length)}
        For Each dblArg As Double In vdblArg
            lines.Add(DataStr(dblArg))
        Next
        lines.Add(DataStr(vdblResult))
        lines.Add(DataStr(vdtmStart.ToBinary))
        lines.Add(DataStr(vstrAnswer.Length))
        For Each strAnswer As String In vstrAnswer
            lines.Add(DataStr(vdtmStart.AddSeconds(5).ToBinary))
            lines.Add(IOTextVT3(strAnswer))
        Next
        Return New clsTask(ReaderOf(lines.ToArray))
    End Function

    Friend Function ReaderOf(ParamArray vstrLine() As String) As StreamReader
        Return New StreamReader(New MemoryStream(System.Text.Encoding.UTF8.GetBytes(String.Join(vbCrLf, vstrLine))))
    End Function

    Friend Function Settings(vintDifficulty As Integer) As clsSettings
        Settings = New clsSettings
        Settings.SetPrefs()
        Settings.SetDifficulty(vintDifficulty)
    End Function

End Module
