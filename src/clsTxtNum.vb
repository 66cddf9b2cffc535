' Binds a TextBox, NumericUpDown or DomainUpDown to a Single range, step sizes, a fallback value
' and an optional prefix, suffix and number format. Every read goes through the private Value
' property, which takes a NumericUpDown's own Value or parses the text once prefix and suffix are
' stripped, then passes it through MinMaxSng; every write goes through its setter. The To
' conversions return the fallback when reading throws. KeyDown and Validating work only through
' ToSng and FromSng, so the control itself is the only store of the current number.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Math
Imports System.ComponentModel


Friend Class clsTxtNum


    Friend mctr As Control

    ''' <summary>
    ''' Range for MinMaxSng; Ctrl+Home/End jump to it, and FromSho/FromInt round it to Short or
    ''' Integer first.
    ''' </summary>
    Friend msngMinValue, msngMaxValue As Single
    ''' <summary>
    ''' Added or subtracted for Up/Down (small) and PageUp/PageDown (large).
    ''' </summary>
    Friend msngSmallStep, msngLargeStep As Single
    ''' <summary>
    ''' Fallback when the control can't be read; also the starting and default value.
    ''' </summary>
    Friend msngErrorValue As Single

    ''' <summary>
    ''' Put around the text on every text write and stripped, trimmed, before parsing; NumericUpDown
    ''' ignores them.
    ''' </summary>
    Friend mstrPrefix, mstrSuffix As String

    ''' <summary>
    ''' When True the setter passes digit count and grouping to CultStr; otherwise those two are
    ''' ignored.
    ''' </summary>
    Friend mblnFormatNumber As Boolean
    Friend mintNumDigitsAfterDecimal As Integer
    Friend mblnGroupDigits As Boolean


    Private Sub New()
    End Sub

    Friend Sub New(ByVal vctr As Control, _
                   ByVal vblnHandleEnter As Boolean, _
                   ByVal vblnHandleKeyDown As Boolean, _
                   ByVal vblnHandleValidating As Boolean, _
                   ByVal vsngMinValue As Single, _
                   ByVal vsngMaxValue As Single, _
                   ByVal vsngSmallStep As Single, _
                   ByVal vsngLargeStep As Single, _
                   ByVal vsngErrorValue As Single, _
                   Optional ByVal vstrPrefix As String = "", _
                   Optional ByVal vstrSuffix As String = "", _
                   Optional ByVal vblnFormatNumber As Boolean = False, _
                   Optional ByVal vintNumDigitsAfterDecimal As Integer = -1, _
                   Optional ByVal vblnGroupDigits As Boolean = False)

        mctr = vctr
        msngMinValue = vsngMinValue
        msngMaxValue = vsngMaxValue
        msngSmallStep = vsngSmallStep
        msngLargeStep = vsngLargeStep
        msngErrorValue = vsngErrorValue
        mstrPrefix = vstrPrefix
        mstrSuffix = vstrSuffix
        mblnFormatNumber = vblnFormatNumber
        mintNumDigitsAfterDecimal = vintNumDigitsAfterDecimal
        mblnGroupDigits = vblnGroupDigits

        If vblnHandleEnter Then AddHandler mctr.Enter, AddressOf Enter
        If vblnHandleKeyDown Then AddHandler mctr.KeyDown, AddressOf KeyDown
        If vblnHandleValidating Then AddHandler mctr.Validating, AddressOf Validating

        ' FromSng's default True runs the fallback through MinMaxSng before it is shown.
        Me.FromSng(Me.msngErrorValue)

    End Sub


    ''' <summary>
    ''' Selects all text on entry for the three handled control types; other controls are left alone
    ''' and errors are swallowed.
    ''' </summary>
    Friend Sub Enter(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If TypeOf mctr Is TextBox Then
                Dim tb As TextBox
                tb = CType(sender, TextBox)
                tb.Select(0, Integer.MaxValue)  'all text
            ElseIf TypeOf mctr Is NumericUpDown Then
                Dim ud As NumericUpDown
                ud = CType(sender, NumericUpDown)
                ud.Select(0, Integer.MaxValue)  'all text
            ElseIf TypeOf mctr Is DomainUpDown Then
                Dim du As DomainUpDown
                du = CType(sender, DomainUpDown)
                du.Select(0, Integer.MaxValue)  'all text
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Reports whether KeyDown changed the visible text; a key that steps past a bound and gets
    ''' limited back to the same text returns False.
    ''' </summary>
    Friend Function KeyDownChange(ByVal sender As Object, ByVal e As KeyEventArgs) As Boolean
        Dim strText As String
        strText = mctr.Text
        Me.KeyDown(sender, e)
        Return mctr.Text <> strText
    End Function


    ''' <summary>
    ''' No Try is needed for reading: ToSng already returns the fallback on unreadable text, so
    ''' stepping then starts from it. An exception from FromSng still leaves this handler.
    ''' </summary>
    Friend Sub KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

        Dim sngActualValue As Single
        Dim sngNewValue As Single

        sngActualValue = Me.ToSng
        sngNewValue = sngActualValue

        ' Dividing KeyData by 65536 isolates the modifier bits: Ctrl+End is 131072+35, giving 2;
        ' no modifier gives 0.
        Select Case e.KeyData \ 65536 'Key
            Case 0
                Select Case e.KeyCode
                    Case Keys.PageUp : sngNewValue = sngActualValue + msngLargeStep
                    Case Keys.PageDown : sngNewValue = sngActualValue - msngLargeStep
                    Case Keys.Up : sngNewValue = sngActualValue + msngSmallStep
                    Case Keys.Down : sngNewValue = sngActualValue - msngSmallStep
                End Select
            Case 2
                Select Case e.KeyCode
                    Case Keys.End : sngNewValue = msngMaxValue
                    Case Keys.Home : sngNewValue = msngMinValue
                End Select
        End Select

        ' Compared before the range is applied, so Up at the maximum still rewrites and consumes
        ' the key; a zero step leaves the key to the control.
        If sngNewValue <> sngActualValue Then
            Me.FromSng(sngNewValue)
            Enter(mctr, New EventArgs())
            e.Handled = True
        End If

    End Sub


    ''' <summary>
    ''' Normalises on leaving: readable text is rewritten with prefix, format and suffix; unreadable
    ''' text becomes the fallback, because ToSng returns it. e.Cancel is never set.
    ''' </summary>
    Friend Sub Validating(ByVal sender As Object, ByVal e As CancelEventArgs)
        Try
            FromSng(ToSng)
        Catch ex As Exception
            FromSng(msngErrorValue)
        End Try
    End Sub


    ''' <summary>
    ''' CShort rounds the Single bounds half to even and throws OverflowException beyond Short: min
    ''' 2.5 becomes 2, max 3.5 becomes 4.
    ''' </summary>
    Friend Sub FromSho(ByVal vshoValue As Short, Optional ByVal vblnEnsureMinMax As Boolean = True)
        If vblnEnsureMinMax Then vshoValue = MinMaxSho(vshoValue, CShort(msngMinValue), CShort(msngMaxValue))
        Me.Value = vshoValue
    End Sub


    Friend Sub FromInt(ByVal vintValue As Integer, Optional ByVal vblnEnsureMinMax As Boolean = True)
        If vblnEnsureMinMax Then vintValue = MinMaxInt(vintValue, CInt(msngMinValue), CInt(msngMaxValue))
        Me.Value = vintValue
    End Sub


    Friend Sub FromSng(ByVal vsngValue As Single, Optional ByVal vblnEnsureMinMax As Boolean = True)
        If vblnEnsureMinMax Then
            vsngValue = MinMaxSng(vsngValue, msngMinValue, msngMaxValue)
        End If
        Me.Value = vsngValue
    End Sub


    ''' <summary>
    ''' The range is applied in Double, then CSng narrows, so 0.1234567891 is kept as about
    ''' 0.1234568.
    ''' </summary>
    Friend Sub FromDbl(ByVal vdblValue As Double, Optional ByVal vblnEnsureMinMax As Boolean = True)
        If vblnEnsureMinMax Then vdblValue = MinMaxDbl(vdblValue, msngMinValue, msngMaxValue)
        Me.Value = CSng(vdblValue)
    End Sub


    ''' <summary>
    ''' Get throws when CSng can't convert the stripped text; the To functions turn that into the
    ''' fallback.
    ''' </summary>
    Private Property Value() As Single
        Get
            If TypeOf mctr Is NumericUpDown Then
                With CType(mctr, NumericUpDown)
                    Return MinMaxSng(CSng(.Value), msngMinValue, msngMaxValue)
                End With
            Else
                Return MinMaxSng(CSng(Me.TextWithoutPrefixAndSuffix), msngMinValue, msngMaxValue)
            End If

        End Get
        Set(value As Single)
            If TypeOf mctr Is NumericUpDown Then
                With CType(mctr, NumericUpDown)
                    ' NumericUpDown throws ArgumentOutOfRangeException outside its own Minimum and
                    ' Maximum, whatever msngMinValue and msngMaxValue allow.
                    .Value = CDec(value)
                End With
            ElseIf mblnFormatNumber Then
                mctr.Text = mstrPrefix & CultStr(value, mintNumDigitsAfterDecimal, mblnGroupDigits) & mstrSuffix
            Else
                mctr.Text = mstrPrefix & CultStr(value) & mstrSuffix
            End If
        End Set
    End Property


    ''' <summary>
    ''' Example: prefix "Nr. ", suffix " kg", text " Nr. 12 kg" becomes "Nr. 12 kg", then "12 kg"
    ''' once the prefix is removed, then "12 " once "kg" is cut off; no trim follows the suffix
    ''' step.
    ''' </summary>
    Private Function TextWithoutPrefixAndSuffix() As String
        Dim strValue, strStep As String
        strValue = Trim(mctr.Text)
        ' A prefix that is empty or only spaces is skipped; the suffix test below does the same.
        If Not String.IsNullOrEmpty(mstrPrefix) AndAlso Trim(mstrPrefix) <> "" Then
            strStep = Trim(mstrPrefix) 'Trim unterstützen das Zulassen überflüssiger Leerstellen
            If StrBeginsWith(strValue, strStep) Then
                strValue = Trim(VB.Mid(strValue, strStep.Length + 1)) 'Trim unterstützen das Zulassen überflüssiger Leerstellen
            End If
        End If
        If Not String.IsNullOrEmpty(mstrSuffix) AndAlso Trim(mstrSuffix) <> "" Then
            strStep = Trim(mstrSuffix) 'Trim unterstützen das Zulassen überflüssiger Leerstellen
            If StrEndsWith(strValue, strStep) Then
                strValue = Left(strValue, Len(strValue) - strStep.Length)
            End If
        End If
        Return strValue
    End Function


    ''' <summary>
    ''' CShort rounds half to even and throws on overflow, so a value of 40000 returns the fallback,
    ''' itself converted by CShort.
    ''' </summary>
    Friend Function ToSho() As Short
        Try
            Return CShort(Me.Value)
        Catch ex As Exception
            Return CShort(Me.msngErrorValue)
        End Try
    End Function


    Friend Function ToInt() As Integer
        Try
            Return CInt(Me.Value)
        Catch ex As Exception
            Return CInt(Me.msngErrorValue)
        End Try
    End Function


    Friend Function ToSng() As Single
        Try
            Return Me.Value
        Catch ex As Exception
            Return Me.msngErrorValue
        End Try
    End Function


    ''' <summary>
    ''' The Single is widened, so 0.1 comes back as 0.100000001490116.
    ''' </summary>
    Friend Function ToDbl() As Double
        Try
            Return Me.Value
        Catch ex As Exception
            Return Me.msngErrorValue
        End Try
    End Function


    Friend Sub SetDefault()
        FromSng(msngErrorValue)
    End Sub


    ''' <summary>
    ''' Compares the current value with the fallback; unreadable text also counts as default,
    ''' because ToSng then returns the fallback.
    ''' </summary>
    Friend Function IsDefault() As Boolean
        Return ToSng() = msngErrorValue
    End Function


End Class
