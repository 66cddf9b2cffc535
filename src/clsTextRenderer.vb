''' <summary>
''' Measures and draws single-line text with the WinForms TextRenderer, and reports sizes without
''' the blank padding that TextRenderer puts around a string. When either DPI factor differs from 1,
''' a second font scaled by the vertical factor is kept, and all measuring and drawing use it
''' instead of the normal one. Setting Font derives that padding and marks the stored size stale.
''' Setting Text measures with the active font and stores the reduced size, so Font must be set
''' before any text is measured or drawn and before Dispose. The Size, Width and Height overloads
''' either route new text or a new font through those setters or re-measure the stored text once
''' after a font change, and DrawText sizes its box from the latest measurement.
''' </summary>
Friend Class clsTextRenderer

    ''' <summary>
    ''' Scale factors of the target device relative to the screen. Only the Y factor scales the
    ''' large font's size; the X factor only enters the padding calculation in the Font setter.
    ''' </summary>
    Private msngDpiFacX As Single
    Private msngDpiFacY As Single
    Private mblnUseDpiFact As Boolean
    ''' <summary>
    ''' mfntNormal is built from the font last assigned. mfntLarge exists only when mblnUseDpiFact
    ''' is True, and every read of it is guarded by that flag.
    ''' </summary>
    Private mfntNormal As System.Drawing.Font
    Private mfntLarge As System.Drawing.Font
    Private mstrText As String
    ''' <summary>
    ''' Measured size of mstrText minus the padding; for empty text it is zero width and the active
    ''' font's line height.
    ''' </summary>
    Private msizReal As System.Drawing.Size
    ''' <summary>
    ''' True from a Font assignment until the next Text assignment, so that the parameterless Size,
    ''' Width and Height re-measure mstrText with the new font.
    ''' </summary>
    Private mblnFontChanged As Boolean
    ''' <summary>
    ''' Raw TextRenderer measurement of mstrText, with the padding included.
    ''' </summary>
    Private msizWithSpace As System.Drawing.Size
    ''' <summary>
    ''' Padding from the Font setter, split into left and right parts that always add up to
    ''' mintSpaceTotal.
    ''' </summary>
    Private mintSpaceLeft As Integer
    Private mintSpaceRight As Integer
    Private mintSpaceTotal As Integer

    ''' <summary>
    ''' Factors other than 1 mean a device whose pixels are finer than the screen's, such as a
    ''' printer, so the large font is used.
    ''' </summary>
    Friend Sub New(ByVal vsngDpiFacX As Single, ByVal vsngDpiFacY As Single)

        msngDpiFacX = vsngDpiFacX
        msngDpiFacY = vsngDpiFacY
        mblnUseDpiFact = (vsngDpiFacX <> 1 Or vsngDpiFacY <> 1)

    End Sub

    ''' <summary>
    ''' Font must have been assigned before this, because mfntNormal is disposed without a check;
    ''' mfntLarge is disposed only when the flag says it was built.
    ''' </summary>
    Friend Sub Dispose()

        mfntNormal.Dispose()
        If mblnUseDpiFact Then
            mfntLarge.Dispose()
        End If

    End Sub

    Friend ReadOnly Property DpiFacX As Single
        Get
            Return msngDpiFacX
        End Get
    End Property

    Friend ReadOnly Property DpiFacY As Single
        Get
            Return msngDpiFacY
        End Get
    End Property

    Friend Property Font As System.Drawing.Font
        Get
            Return mfntNormal
        End Get
        Set(value As System.Drawing.Font)
            ' The previously held fonts are disposed before new ones are built from value, and
            ' value must not be Nothing because its properties are read.
            If mfntNormal IsNot Nothing Then
                mfntNormal.Dispose()
            End If
            mfntNormal = NewSecureFont(value, value.Style)
            If mblnUseDpiFact Then
                If mfntLarge IsNot Nothing Then
                    mfntLarge.Dispose()
                End If
                ' The large font keeps the family, style, unit and character set, but its size is
                ' multiplied by the vertical factor; for example, 10 at factor 6 becomes 60.
                mfntLarge = NewSecureFont(value.Name, value.Size * msngDpiFacY, value.Style, value.Unit,
                                          value.GdiCharSet, value.GdiVerticalFont)
            End If
            ' Measuring one space and two spaces isolates the padding. With padding p and space
            ' width s, they give p+s and p+2s, and twice the first minus the second leaves p; for
            ' example, 10 and 13 give 7.
            If mblnUseDpiFact Then
                mintSpaceTotal = 2 * TextRenderer.MeasureText(" ", mfntLarge).Width -
                                      TextRenderer.MeasureText("  ", mfntLarge).Width
            Else
                mintSpaceTotal = 2 * TextRenderer.MeasureText(" ", mfntNormal).Width -
                                 TextRenderer.MeasureText("  ", mfntNormal).Width
            End If
            ' The padding is reduced by 1 times the X factor, so at factor 1 a value of 7 becomes
            ' 6 and splits 3 left and 3 right; an odd 5 splits 2 left and 3 right.
            mintSpaceTotal = MaxInt(CInt(mintSpaceTotal - 1! * msngDpiFacX), 0)
            mintSpaceLeft = mintSpaceTotal \ 2
            mintSpaceRight = mintSpaceTotal - mintSpaceLeft
            ' Only marks the stored size stale, so nothing is re-measured until a size is asked
            ' for.
            mblnFontChanged = True
        End Set
    End Property

    Friend Property Text As String
        Get
            Return mstrText
        End Get
        Set(value As String)
            mstrText = value
            ' The text is measured with whichever font is active, so Font must already be set.
            If mblnUseDpiFact Then
                msizWithSpace = TextRenderer.MeasureText(mstrText, mfntLarge)
            Else
                msizWithSpace = TextRenderer.MeasureText(mstrText, mfntNormal)
            End If
            ' Empty text measures as zero size, so it gets zero width and the font's line height;
            ' an empty line still takes vertical space.
            If String.IsNullOrEmpty(mstrText) Then
                msizReal.Width = 0
                msizReal.Height = FontHeight()
            Else
                ' A non-empty string loses the padding; for example, a raw width of 57 with
                ' padding 6 gives 51.
                msizReal.Width = MaxInt(msizWithSpace.Width - mintSpaceTotal, 0)
                msizReal.Height = msizWithSpace.Height
            End If
            ' The stored size now matches the current font, so the lazy re-measure in Size, Width
            ' and Height is skipped until the font changes again.
            mblnFontChanged = False
        End Set
    End Property

    ''' <summary>
    ''' Line height of the active font, which is the height used for empty text.
    ''' </summary>
    Friend Function FontHeight() As Integer

        If mblnUseDpiFact Then
            Return mfntLarge.Height
        Else
            Return mfntNormal.Height
        End If

    End Function

    ''' <summary>
    ''' Re-measures the stored text only if Font changed since the last measurement; otherwise the
    ''' cached size is returned as is.
    ''' </summary>
    Friend Function Size() As System.Drawing.Size
        If mblnFontChanged Then
            Text = mstrText
        End If

        Return msizReal
    End Function

    ''' <summary>
    ''' Measures vstrText with the current font and keeps it as the stored text for later
    ''' parameterless calls and for DrawText.
    ''' </summary>
    Friend Function Size(vstrText As String) As System.Drawing.Size
        Text = vstrText

        Return msizReal
    End Function

    ''' <summary>
    ''' Font is set before Text so that the measurement uses the new font and clears the stale flag
    ''' that the font change set.
    ''' </summary>
    Friend Function Size(vstrText As String, vfntText As System.Drawing.Font) As System.Drawing.Size
        Font = vfntText
        Text = vstrText

        Return msizReal
    End Function

    ''' <summary>
    ''' Uses the same lazy re-measure as Size() and returns only the width.
    ''' </summary>
    Friend Function Width() As Integer
        If mblnFontChanged Then
            Text = mstrText
        End If

        Return msizReal.Width
    End Function

    Friend Function Width(vstrText As String) As Integer
        Text = vstrText

        Return msizReal.Width
    End Function

    Friend Function Width(vstrText As String, vfntText As System.Drawing.Font) As Integer
        Font = vfntText
        Text = vstrText

        Return msizReal.Width
    End Function

    ''' <summary>
    ''' Uses the same lazy re-measure as Size() and returns only the height.
    ''' </summary>
    Friend Function Height() As Integer
        If mblnFontChanged Then
            Text = mstrText
        End If

        Return msizReal.Height
    End Function

    Friend Function Height(vstrText As String) As Integer
        Text = vstrText

        Return msizReal.Height
    End Function

    Friend Function Height(vstrText As String, vfntText As System.Drawing.Font) As Integer
        Font = vfntText
        Text = vstrText

        Return msizReal.Height
    End Function

    ''' <summary>
    ''' Box at (vintX, vintY) sized by the parameterless Width and Height, so it fits the last
    ''' measured text and re-measures first after a font change.
    ''' </summary>
    Private Function Rectangle(vintX As Integer, vintY As Integer) As System.Drawing.Rectangle
        Dim rectText As New System.Drawing.Rectangle(vintX, vintY, Width, Height)

        Return rectText
    End Function

    Private Function RectangleDEL(vintX As Integer, vintY As Integer) As System.Drawing.Point
        Dim pntText As New System.Drawing.Point(vintX - mintSpaceLeft, vintY)

        Return pntText
    End Function

    ''' <summary>
    ''' Draws the stored text in the box from its last measurement; no new text is measured here.
    ''' </summary>
    Friend Sub DrawText(g As System.Drawing.Graphics, vintX As Integer, vintY As Integer, vcolText As System.Drawing.Color)

        If mblnUseDpiFact Then
            TextRenderer.DrawText(g, mstrText, mfntLarge, Rectangle(vintX, vintY), vcolText)
        Else
            TextRenderer.DrawText(g, mstrText, mfntNormal, Rectangle(vintX, vintY), vcolText)
        End If

    End Sub

    Friend Sub DrawText(g As System.Drawing.Graphics, vstrText As String,
                        vintX As Integer, vintY As Integer, vcolText As System.Drawing.Color)

        ' The text is measured first so that Rectangle sizes the box for this string, not the
        ' previous one. The large font draws on a printer, where Mono clips every box away and
        ' wraps text a little wider than measured.
        Text = vstrText
        If mblnUseDpiFact Then
            TextRenderer.DrawText(g, vstrText, mfntLarge, Rectangle(vintX, vintY), vcolText, TextFormatFlags.NoClipping Or TextFormatFlags.SingleLine)
        Else
            TextRenderer.DrawText(g, vstrText, mfntNormal, Rectangle(vintX, vintY), vcolText)
        End If

    End Sub

    Friend Sub DrawText(g As System.Drawing.Graphics, vstrText As String, vfntText As System.Drawing.Font,
                        vintX As Integer, vintY As Integer, vcolText As System.Drawing.Color)

        ' Font is set before Text so the box is measured for this string in this font. Unlike the
        ' overload above, no format flags are passed on the large-font path.
        Font = vfntText
        Text = vstrText
        If mblnUseDpiFact Then
            TextRenderer.DrawText(g, vstrText, mfntLarge, Rectangle(vintX, vintY), vcolText)
        Else
            TextRenderer.DrawText(g, vstrText, mfntNormal, Rectangle(vintX, vintY), vcolText)
        End If

    End Sub

End Class
