' Holds one user's name, creation date, report date range and clsSettings, and keeps that user's
' results log open for appending from construction until Dispose. Both files lie in one folder
' built from UserPath and the user's name. Save and Load rewrite and read the whole settings file.
' SaveTask appends one task record per call to the open log, and the shared LoadTask reads such
' records back one at a time from any reader. The log writer buffers, so records reach the file on
' Flush or when the stream is closed.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Windows.Forms
Imports System.Math
Imports System.ComponentModel


Friend Class clsUser


    ''' <summary>
    ''' Marker lines in a results record: DIFFICULTY precedes the optional settings, TASK precedes
    ''' the task and ends the record for LoadTask.
    ''' </summary>
    Private Const mstrDIFFICULTY_HEADER As String = "DIFFICULTY"
    Private Const mstrTASK_HEADER As String = "TASK"


    Private mstrName As String
    ''' <summary>
    ''' All three start as the construction time; the report range is swapped with frmPrint's date
    ''' pickers.
    ''' </summary>
    Private mdtmCreated, mdtmReportFrom, mdtmReportTo As Date

    Private mSettings As clsSettings

    ''' <summary>
    ''' Opened with FileShare.Read, so the log can be read while this writer holds it.
    ''' </summary>
    Private mfstResults As FileStream
    Private mswrResults As StreamWriter


    Friend Sub New(ByVal vstrName As String)

        Dim strPathFile As String

        mstrName = vstrName
        mdtmCreated = Now
        mdtmReportFrom = mdtmCreated
        mdtmReportTo = mdtmCreated

        mSettings = New clsSettings()
        mSettings.SetPrefs()

        strPathFile = ResultPathFile()

        CreateDirTree(strPathFile, True)

        ' Append creates a missing file and starts at its end, so each session adds after older
        ' records.
        mfstResults = New FileStream(strPathFile, FileMode.Append, FileAccess.Write, FileShare.Read)
        mswrResults = New StreamWriter(mfstResults, System.Text.Encoding.UTF8)

    End Sub

    ''' <summary>
    ''' Resets dates and settings to fresh defaults but keeps the name and the open log.
    ''' </summary>
    Friend Sub Clear()

        mdtmCreated = Now
        mdtmReportFrom = mdtmCreated
        mdtmReportTo = mdtmCreated

        mSettings = New clsSettings()
        mSettings.SetPrefs()

    End Sub


    Friend Sub Dispose()
        SecureClose(mswrResults, mfstResults)
    End Sub


    Friend Sub Flush()
        If Not mswrResults Is Nothing Then mswrResults.Flush()
        If Not mfstResults Is Nothing Then mfstResults.Flush()
    End Sub


    Friend ReadOnly Property Name() As String
        Get
            Name = mstrName
        End Get
    End Property


    Friend ReadOnly Property Created() As Date
        Get
            Created = mdtmCreated
        End Get
    End Property


    Friend Function FileNameOfName() As String
        FileNameOfName = FileNameOfStr(mstrName, 32, True)
    End Function


    Friend Function PathMain() As String
        PathMain = PathAndPath(UserPath, FileNameOfName)
    End Function


    Friend Function SettingsPathFile() As String
        SettingsPathFile = PathAndFile(PathMain, "Settings.dat")
    End Function


    Friend Function ResultPathFile() As String
        ResultPathFile = PathAndFile(PathMain, "Results.dat")
    End Function


    ''' <summary>
    ''' FileMode.Create truncates. Order: marker 10000, version 10003, encoded name, three dates as
    ''' ToBinary longs so FromBinary restores their Kind, then settings. Errors only show a message.
    ''' </summary>
    Friend Sub Save(ByVal frm As frmRechentrainer)
        Dim fst As FileStream = Nothing
        Dim strPathFile As String
        Dim swr As StreamWriter = Nothing
        Try
            strPathFile = SettingsPathFile()
            CreateDirTree(strPathFile, True)
            fst = New FileStream(strPathFile, FileMode.Create, FileAccess.Write, FileShare.None)
            swr = New StreamWriter(fst, System.Text.Encoding.UTF8)
            swr.WriteLine(DataStr(10000))
            swr.WriteLine(DataStr(10003)) 'File version
            swr.WriteLine(IOTextVT3(mstrName))
            swr.WriteLine(DataStr(mdtmCreated.ToBinary()))
            swr.WriteLine(DataStr(mdtmReportFrom.ToBinary()))
            swr.WriteLine(DataStr(mdtmReportTo.ToBinary()))
            mSettings.Save(swr)
        Catch ex As Exception
            MsgBox("Fehler in .SaveSettings!")
        Finally
            SecureClose(swr, fst)
        End Try
    End Sub


    ''' <summary>
    ''' Returns -1 when the file is missing or reading throws, 0 otherwise; lines must come in
    ''' Save's order.
    ''' </summary>
    Friend Function Load(ByVal frm As frmRechentrainer) As Integer
        Dim fst As FileStream = Nothing
        Dim srd As StreamReader = Nothing
        Dim strPathFile As String
        strPathFile = SettingsPathFile()
        If Not FileExists(strPathFile) Then
            Return -1
        End If
        Try
            Dim intFileVersion As Integer
            Dim intTest As Integer
            fst = New FileStream(strPathFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            srd = New StreamReader(fst, System.Text.Encoding.UTF8)
            intTest = DataInt(srd.ReadLine, 0)
            intFileVersion = DataInt(srd.ReadLine, 0)
            ' Only the first line is checked, and 10000 is what Save writes there. A larger value
            ' resets the user, who then counts as loaded.
            If 10003 < intTest Then
                Clear()
                Return 0
            End If
            mstrName = IOTextVT3Restore(srd.ReadLine)
            mdtmCreated = Date.FromBinary(DataLng(srd.ReadLine, 0))
            mdtmReportFrom = Date.FromBinary(DataLng(srd.ReadLine, 0))
            mdtmReportTo = Date.FromBinary(DataLng(srd.ReadLine, 0))
            mSettings = New clsSettings()
            mSettings.SetPrefs()
            mSettings.Load(srd)
            Return 0
        Catch ex As Exception
            MsgBox("Fehler in .LoadSettings")
            Return -1
        Finally
            SecureClose(srd, fst)
        End Try
    End Function


    ''' <summary>
    ''' Writes a record in the layout LoadTask expects; nothing is flushed here.
    ''' </summary>
    Friend Sub SaveTask(ByVal vTask As clsTask, Optional ByVal vTaskSettings As clsSettings = Nothing)
        mswrResults.WriteLine(DataStr(10000))
        mswrResults.WriteLine(DataStr(10003)) 'File version
        If Not vTaskSettings Is Nothing Then
            mswrResults.WriteLine(mstrDIFFICULTY_HEADER)
            vTaskSettings.Save(mswrResults)
        End If
        mswrResults.WriteLine(mstrTASK_HEADER)
        vTask.Save(mswrResults)
    End Sub


    ''' <summary>
    ''' Outputs become Nothing at end of stream or for a marker above 10003. Otherwise lines are
    ''' read up to TASK, and unknown lines are skipped. rSettings is set only when DIFFICULTY
    ''' appears, so otherwise the caller's value stays, as does rTask if the stream ends before
    ''' TASK.
    ''' </summary>
    Friend Shared Sub LoadTask(ByVal vsrd As StreamReader, ByRef rSettings As clsSettings, ByRef rTask As clsTask)

        Dim intFileVersion As Integer
        Dim intTest As Integer
        Dim strLine As String


        If vsrd.EndOfStream Then
            rTask = Nothing
            rSettings = Nothing
            Exit Sub
        End If

        intTest = DataInt(vsrd.ReadLine, 0)
        intFileVersion = DataInt(vsrd.ReadLine, 0)
        If 10003 < intTest Then
            rTask = Nothing
            rSettings = Nothing
            Exit Sub
        End If

        Do
            strLine = vsrd.ReadLine
            Select Case strLine
                Case mstrDIFFICULTY_HEADER
                    rSettings = New clsSettings(vsrd)
                Case mstrTASK_HEADER
                    rTask = New clsTask(vsrd)
                    ' Leaves the reader where clsTask's constructor stopped, which the next call
                    ' treats as a record start.
                    Exit Do
            End Select
        Loop Until vsrd.EndOfStream

    End Sub


    ''' <summary>
    ''' Fills the print form's pickers with the stored range; GetFromFrm reads them back.
    ''' </summary>
    Friend Sub SetToFrm(ByVal frm As frmPrint)
        frm.dtpBegin.Value = mdtmReportFrom
        frm.dtpEnd.Value = mdtmReportTo
    End Sub


    Friend Sub GetFromFrm(ByVal frm As frmPrint)
        mdtmReportFrom = frm.dtpBegin.Value
        mdtmReportTo = frm.dtpEnd.Value
    End Sub


    Friend Property Settings() As clsSettings
        Get
            Settings = mSettings
        End Get
        Set(ByVal Value As clsSettings)
            mSettings = Value
        End Set
    End Property


End Class
