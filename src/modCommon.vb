Imports System.IO
Imports System.Globalization

Module modCommon

    ''' <summary>
    ''' The current user, shared by every form. The main window replaces it on each change of user,
    ''' and the tests show that clsLastUser.Save writes the name it finds here, or an empty name
    ''' when it is Nothing.
    ''' </summary>
    Friend gUser As clsUser
    ''' <summary>
    ''' Set by the main window's Load. frmSettings.CallShow copies its icon, so it must be set
    ''' before that dialog opens.
    ''' </summary>
    Friend gfrmRechentrainer As frmRechentrainer

    ' ------------------------------------------------------------------------
    ' file format: culture-independent, one value a line
    ' ------------------------------------------------------------------------

    Friend Function DataStr(vintValue As Integer) As String
        ' The invariant culture makes file text the same under every user culture. A negative
        ' value is always written with "-" and there is never digit grouping, so the
        ' DataInt/DataLng readers below take it back unchanged.
        DataStr = vintValue.ToString(CultureInfo.InvariantCulture)
    End Function

    Friend Function DataStr(vlngValue As Long) As String
        DataStr = vlngValue.ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Under de-DE the screen shows 1.25 as "1,25" through CultStr, but the file always gets
    ''' "1.25".
    ''' </summary>
    Friend Function DataStr(vdblValue As Double) As String
        ' "R" gives the shortest text that reads back to the same Double.
        DataStr = vdblValue.ToString("R", CultureInfo.InvariantCulture)
    End Function

    Friend Function DataStr(vblnValue As Boolean) As String
        ' Stored as "1" or "0". DataBln reads any nonzero integer as True, so "2" reads True, and
        ' text that is not a number reads False.
        DataStr = IIfStr(vblnValue, "1", "0")
    End Function

    Friend Function DataStr(vcolValue As Color) As String
        ' A colour is kept as its signed 32-bit ARGB value. Opaque colours have 255 in the top
        ' byte and so come out negative; opaque white, for example, is "-1". DataCol turns it back
        ' with Color.FromArgb.
        DataStr = DataStr(vcolValue.ToArgb())
    End Function

    Friend Function DataInt(vstrText As String, vintDefault As Integer) As Integer
        ' TryParse writes straight into the function's return value and sets it to 0 on failure,
        ' so the default has to be assigned afterwards. NumberStyles.Integer allows a sign and
        ' surrounding blanks but no decimals or group separators. "1.5", "1,000", an empty line
        ' and "3000000000" (beyond Integer) all give the default.
        If Not Integer.TryParse(vstrText, NumberStyles.Integer, CultureInfo.InvariantCulture, DataInt) Then DataInt = vintDefault
    End Function

    Friend Function DataLng(vstrText As String, vlngDefault As Long) As Long
        ' Same rules as DataInt, but values beyond the Integer range are accepted.
        If Not Long.TryParse(vstrText, NumberStyles.Integer, CultureInfo.InvariantCulture, DataLng) Then DataLng = vlngDefault
    End Function

    Friend Function DataDbl(vstrText As String, vdblDefault As Double) As Double
        ' NumberStyles.Float accepts a decimal point and an exponent but no group separators. It
        ' reads back what DataStr(Double) wrote, while a comma decimal such as "1,5" gives the
        ' default.
        If Not Double.TryParse(vstrText, NumberStyles.Float, CultureInfo.InvariantCulture, DataDbl) Then DataDbl = vdblDefault
    End Function

    ''' <summary>
    ''' Values outside ±32767, such as "40000", fail to parse and give the default.
    ''' </summary>
    Friend Function DataSho(vstrText As String, vshoDefault As Short) As Short
        If Not Short.TryParse(vstrText, NumberStyles.Integer, CultureInfo.InvariantCulture, DataSho) Then DataSho = vshoDefault
    End Function

    Friend Function DataBln(vstrText As String) As Boolean
        DataBln = (DataInt(vstrText, 0) <> 0)
    End Function

    Friend Function DataCol(vstrText As String) As Color
        ' A missing or unreadable colour line reads as FromArgb(0), because DataInt's default here
        ' is 0.
        DataCol = Color.FromArgb(DataInt(vstrText, 0))
    End Function

    ''' <summary>
    ''' Makes one line of any text: the backslash, line breaks and tabs become "\\", "\r", "\n" and
    ''' "\t". IOTextVT3Restore reverses it.
    ''' </summary>
    Friend Function IOTextVT3(vstrText As String) As String
        ' A Nothing text becomes an empty line rather than an exception.
        If vstrText Is Nothing Then Return ""
        ' The backslash must be doubled first; otherwise the backslashes just added for line
        ' breaks and tabs would be doubled too. Example: a line break followed by the two
        ' characters "\n" becomes "\n\\n", and IOTextVT3Restore turns it back into the line break
        ' and "\n".
        IOTextVT3 = vstrText.Replace("\", "\\").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(vbTab, "\t")
    End Function

    Friend Function IOTextVT3Restore(vstrText As String) As String
        Dim strb As New System.Text.StringBuilder
        Dim intPos As Integer
        If vstrText Is Nothing Then Return ""
        ' Reads one character per pass. A backslash with a character after it uses up both: "r",
        ' "n" and "t" become CR, LF and tab, and any other character, including a second
        ' backslash, is kept as is. Trace for "a\\t": "a", then "\\" gives "\", then a plain "t",
        ' so the result is "a\t" with a literal backslash. A backslash as the last character is
        ' kept.
        Do While intPos < vstrText.Length
            If vstrText(intPos) = "\"c And intPos + 1 < vstrText.Length Then
                intPos += 1
                Select Case vstrText(intPos)
                    Case "r"c : strb.Append(vbCr)
                    Case "n"c : strb.Append(vbLf)
                    Case "t"c : strb.Append(vbTab)
                    Case Else : strb.Append(vstrText(intPos))
                End Select
            Else
                strb.Append(vstrText(intPos))
            End If
            intPos += 1
        Loop
        IOTextVT3Restore = strb.ToString
    End Function

    ' ------------------------------------------------------------------------
    ' culture text: what the user sees and types
    ' ------------------------------------------------------------------------

    Friend Function CultStr(vintValue As Integer) As String
        ' The user's culture, for labels and the report. The default Integer format has no
        ' grouping.
        CultStr = vintValue.ToString(CultureInfo.CurrentCulture)
    End Function

    Friend Function CultStr(vsngValue As Single, Optional vintNumDigitsAfterDecimal As Integer = -1, _
                            Optional vblnGroupDigits As Boolean = False) As String
        ' Going through Decimal keeps only the digits a Single really holds. 0.1F shows as "0,1"
        ' under de-DE, while CDbl(0.1F) alone would be 0.100000001490116 and show as
        ' "0,1000000015".
        CultStr = CultStr(CDbl(CDec(vsngValue)), vintNumDigitsAfterDecimal, vblnGroupDigits)
    End Function

    ''' <summary>
    ''' With -1 digits as many are shown as the number needs; otherwise exactly that many.
    ''' </summary>
    Friend Function CultStr(vdblValue As Double, Optional vintNumDigitsAfterDecimal As Integer = -1, _
                            Optional vblnGroupDigits As Boolean = False) As String
        Dim strFormat As String
        ' Worked under de-DE with 1234.56: with grouping and -1 digits the result is "1.234,56",
        ' with 2 digits "1.234,56", with 1 digit "1.234,6" and with 0 digits "1.235". At most ten
        ' decimals appear, so 1/3 shows as "0,3333333333".
        strFormat = IIfStr(vblnGroupDigits, "#,##0", "0")
        If vintNumDigitsAfterDecimal < 0 Then
            strFormat &= ".##########"
        ElseIf vintNumDigitsAfterDecimal > 0 Then
            strFormat &= "." & New String("0"c, vintNumDigitsAfterDecimal)
        End If
        CultStr = vdblValue.ToString(strFormat, CultureInfo.CurrentCulture)
    End Function

    ''' <summary>
    ''' The long form is the day heading of the report, for example "Dienstag, 15. Dezember 2026".
    ''' </summary>
    Friend Function CultStr(vdtmValue As Date, Optional vblnLong As Boolean = False, _
                            Optional vblnWithTime As Boolean = False) As String
        ' "d" gives the culture's short date (e.g. "14.12.2026" under de-DE) and "D" its long
        ' date. "T", the long time, is added after a space.
        CultStr = vdtmValue.ToString(IIfStr(vblnLong, "D", "d"), CultureInfo.CurrentCulture)
        If vblnWithTime Then CultStr &= " " & vdtmValue.ToString("T", CultureInfo.CurrentCulture)
    End Function

    Friend Function CultSng(vstrText As String, vsngDefault As Single) As Single
        ' Parsed in the user's culture. Under de-DE "2,5" reads as 2.5, while "2.5" fails because
        ' NumberStyles.Float excludes group separators; the default is then returned.
        If Not Single.TryParse(Trim(vstrText), NumberStyles.Float, CultureInfo.CurrentCulture, CultSng) Then CultSng = vsngDefault
    End Function

    Friend Function CultDtm(vstrText As String) As Date
        ' Throws a FormatException on text that is not a date; the overload below returns a
        ' default instead.
        CultDtm = Date.Parse(vstrText, CultureInfo.CurrentCulture)
    End Function

    Friend Function CultDtm(vstrText As String, vdtmDefault As Date) As Date
        If Not Date.TryParse(vstrText, CultureInfo.CurrentCulture, DateTimeStyles.None, CultDtm) Then CultDtm = vdtmDefault
    End Function

    Friend Function NumFormat(vdblValue As Double) As String
        ' Unlike CultStr, the decimal separator here is always ".", whatever the user's culture.
        NumFormat = vdblValue.ToString(CultureInfo.InvariantCulture)
    End Function

    ' ------------------------------------------------------------------------
    ' numbers, strings and dates
    ' ------------------------------------------------------------------------

    ''' <summary>
    ''' Both bounds can be drawn.
    ''' </summary>
    Friend Function RndInt(vintMin As Integer, vintMax As Integer) As Integer
        ' Rnd() lies in [0, 1), so multiplying by the count of values and flooring gives 0 to
        ' count-1. For 2 to 4 the count is 3: Rnd 0 gives 2 and Rnd 0.999 gives 2 + Int(2.997) =
        ' 4. This expects vintMin <= vintMax. Randomize in the main window's Load makes the
        ' sequence differ between runs.
        RndInt = vintMin + CInt(Int(Rnd() * (vintMax - vintMin + 1)))
    End Function

    Friend Function MaxInt(vint1 As Integer, vint2 As Integer) As Integer
        MaxInt = IIfInt(vint1 > vint2, vint1, vint2)
    End Function

    Friend Function MinInt(vint1 As Integer, vint2 As Integer) As Integer
        MinInt = IIfInt(vint1 < vint2, vint1, vint2)
    End Function

    Friend Function MinMaxInt(vintValue As Integer, vintMin As Integer, vintMax As Integer) As Integer
        ' The minimum is applied first and the maximum last: MinMaxInt(7, 2, 4) gives Max(7, 2) =
        ' 7, then Min(7, 4) = 4. If vintMin > vintMax, the result is vintMax.
        MinMaxInt = MinInt(MaxInt(vintValue, vintMin), vintMax)
    End Function

    Friend Function MinMaxSng(vsngValue As Single, vsngMin As Single, vsngMax As Single) As Single
        MinMaxSng = Math.Min(Math.Max(vsngValue, vsngMin), vsngMax)
    End Function

    Friend Function MinMaxDbl(vdblValue As Double, vdblMin As Double, vdblMax As Double) As Double
        MinMaxDbl = Math.Min(Math.Max(vdblValue, vdblMin), vdblMax)
    End Function

    Friend Function MinMaxSho(vshoValue As Short, vshoMin As Short, vshoMax As Short) As Short
        MinMaxSho = Math.Min(Math.Max(vshoValue, vshoMin), vshoMax)
    End Function

    Friend Function MinMaxDtm(vdtmValue As Date, vdtmMin As Date, vdtmMax As Date) As Date
        MinMaxDtm = vdtmValue
        If MinMaxDtm < vdtmMin Then MinMaxDtm = vdtmMin
        If MinMaxDtm > vdtmMax Then MinMaxDtm = vdtmMax
    End Function

    Friend Sub SwapInt(ByRef rint1 As Integer, ByRef rint2 As Integer)
        Dim intHelp As Integer = rint1
        rint1 = rint2
        rint2 = intHelp
    End Sub

    ''' <summary>
    ''' Returns a typed String instead of IIf's Object. As with IIf, both arguments are evaluated
    ''' before the call.
    ''' </summary>
    Friend Function IIfStr(vblnCondition As Boolean, vstrTrue As String, vstrFalse As String) As String
        If vblnCondition Then IIfStr = vstrTrue Else IIfStr = vstrFalse
    End Function

    Friend Function IIfInt(vblnCondition As Boolean, vintTrue As Integer, vintFalse As Integer) As Integer
        If vblnCondition Then IIfInt = vintTrue Else IIfInt = vintFalse
    End Function

    Friend Function SReplace(vstrText As String, vstrFind As String, vstrReplacement As String) As String
        ' Nothing or empty text gives "", so callers need no null check.
        If String.IsNullOrEmpty(vstrText) Then Return ""
        SReplace = vstrText.Replace(vstrFind, vstrReplacement)
    End Function

    Friend Function StrBeginsWith(vstrText As String, vstrBegin As String) As Boolean
        ' The ordinal comparison makes the result independent of the culture. A Nothing text gives
        ' False.
        StrBeginsWith = vstrText IsNot Nothing AndAlso vstrText.StartsWith(vstrBegin, StringComparison.Ordinal)
    End Function

    Friend Function StrEndsWith(vstrText As String, vstrEnd As String) As Boolean
        StrEndsWith = vstrText IsNot Nothing AndAlso vstrText.EndsWith(vstrEnd, StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' Returns the text before the first separator and removes it and the separator from rstrText.
    ''' Without a separator the whole text is returned and rstrText becomes empty.
    ''' </summary>
    Friend Function NextStr(ByRef rstrText As String, vstrSeparator As String) As String
        Dim intPos As Integer
        ' InStr counts from 1. For "12;5;7" with ";" the position is 3, so the function returns
        ' Left(text, 2) = "12" and rstrText becomes Mid(text, 4) = "5;7". Repeated calls therefore
        ' walk a delimited line field by field.
        intPos = InStr(rstrText, vstrSeparator, CompareMethod.Binary)
        If intPos = 0 Then
            NextStr = rstrText
            rstrText = ""
        Else
            NextStr = Left(rstrText, intPos - 1)
            rstrText = Mid(rstrText, intPos + Len(vstrSeparator))
        End If
    End Function

    Friend Function DblOfDtm(vdtmValue As Date) As Double
        ' An OLE Automation date: whole days from 30 December 1899, with the time of day as the
        ' fraction.
        DblOfDtm = vdtmValue.ToOADate()
    End Function

    Friend Function IntOfDtm(vdtmValue As Date) As Integer
        ' .Date removes the time first, so the OA value is whole and CInt is exact. Every moment
        ' of one day gives the same number, and DtmOfInt turns it back into that day at midnight.
        IntOfDtm = CInt(DblOfDtm(vdtmValue.Date))
    End Function

    Friend Function DtmOfInt(vintDays As Integer) As Date
        DtmOfInt = Date.FromOADate(vintDays)
    End Function

    ''' <summary>
    ''' Year first, so names sort by date: "2026-12-15", with time "2026-12-15_13-45" and with
    ''' seconds "2026-12-15_13-45-07".
    ''' </summary>
    Friend Function ReverseDate(vdtmValue As Date, vblnWithTime As Boolean, vblnWithSeconds As Boolean) As String
        ' The invariant culture and the 24-hour "HH" keep names free of the user's date
        ' separators. Seconds are added only when the time is added too.
        ReverseDate = vdtmValue.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
        If vblnWithTime Then ReverseDate &= vdtmValue.ToString("_HH-mm", CultureInfo.InvariantCulture)
        If vblnWithTime And vblnWithSeconds Then ReverseDate &= vdtmValue.ToString("-ss", CultureInfo.InvariantCulture)
    End Function

    ' ------------------------------------------------------------------------
    ' files
    ' ------------------------------------------------------------------------

    Friend Function DataPath() As String
        ' The per-user application data folder of the system, with a "Rechentrainer" subfolder;
        ' UserPath puts "Users" below it.
        DataPath = PathAndPath(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Rechentrainer")
    End Function

    Friend Function UserPath() As String
        UserPath = PathAndPath(DataPath(), "Users")
    End Function

    Friend Function PathAndFile(vstrPath As String, vstrFile As String) As String
        ' Path.Combine: if vstrFile is a rooted path, it is returned unchanged and vstrPath is
        ' dropped.
        PathAndFile = Path.Combine(vstrPath, vstrFile)
    End Function

    Friend Function PathAndPath(vstrPath As String, vstrSubPath As String) As String
        PathAndPath = Path.Combine(vstrPath, vstrSubPath)
    End Function

    Friend Sub CreateDirTree(vstrPath As String, vblnWithFile As Boolean)
        ' With vblnWithFile the last part of the path is taken as a file name and dropped.
        ' CreateDirectory then makes every missing level and does nothing for folders that already
        ' exist.
        If vblnWithFile Then vstrPath = Path.GetDirectoryName(vstrPath)
        Directory.CreateDirectory(vstrPath)
    End Sub

    Friend Function FileExists(vstrPathFile As String) As Boolean
        ' File.Exists gives False, not an exception, for a missing file, a malformed path or one
        ' the process may not see.
        FileExists = File.Exists(vstrPathFile)
    End Function

    ''' <summary>
    ''' Characters not allowed in a file name on any system become "_", and the result is cut to
    ''' vintMaxLength. With vblnNeverEmpty an empty result, or one of only dots, becomes "_".
    ''' </summary>
    Friend Function FileNameOfStr(vstrText As String, vintMaxLength As Integer, vblnNeverEmpty As Boolean) As String
        Dim strb As New System.Text.StringBuilder
        ' The text is trimmed first. Control characters below 32 and \ / : * ? " < > | each become
        ' "_", so "Anna: 3/4" becomes "Anna_ 3_4".
        For Each chrText As Char In Trim(vstrText)
            If AscW(chrText) < 32 Or "\/:*?""<>|".IndexOf(chrText) >= 0 Then strb.Append("_"c) Else strb.Append(chrText)
        Next
        ' Trimming again after the cut stops the cut from leaving trailing blanks. The dot check
        ' below turns "." or ".." into "_" when vblnNeverEmpty is set.
        FileNameOfStr = Trim(Left(strb.ToString, vintMaxLength))
        If vblnNeverEmpty And FileNameOfStr.Trim("."c) = "" Then FileNameOfStr = "_"
    End Function

    ''' <summary>
    ''' Closes the reader or writer, then its stream. Either may be Nothing, and errors are ignored.
    ''' </summary>
    Friend Sub SecureClose(vobjReaderOrWriter As IDisposable, vfst As FileStream)
        ' Each dispose has its own Try, so the stream is still disposed when the reader or writer
        ' fails to dispose. A FileStream that the reader already closed takes a second Dispose
        ' without error.
        Try
            If vobjReaderOrWriter IsNot Nothing Then vobjReaderOrWriter.Dispose()
        Catch ex As Exception
        End Try
        Try
            If vfst IsNot Nothing Then vfst.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ' ------------------------------------------------------------------------
    ' fonts
    ' ------------------------------------------------------------------------

    ''' <summary>
    ''' A family that lacks the style, or that is missing, falls back to the generic sans serif.
    ''' </summary>
    Friend Function NewSecureFont(vstrFamily As String, vsngSize As Single, vfstStyle As FontStyle, vgunUnit As GraphicsUnit, _
                                  vbytGdiCharSet As Byte, Optional vblnGdiVerticalFont As Boolean = False) As Font
        ' The Font constructor throws an ArgumentException when the family does not offer the
        ' requested style. The catch takes any exception and keeps size, style, unit and character
        ' set, changing only the family.
        Try
            NewSecureFont = New Font(vstrFamily, vsngSize, vfstStyle, vgunUnit, vbytGdiCharSet, vblnGdiVerticalFont)
        Catch ex As Exception
            NewSecureFont = New Font(FontFamily.GenericSansSerif, vsngSize, vfstStyle, vgunUnit, vbytGdiCharSet, vblnGdiVerticalFont)
        End Try
    End Function

    Friend Function NewSecureFont(vfnt As Font, vfstStyle As FontStyle) As Font
        ' Copies everything but the style from vfnt into a new Font that the caller must dispose;
        ' vfnt itself is left untouched.
        NewSecureFont = NewSecureFont(vfnt.Name, vfnt.Size, vfstStyle, vfnt.Unit, vfnt.GdiCharSet, vfnt.GdiVerticalFont)
    End Function

End Module
