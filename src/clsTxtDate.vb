' Binds a control whose text holds a date to a date range, step sizes and a fallback date, and can
' hook its Enter, KeyDown and Validating events. Reads go through the private Value property,
' which parses the text with the fallback and passes it through MinMaxDtm against the range.
' Writes go through Value's setter, which formats the date back into the text. KeyDown and
' Validating read, adjust and rewrite that text, so the control's text is the only store of the
' current date.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Math
Imports System.ComponentModel


Friend Class clsTxtDate


    ''' <summary>
    ''' Wrapped control; its Text is what Value reads and rewrites.
    ''' </summary>
    Friend mctr As Control

    ''' <summary>
    ''' Range handed to MinMaxDtm; Ctrl+Home and Ctrl+End jump straight to these.
    ''' </summary>
    Friend mdtmMinValue, mdtmMaxValue As Date
    ''' <summary>
    ''' Small step counts days for Up/Down, large step counts months for PageUp/PageDown.
    ''' </summary>
    Friend mintSmallStep, mintLargeStep As Integer
    ''' <summary>
    ''' Fallback used when the text can't be read; the constructor shows it without range limiting.
    ''' </summary>
    Friend mdtmErrorValue As Date
    ''' <summary>
    ''' When True, the setter formats without time and ToDbl drops the time part.
    ''' </summary>
    Friend mblnDateWithoutTime As Boolean

    Friend mstrPrefix, mstrSuffix As String


    Private Sub New()
    End Sub

    Friend Sub New(ByVal vctr As Control, _
                   ByVal vblnHandleEnter As Boolean, _
                   ByVal vblnHandleKeyDown As Boolean, _
                   ByVal vblnHandleValidating As Boolean, _
                   ByVal vdtmMinValue As Date, _
                   ByVal vdtmMaxValue As Date, _
                   ByVal vintSmallStep As Integer, _
                   ByVal vintLargeStep As Integer, _
                   ByVal vdtmErrorValue As Date, _
                   ByVal vblnDateWithoutTime As Boolean, _
                   Optional ByVal vstrPrefix As String = "", _
                   Optional ByVal vstrSuffix As String = "")

        mctr = vctr
        mdtmMinValue = vdtmMinValue
        mdtmMaxValue = vdtmMaxValue
        mintSmallStep = vintSmallStep
        mintLargeStep = vintLargeStep
        mdtmErrorValue = vdtmErrorValue
        mblnDateWithoutTime = vblnDateWithoutTime
        mstrPrefix = vstrPrefix
        mstrSuffix = vstrSuffix

        ' Each handler is hooked only on request, so a caller can handle an event itself and call
        ' these methods directly.
        If vblnHandleEnter Then AddHandler mctr.Enter, AddressOf Enter
        If vblnHandleKeyDown Then AddHandler mctr.KeyDown, AddressOf KeyDown
        If vblnHandleValidating Then AddHandler mctr.Validating, AddressOf Validating

        ' False skips MinMaxDtm, so a fallback outside the range is shown as is.
        Me.FromDate(mdtmErrorValue, False)

    End Sub


    ''' <summary>
    ''' Selects all text on entry so typing replaces it; length Integer.MaxValue reaches the end of
    ''' any text, and errors are swallowed.
    ''' </summary>
    Friend Sub Enter(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If TypeOf mctr Is TextBox Then
                Dim tb As TextBox
                tb = CType(sender, TextBox)
                tb.Select(0, Integer.MaxValue)  'all text
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Steps from the current date with its time dropped. Example: with large step 1, January 31
    ''' plus PageUp gives the last day of February, because AddMonths keeps the day inside the
    ''' target month.
    ''' </summary>
    Friend Sub KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

        Try

            Dim dtmActualValue As Date
            Dim dtmNewValue As Date

            dtmActualValue = CultDtm(mctr.Text).Date
            dtmNewValue = dtmActualValue

            ' KeyData divided by 65536 leaves the modifier bits: 0 means no Shift, Ctrl or Alt, 2
            ' means Ctrl alone, so Shift+Up does nothing here.
            Select Case e.KeyData \ 65536 'Key
                Case 0
                    Select Case e.KeyCode
                        Case Keys.PageUp : dtmNewValue = dtmActualValue.AddMonths(mintLargeStep)
                        Case Keys.PageDown : dtmNewValue = dtmActualValue.AddMonths(-mintLargeStep)
                        Case Keys.Up : dtmNewValue = dtmActualValue.AddDays(mintSmallStep)
                        Case Keys.Down : dtmNewValue = dtmActualValue.AddDays(-mintSmallStep)
                    End Select
                Case 2
                    Select Case e.KeyCode
                        Case Keys.End : dtmNewValue = mdtmMaxValue
                        Case Keys.Home : dtmNewValue = mdtmMinValue
                    End Select
            End Select

            ' Compared before FromDate applies the range, so Up at the maximum still rewrites the
            ' text and consumes the key.
            If dtmNewValue <> dtmActualValue Then
                Me.FromDate(dtmNewValue)
                Enter(mctr, New EventArgs())
                e.Handled = True
            End If

        Catch ex As Exception
            ' Parsing failed or AddMonths/AddDays left Date's range: only navigation keys reset
            ' the text to the fallback and are consumed; other keys reach the control untouched.
            Select Case e.KeyCode
                Case Keys.PageUp, Keys.PageDown, Keys.End, Keys.Home, Keys.Up, Keys.Down
                    mctr.Text = Trim(CultStr(mdtmErrorValue, False, False))
                    Enter(mctr, New EventArgs())
                    e.Handled = True
            End Select
        End Try

    End Sub


    ''' <summary>
    ''' Rewrites the text on leaving: a readable date loses its time and goes through FromDate,
    ''' anything else becomes the fallback. e.Cancel is never set.
    ''' </summary>
    Friend Sub Validating(ByVal sender As Object, ByVal e As CancelEventArgs)
        Try
            If IsDate(mctr.Text) Then
                FromDate(CultDtm(mctr.Text).Date)
            Else
                FromDate(mdtmErrorValue.Date)
            End If
        Catch ex As Exception
            FromDate(mdtmErrorValue.Date)
        End Try
    End Sub


    Friend Sub FromDate(ByVal vdtmValue As Date, Optional ByVal vblnEnsureMinMax As Boolean = True)
        If vblnEnsureMinMax Then vdtmValue = MinMaxDtm(vdtmValue, mdtmMinValue, mdtmMaxValue)
        Me.Value = vdtmValue
    End Sub


    ''' <summary>
    ''' Applies the range in the integer form from IntOfDtm, then converts back with DtmOfInt.
    ''' </summary>
    Friend Sub FromInt(ByVal vintValue As Integer, Optional ByVal vblnEnsureMinMax As Boolean = True)
        If vblnEnsureMinMax Then
            vintValue = MinMaxInt(vintValue, IntOfDtm(mdtmMinValue), IntOfDtm(mdtmMaxValue))
        End If
        Me.Value = DtmOfInt(vintValue)
    End Sub


    Friend Function ToInt() As Integer
        Try
            Return IntOfDtm(Me.Value)
        Catch ex As Exception
            Return IntOfDtm(mdtmErrorValue)
        End Try
    End Function


    ''' <summary>
    ''' If reading throws, the fallback is returned in the same form, with time dropped under the
    ''' same flag.
    ''' </summary>
    Friend Function ToDbl() As Double
        Try
            If mblnDateWithoutTime Then
                Return DblOfDtm(Me.Value.Date)
            Else
                Return DblOfDtm(Me.Value)
            End If
        Catch ex As Exception
            If mblnDateWithoutTime Then
                Return DblOfDtm(mdtmErrorValue.Date)
            Else
                Return DblOfDtm(mdtmErrorValue)
            End If
        End Try
    End Function


    Friend Function ToDate() As Date
        Try
            Return Me.Value
        Catch ex As Exception
            Return mdtmErrorValue
        End Try
    End Function


    ''' <summary>
    ''' Get passes mdtmErrorValue to CultDtm as its fallback; Set passes True as CultStr's third
    ''' argument unless mblnDateWithoutTime is set.
    ''' </summary>
    Private Property Value() As Date

        Get
            Return MinMaxDtm(CultDtm(mctr.Text, mdtmErrorValue), mdtmMinValue, mdtmMaxValue)
        End Get

        Set(ByVal vdtmValue As Date)
            mctr.Text = Trim(CultStr(vdtmValue, False, Not mblnDateWithoutTime))
        End Set

    End Property


End Class
