' Persists the last user's name and the arithmetic-trainer settings as line-by-line UTF-8 text,
' with each block starting with two version lines that the matching loader reads first.
' clsLastUser owns its own file under the data path. clsSettings writes to and reads from a stream
' that the caller opens, and it hands the difficulty part to mDifficulty in the middle of that
' sequence. clsSettings also moves its values to and from the settings form and applies display
' options to the main form. GetFromFrm, Load and SetPrefs all end in EnsureIntegrity, so at least
' one arithmetic operation stays enabled.
Imports System.IO
Imports System.Text

Friend Class clsLastUser
    Private mstrName As String = ""
    Friend Sub New()

    End Sub
    ''' <summary>
    ''' Save and Load both get the path from here, so the writer and the reader always use the same
    ''' LastUser.dat under DataPath().
    ''' </summary>
    Private Function LastUserPathFile() As String
        LastUserPathFile = PathAndFile(DataPath(), "LastUser.dat")
    End Function
    Friend Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property
    ''' <summary>
    ''' FileMode.Create truncates any old content, so the file is rewritten from scratch as three
    ''' lines: the two version values and the encoded name. Any exception shows a message box
    ''' instead of propagating, and SecureClose runs in every case.
    ''' </summary>
    Friend Sub Save()
        Dim fst As FileStream = Nothing
        Dim strPathFile As String
        Dim swr As StreamWriter = Nothing
        Dim strName As String
        '###################################################################################################
        Try
            strPathFile = LastUserPathFile()
            CreateDirTree(strPathFile, True)
            fst = New FileStream(strPathFile, FileMode.Create, FileAccess.Write, FileShare.None)
            swr = New StreamWriter(fst, System.Text.Encoding.UTF8)
            swr.WriteLine(DataStr(10000))
            swr.WriteLine(DataStr(10003))
            ' The name written comes from the global gUser, not from the Name property, and is
            ' empty when gUser is Nothing.
            If Not gUser Is Nothing Then
                strName = gUser.Name
            Else
                strName = ""
            End If
            ' The name is encoded with IOTextVT3 and read back with IOTextVT3Restore in Load, so
            ' the two calls must stay paired.
            swr.WriteLine(IOTextVT3(strName))
            '# ----------------------------------------------------------------------------------------
        Catch ex As Exception
            MsgBox("Fehler in .SaveLastUser!")
            '# ----------------------------------------------------------------------------------------
        Finally
            SecureClose(swr, fst)
        End Try
    End Sub
    ''' <summary>
    ''' Name is cleared before anything is read, so a missing file, a rejected version or a read
    ''' error all leave Name empty.
    ''' </summary>
    Friend Sub Load()
        Dim fst As FileStream = Nothing
        Dim srd As StreamReader = Nothing
        '###################################################################################################
        Dim strPathFile As String
        strPathFile = LastUserPathFile()
        mstrName = ""
        If Not FileExists(strPathFile) Then Exit Sub
        '##############################################################################################################################
        Dim intVersion1 As Integer
        Dim intVersion2 As Integer

        Try
            fst = New FileStream(strPathFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            srd = New StreamReader(fst, System.Text.Encoding.UTF8)

            intVersion1 = DataInt(srd.ReadLine(), 0)
            intVersion2 = DataInt(srd.ReadLine(), 0)
            ' A first version value above 10003 is rejected here, and Name stays empty; the
            ' Finally block still closes both streams.
            If intVersion1 > 10003 Then Exit Sub
            mstrName = IOTextVT3Restore(srd.ReadLine())
            '# ----------------------------------------------------------------------------------------
        Catch ex As Exception
            MsgBox("Fehler in .LoadLastUser")
            mstrName = ""
            '# ----------------------------------------------------------------------------------------
        Finally
            SecureClose(srd, fst)
        End Try
        '##############################################################################################################################
        End Sub
End Class
''' <summary>
''' Holds the chosen arithmetic operations and display options. Its fields are Friend and are read
''' directly by the copy constructor, IsSimilarTo and the form methods.
''' </summary>
Friend Class clsSettings
    Friend mblnAddition As Boolean
    Friend mblnSubtraction As Boolean
    Friend mblnMultiplication As Boolean
    Friend mblnDivision As Boolean
    Friend mblnNegativeNumbers As Boolean
    Friend mblnComma As Boolean
    Friend mblnOneAttempt As Boolean
    Friend mDifficulty As New clsSettingsDifficulty
    Friend mblnImages As Boolean
    Friend mblnBackground As Boolean
    Friend mcolBackground As Color
    ''' <summary>
    ''' This shared default background is used by SetPrefs and by Load for files whose second
    ''' version value is below 10003.
    ''' </summary>
    Friend Shared mcolBACKGROUND_PREF As Color = Color.FromArgb(173, 208, 248)
    Friend Sub New()
    End Sub
    Friend Sub New(ByVal vsrd As StreamReader)
        Load(vsrd)
    End Sub
    Friend Sub New(ByVal frm As frmSettings)
        GetFromFrm(frm)
    End Sub
    ''' <summary>
    ''' Copies the operations, the one-attempt flag, the difficulty and the background colour from
    ''' vModel; mblnImages and mblnBackground are not copied and keep their default of False.
    ''' </summary>
    Friend Sub New(ByVal vModel As clsSettings)
        mblnAddition = vModel.mblnAddition
        mblnSubtraction = vModel.mblnSubtraction
        mblnMultiplication = vModel.mblnMultiplication
        mblnDivision = vModel.mblnDivision
        mblnNegativeNumbers = vModel.mblnNegativeNumbers
        mblnComma = vModel.mblnComma
        mblnOneAttempt = vModel.mblnOneAttempt
        mDifficulty.CopyFrom(vModel.mDifficulty)
        mcolBackground = vModel.mcolBackground
    End Sub
    ''' <summary>
    ''' Reads every control and then calls EnsureIntegrity, so a form with all four operations
    ''' unchecked comes back with addition switched on, together with a message.
    ''' </summary>
    Friend Sub GetFromFrm(ByVal frm As frmSettings)
        mblnAddition = BlnOfChk(frm.chkAddition)
        mblnSubtraction = BlnOfChk(frm.chkSubtraction)
        mblnMultiplication = BlnOfChk(frm.chkMultiplication)
        mblnDivision = BlnOfChk(frm.chkDivision)
        mblnNegativeNumbers = BlnOfChk(frm.chkNegativeNumbers)
        mblnComma = BlnOfChk(frm.chkComma)
        mblnOneAttempt = BlnOfChk(frm.chkOneAttempt)
        mDifficulty.GetFromFrm(frm)
        mblnImages = BlnOfChk(frm.chkImages)
        mblnBackground = BlnOfChk(frm.chkBackground)
        mcolBackground = frm.lblColorSample.BackColor

        EnsureIntegrity()

    End Sub
    Friend Sub SetToFrm(ByVal frm As frmSettings)
        SetChk(frm.chkAddition, mblnAddition)
        SetChk(frm.chkSubtraction, mblnSubtraction)
        SetChk(frm.chkMultiplication, mblnMultiplication)
        SetChk(frm.chkDivision, mblnDivision)
        SetChk(frm.chkNegativeNumbers, mblnNegativeNumbers)
        SetChk(frm.chkComma, mblnComma)
        SetChk(frm.chkOneAttempt, mblnOneAttempt)
        SetChk(frm.chkImages, mblnImages)
        SetChk(frm.chkBackground, mblnBackground)
        frm.lblColorSample.BackColor = mcolBackground
        mDifficulty.SetToFrm(frm)
    End Sub
    ''' <summary>
    ''' Applies only the display options to the main form: the pictures are shown or hidden, and the
    ''' panel gets mcolBackground or the system control colour. A layout pass then follows so the
    ''' form re-arranges after the visibility change.
    ''' </summary>
    Friend Sub SetToFrm(ByVal frm As frmRechentrainer)
        frm.picImage1.Visible = mblnImages
        frm.picImage2.Visible = mblnImages
        If mblnBackground Then
            frm.pnlDialog.BackColor = mcolBackground
        Else
            frm.pnlDialog.BackColor = System.Drawing.SystemColors.Control
        End If
        frm.Form_Layout(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' The line order must mirror Load exactly: two version lines, seven operation flags, the
    ''' difficulty block, then the images flag, the background flag and the colour.
    ''' </summary>
    Friend Sub Save(ByVal vswr As StreamWriter)
        vswr.WriteLine(DataStr(10000))
        vswr.WriteLine(DataStr(10003))
        vswr.WriteLine(DataStr(mblnAddition))
        vswr.WriteLine(DataStr(mblnSubtraction))
        vswr.WriteLine(DataStr(mblnMultiplication))
        vswr.WriteLine(DataStr(mblnDivision))
        vswr.WriteLine(DataStr(mblnNegativeNumbers))
        vswr.WriteLine(DataStr(mblnComma))
        vswr.WriteLine(DataStr(mblnOneAttempt))
        mDifficulty.Save(vswr)
        vswr.WriteLine(DataStr(mblnImages))
        vswr.WriteLine(DataStr(mblnBackground))
        vswr.WriteLine(DataStr(mcolBackground))
    End Sub
    ''' <summary>
    ''' Reads back what Save writes. If the first value is above 10003, SetPrefs fills in the
    ''' defaults and the rest of the block stays unread in the stream. If the second value is below
    ''' 10003, for example 10000, reading stops after the difficulty block; images and background
    ''' then default to on with the preference colour.
    ''' </summary>
    Friend Sub Load(ByVal vsrd As StreamReader)
        Dim intVersion1 As Integer
        Dim intVersion2 As Integer
        intVersion1 = DataInt(vsrd.ReadLine(), 0)
        intVersion2 = DataInt(vsrd.ReadLine(), 0)
        If intVersion1 > 10003 Then
            SetPrefs()
            Exit Sub
        End If
        mblnAddition = DataBln(vsrd.ReadLine())
        mblnSubtraction = DataBln(vsrd.ReadLine())
        mblnMultiplication = DataBln(vsrd.ReadLine())
        mblnDivision = DataBln(vsrd.ReadLine())
        mblnNegativeNumbers = DataBln(vsrd.ReadLine())
        mblnComma = DataBln(vsrd.ReadLine())
        mblnOneAttempt = DataBln(vsrd.ReadLine())
        mDifficulty.Load(vsrd, intVersion2)
        If intVersion2 < 10003 Then
            mblnImages = True
            mblnBackground = True
            mcolBackground = mcolBACKGROUND_PREF
        Else
            mblnImages = DataBln(vsrd.ReadLine())
            mblnBackground = DataBln(vsrd.ReadLine())
            mcolBackground = DataCol(vsrd.ReadLine())
        End If
        EnsureIntegrity()
    End Sub
    Friend Sub SetPrefs()
        mblnAddition = True
        mblnSubtraction = True
        mblnMultiplication = True
        mblnDivision = True
        mblnNegativeNumbers = True
        mblnComma = True
        mblnOneAttempt = False
        mDifficulty.SetPrefs()
        mblnImages = True
        mblnBackground = True
        mcolBackground = mcolBACKGROUND_PREF
        EnsureIntegrity()
    End Sub
    ''' <summary>
    ''' Stops at the first difference among the operations, the one-attempt flag and the difficulty.
    ''' The images flag, the background flag and the colour are never compared, so two settings that
    ''' differ only in display count as similar.
    ''' </summary>
    Friend Function IsSimilarTo(ByVal vComp As clsSettings) As Boolean
        IsSimilarTo = False
        If mblnAddition <> vComp.mblnAddition Then Exit Function
        If mblnSubtraction <> vComp.mblnSubtraction Then Exit Function
        If mblnMultiplication <> vComp.mblnMultiplication Then Exit Function
        If mblnDivision <> vComp.mblnDivision Then Exit Function
        If mblnNegativeNumbers <> vComp.mblnNegativeNumbers Then Exit Function
        If mblnComma <> vComp.mblnComma Then Exit Function
        If mblnOneAttempt <> vComp.mblnOneAttempt Then Exit Function
        IsSimilarTo = mDifficulty.IsSimilarTo(vComp.mDifficulty)
    End Function
    Friend Sub SetDifficulty(ByVal vintDifficulty As Integer)
        mDifficulty.SetPrefs(vintDifficulty)
    End Sub
    ''' <summary>
    ''' Builds a one-line summary: the difficulty text, then the operation symbols in the fixed
    ''' order +, -, middle dot, colon, then the suffixes. For example, addition and division with
    ''' the comma flag set give "...; Rechenarten: +: Komma".
    ''' </summary>
    Friend Function ToText() As String
        Dim sb As StringBuilder = New StringBuilder()
        sb.Append(mDifficulty.ToText())
        sb.Append("; Rechenarten: ")
        If mblnAddition Then sb.Append("+")
        If mblnSubtraction Then sb.Append("-")
        If mblnMultiplication Then sb.Append(Chr(183)) '  "·"
        If mblnDivision Then sb.Append(":")
        If mblnNegativeNumbers Then sb.Append(" neg.")
        If mblnComma Then sb.Append(" Komma")
        ToText = sb.ToString
    End Function
    ''' <summary>
    ''' If all four operations are off, addition is forced on and a message is shown; the difficulty
    ''' settings are then checked by mDifficulty. Because GetFromFrm, Load and SetPrefs all end
    ''' here, every object they produce has at least one operation enabled.
    ''' </summary>
    Friend Sub EnsureIntegrity()
        If mblnAddition = False And _
            mblnSubtraction = False And _
            mblnMultiplication = False And _
            mblnDivision = False Then
            mblnAddition = True
            MsgBox("Es muss mindestens eine Rechenart aktiviert sein!")
        End If
        mDifficulty.EnsureIntegrity()
    End Sub
End Class
