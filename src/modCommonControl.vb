' Helpers for Windows Forms controls that read and set check boxes, radio buttons, lists, combo
' boxes, scroll bars and tab pages, with index arguments limited to each control's range. Control
' bounds travel as a "left,top,width,height" text: BordersToString writes it, GetBorder reads it
' back, and SetPosition uses it to fit a control to a picture's aspect ratio. Other helpers fill
' text placeholders, parse "_n" suffixes in names, scale pixels for screen DPI, and wait while
' still processing window messages.
Imports System.Windows.Forms
Imports System.Drawing

Module modCommonControl

    Friend Function BlnOfChk(chk As CheckBox) As Boolean
        ' Any state other than Unchecked counts as True, so an Indeterminate box also reads as
        ' checked.
        BlnOfChk = (chk.CheckState <> CheckState.Unchecked)
    End Function

    Friend Function BlnOfOpt(opt As RadioButton) As Boolean
        BlnOfOpt = opt.Checked
    End Function

    Friend Sub CboFill(cbo As ComboBox, vstrTextSum As String, vintListInd As Integer)
        Dim strText As String
        ' Adding a trailing "#" ends the last item with a separator; empty pieces are skipped, so
        ' "a##b" adds just "a" and "b".
        If Not StrEndsWith(vstrTextSum, "#") Then vstrTextSum &= "#"
        cbo.Items.Clear()
        Do
            strText = NextStr(vstrTextSum, "#")
            If strText <> vbNullString Then
                cbo.Items.Add(strText)
            End If
        Loop Until vstrTextSum = vbNullString
        ' An index below -1 skips the selection step entirely.
        If vintListInd >= -1 Then SetCbo(cbo, vintListInd)
    End Sub

    Friend Function CmOfCin(vsngCin As Single) As Single
        ' Multiplies by 0.0254 and is the inverse of CinOfCm, so 100 becomes 2.54 and back again.
        CmOfCin = vsngCin * 0.0254
    End Function

    Friend Function CinOfCm(vsngCm As Single) As Single
        CinOfCm = vsngCm / 0.0254
    End Function

    Friend Sub GetBorder(vstrTagStr As String, ByRef rintBL_Px As Integer, ByRef rintBT_Px As Integer, ByRef rintBW_Px As Integer, ByRef rintBH_Px As Integer)
        Dim intPos As Integer
        ' Appending "," lets InStr find an end even for the last field; a missing field passes
        ' empty text to DataInt with 0 as its second argument. For example, "10,20,300,40" yields
        ' 10, 20, 300 and 40.
        intPos = InStr(vstrTagStr & ",", ","): rintBL_Px = DataInt(Left$(vstrTagStr, intPos - 1), 0): vstrTagStr = Mid$(vstrTagStr, intPos + 1)
        intPos = InStr(vstrTagStr & ",", ","): rintBT_Px = DataInt(Left$(vstrTagStr, intPos - 1), 0): vstrTagStr = Mid$(vstrTagStr, intPos + 1)
        intPos = InStr(vstrTagStr & ",", ","): rintBW_Px = DataInt(Left$(vstrTagStr, intPos - 1), 0): vstrTagStr = Mid$(vstrTagStr, intPos + 1)
        intPos = InStr(vstrTagStr & ",", ","): rintBH_Px = DataInt(Left$(vstrTagStr, intPos - 1), 0)
    End Sub

    Friend Function BordersToString(ctl As Control) As String
        ' Writes fields in the same order GetBorder reads them, so the result can be stored and
        ' later passed to SetPosition.
        BordersToString = DataStr(ctl.Left) & "," & DataStr(ctl.Top) & "," & DataStr(ctl.Width) & "," & DataStr(ctl.Height)
    End Function

    Friend Function IsClickable(cmd As Button) As Boolean
        IsClickable = cmd.Visible And cmd.Enabled
    End Function

    Friend Sub MousePointerDefault()
        Cursor.Current = Cursors.Default
    End Sub

    Friend Sub MousePointerHourglass()
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Friend Sub PanelPosCenter(frm As Form, pan As Panel)
        ' Integer division centres the panel; with a client area of 800x600 and a 200x100 panel it
        ' goes to 300,250. BoundsSpecified.Location means the zero width and height are ignored.
        pan.SetBounds((frm.ClientRectangle.Width - pan.Width) \ 2, (frm.ClientRectangle.Height - pan.Height) \ 2, 0, 0, BoundsSpecified.Location)
    End Sub

    Friend Function Pix(vintNPixels As Integer) As Integer
        ' Returns its argument unchanged, with no DPI scaling.
        Pix = vintNPixels
    End Function

    Friend Function DpiPixX(g As Graphics, vintPixIn96Dpi As Integer) As Integer
        If g.DpiX = 96 Then
            DpiPixX = vintPixIn96Dpi
        Else
            ' Scales a size designed at 96 dpi; for example, 20 pixels at 144 dpi becomes 30.
            DpiPixX = CInt(vintPixIn96Dpi * g.DpiX / 96)
        End If
    End Function

    Friend Sub SecureSetFocus(vctrControl As Control)
        ' Focus is requested only when the control is both visible and enabled.
        If vctrControl.Visible And vctrControl.Enabled Then vctrControl.Focus()
    End Sub

    Friend Sub SecureUnload(frm As Form)
        frm.Close()
    End Sub

    Friend Sub SetCbo(cbo As ComboBox, vintInd As Integer)
        cbo.SelectedIndex = MinMaxInt(vintInd, -1, cbo.Items.Count - 1)
    End Sub

    Friend Sub SetChk(chk As CheckBox, vblnBool As Boolean)
        If vblnBool Then
            chk.CheckState = CheckState.Checked
        Else
            chk.CheckState = CheckState.Unchecked
        End If
    End Sub

    Friend Sub SetHsb(hsb As HScrollBar, vintValue As Integer)
        ' The upper bound is Maximum - LargeChange + 1, the highest value a user can reach by
        ' scrolling.
        hsb.Value = MinMaxInt(vintValue, hsb.Minimum, hsb.Maximum - hsb.LargeChange + 1)
    End Sub

    Friend Sub SetVsb(vsb As VScrollBar, vintValue As Integer)
        vsb.Value = MinMaxInt(vintValue, vsb.Minimum, vsb.Maximum - vsb.LargeChange + 1)
    End Sub

    Friend Sub SetLst(lst As ListBox, vintInd As Integer)
        lst.SelectedIndex = MinMaxInt(vintInd, -1, lst.Items.Count - 1)
    End Sub

    Friend Sub SetLvw(lvw As ListView, vintInd As Integer)
        Dim blnNew As Boolean
        Dim intIndex As Integer
        Dim intNewInd As Integer
        intNewInd = MinMaxInt(vintInd, -1, lvw.Items.Count - 1)
        For intIndex = 0 To lvw.Items.Count - 1
            blnNew = (intIndex = intNewInd)
            ' Writes only the items whose state differs, leaving at most one item selected, or
            ' none for -1.
            If lvw.Items(intIndex).Selected <> blnNew Then lvw.Items(intIndex).Selected = blnNew
        Next
    End Sub

    Friend Sub SetOpt(opt As RadioButton, vblnBool As Boolean)
        opt.Checked = vblnBool
    End Sub

    Friend Sub SetPosition(vctrControl As Control, vstrControlBorders As String, vintWide As Integer, vintHigh As Integer)
        Dim intLeft_Px As Integer
        Dim intTop_Px As Integer
        Dim intWide_Px As Integer
        Dim intHigh_Px As Integer
        Dim intHigh_Px_New As Integer
        Dim intWide_Px_New As Integer
        Dim sngMapRatio As Single
        Dim sngPictRatio As Single
        GetBorder(vstrControlBorders, intLeft_Px, intTop_Px, intWide_Px, intHigh_Px)
        ' A zero picture size uses the stored bounds as they are, and so do equal ratios.
        If vintWide = 0 Or vintHigh = 0 Then
            vctrControl.SetBounds(intLeft_Px, intTop_Px, intWide_Px, intHigh_Px)
        Else
            sngMapRatio = intHigh_Px / intWide_Px
            sngPictRatio = vintHigh / vintWide
            If sngMapRatio > sngPictRatio Then
                intHigh_Px_New = CInt(intWide_Px * vintHigh / vintWide)
                ' When the stored box is taller than the picture, the width is kept and the height
                ' shrinks, centred vertically.
                vctrControl.SetBounds(intLeft_Px, intTop_Px + (intHigh_Px - intHigh_Px_New) \ 2, intWide_Px, intHigh_Px_New)
            End If
            If sngPictRatio >= sngMapRatio Then
                ' For a 200x100 box at 0,0 and a 100x100 picture, the width becomes 100 and the
                ' left edge moves to 50.
                intWide_Px_New = CInt(intHigh_Px * vintWide / vintHigh)
                vctrControl.SetBounds(intLeft_Px + (intWide_Px - intWide_Px_New) \ 2, intTop_Px, intWide_Px_New, intHigh_Px)
            End If
        End If
    End Sub

    Friend Sub SetTab(tabb As TabControl, vintNewTab As Integer)
        ' An index outside the tab range leaves the current tab unchanged.
        If vintNewTab >= 0 And vintNewTab < tabb.TabPages.Count Then
            tabb.SelectedIndex = vintNewTab
        End If
    End Sub

    Friend Sub SetTab(tabb As TabControl, tpg As TabPage)
        ' A page that does not belong to this control is ignored.
        If tabb.TabPages.Contains(tpg) Then
            tabb.SelectedTab = tpg
        End If
    End Sub

    Friend Function ShiftPressed() As Boolean
        ShiftPressed = ((Control.ModifierKeys And Keys.Shift) = Keys.Shift)
    End Function

    Friend Function Tx(vstrText As String, ParamArray vstrTextBit() As String) As String
        Dim intBit As Integer
        Tx = vstrText
        ' An empty ParamArray gives UBound -1, so the text is returned as it is.
        If UBound(vstrTextBit) >= 0 Then
            For intBit = 0 To UBound(vstrTextBit)
                ' Placeholder ~n takes argument n; for example, Tx("~1 of ~2", "3", "5") gives "3
                ' of 5".
                Tx = SReplace(Tx, "~" & DataStr(intBit + 1), vstrTextBit(intBit))
            Next
        End If
    End Function

    ''' <summary>
    ''' The optional EventArgs lets this be attached as an Enter handler or called directly; a
    ''' sender that is not a TextBox is ignored.
    ''' </summary>
    Friend Sub TxtEnter(sender As Object, Optional e As EventArgs = Nothing)
        Dim txt As TextBox
        Try
            txt = CType(sender, TextBox)
        Catch ex As Exception
            Exit Sub
        End Try
        Try
            txt.SelectionStart = 0
            txt.SelectionLength = txt.Text.Length
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Friend Sub WaitFor(vdblSeconds As Double)
        Dim dteTDiff As DateTime
        dteTDiff = Now.AddSeconds(vdblSeconds)
        Do
            ' DoEvents keeps the form responding, so event handlers can run again while this loop
            ' waits.
            Application.DoEvents()
        Loop While Now < dteTDiff
    End Sub

    Friend Sub CmdEnabledAndImage(cmd As Button, vblnEnabled As Boolean, vstrImageKeyOn As String, vstrImageKeyOff As String)
        cmd.Enabled = vblnEnabled
        cmd.ImageKey = IIfStr(vblnEnabled, vstrImageKeyOn, vstrImageKeyOff)
    End Sub

    Friend Sub ScrollBarLarge(xsb As ScrollBar, vintLargeChange As Integer)
        Dim intNewMaximum As Integer
        ' Keeps the current highest reachable value but caps it so that adding the new LargeChange
        ' cannot overflow Int32.
        intNewMaximum = MinInt(xsb.Maximum - xsb.LargeChange + 1, Int32.MaxValue - vintLargeChange - 1)
        xsb.Minimum = xsb.Minimum ' so important
        xsb.Maximum = intNewMaximum + vintLargeChange - 1
        xsb.LargeChange = vintLargeChange
    End Sub

    Friend Sub ScrollBarMinMaxLarge(xsb As ScrollBar, vintMinimum As Integer, vintMaximum As Integer, vintLargeChange As Integer)
        vintMaximum = MinInt(vintMaximum, Int32.MaxValue - vintLargeChange - 1) ' underflow impossible
        ' A requested maximum below the minimum is raised to the minimum.
        vintMaximum = MaxInt(vintMaximum, vintMinimum)
        xsb.Minimum = vintMinimum
        ' With minimum 0, maximum 10 and large change 5, Maximum becomes 14, so the highest
        ' reachable value is 14 - 5 + 1 = 10.
        xsb.Maximum = vintMaximum + vintLargeChange - 1
        xsb.LargeChange = vintLargeChange
    End Sub

    Friend Sub DoNothingWith(frm As Form) ' to get rid of warning 42356
    End Sub

    Friend Function LstCheckedCount(lst As CheckedListBox) As Integer
        LstCheckedCount = 0
        If lst.Items.Count > 0 Then
            For intIndex As Integer = 0 To lst.Items.Count - 1
                If lst.GetItemChecked(intIndex) Then
                    LstCheckedCount += 1
                End If
            Next
        End If
    End Function

    Friend Sub LstCheck(lst As CheckedListBox, vblnChecked As Boolean)
        If lst.Items.Count > 0 Then
            ' Layout is suspended while each item is checked and resumed once after the loop.
            lst.SuspendLayout()
            For intIndex As Integer = 0 To lst.Items.Count - 1
                lst.SetItemChecked(intIndex, vblnChecked)
            Next
            lst.ResumeLayout()
        End If
    End Sub

    Friend Function IndexOfName(vstrName As String) As Int16
        Dim intPos As Integer
        ' Uses the last underscore, so "a_b_2" yields index 2, while a name with no underscore
        ' yields -1.
        intPos = InStrRev(vstrName, "_")
        If intPos = 0 Then
            IndexOfName = -1
        Else
            IndexOfName = DataSho(Mid$(vstrName, intPos + 1), 0)
        End If
    End Function

    Friend Function NameWithoutIndex(vstrName As String) As String
        Dim intPos As Integer
        intPos = InStrRev(vstrName, "_")
        If intPos = 0 Then
            NameWithoutIndex = vstrName
        Else
            ' Cuts at the last underscore, so "txt_3" becomes "txt"; a name with no underscore is
            ' returned whole.
            NameWithoutIndex = Left$(vstrName, intPos - 1)
        End If
    End Function

    Friend Function UserIsClosing(frm As Form, e As FormClosingEventArgs) As Boolean
        ' True only when the user closed the form, not when the application or Windows closed it.
        UserIsClosing = (e.CloseReason = CloseReason.UserClosing)
    End Function

    Friend Sub SetFrmTitle(frm As Form, vstrTitle As String)
        frm.Text = vstrTitle
    End Sub

    Friend Function LayoutAffectsControl(e As LayoutEventArgs, ctl As Control) As Boolean
        ' A missing control on either side counts as affected, as does the control itself.
        LayoutAffectsControl = (e.AffectedControl Is Nothing Or ctl Is Nothing) Or _
                               e.AffectedControl Is ctl
    End Function

End Module
