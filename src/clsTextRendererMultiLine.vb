''' <summary>
''' Breaks a string into lines that fit a maximum width, and hands every measurement and every line
''' draw to a clsTextRenderer. Setting strText runs the layout. For each line it measures the
''' remaining text, bisects for the longest prefix that fits, backs up to a space or hyphen, trims
''' trailing spaces, and records the line's 1-based first and last character. It also keeps the
''' first-line size, the point where following text would continue and the overall extent. Setting
''' the font, width or first-line offset only marks the layout stale, and the Real query functions
''' go through SetData, which applies optional arguments and reruns the layout when needed. DrawText
''' paints the stored lines one font height apart, with the first line shifted by the offset.
''' </summary>
Friend Class clsTextRendererMultiLine
    ''' <summary>
    ''' Holds the fonts set through fntText and is disposed with this object. Each measurement
    ''' through it overwrites its own stored text and size.
    ''' </summary>
    Private mTextRenderer As clsTextRenderer

    Private mstrText As String
    ''' <summary>
    ''' Size of the whole text measured unbroken, taken from the first pass of the layout whatever
    ''' the width.
    ''' </summary>
    Private msizRealSingleLine As System.Drawing.Size
    ''' <summary>
    ''' Size of the first line as broken, with trailing spaces excluded; it is zeroed when the
    ''' layout gives up.
    ''' </summary>
    Private msizRealFirstLine As System.Drawing.Size
    ''' <summary>
    ''' Where following text would continue: X is the right end of the last line, including the
    ''' offset when there is only one line, and Y is the top of that line.
    ''' </summary>
    Private mpntRealNextText As System.Drawing.Point
    ''' <summary>
    ''' X is the largest right edge of any line, including the first-line offset, and Y is the
    ''' bottom of the last line.
    ''' </summary>
    Private mpntRealMaxExtent As System.Drawing.Point
    Private mintWidthMax As Integer
    Private mintFirstLineOffset As Integer
    ''' <summary>
    ''' Set by changes to the font, width or offset. The short SetData reruns the layout only while
    ''' this is True, and the strText setter clears it.
    ''' </summary>
    Private mblnFontOrWidthChanged As Boolean
    ''' <summary>
    ''' Number of laid-out lines; 0 after the layout gave up because not one character fitted.
    ''' </summary>
    Private mintNLine As Integer
    ''' <summary>
    ''' For each line, the 1-based first and last character positions in mstrText, indexed 1 to
    ''' mintNLine, with index 0 unused. A last position below the first marks a line with no
    ''' characters.
    ''' </summary>
    Private mintLineCharMin() As Integer
    Private mintLineCharMax() As Integer
    ''' <summary>
    ''' Upper bound of both arrays, which is raised to 10 beyond the current line whenever a line
    ''' would not fit.
    ''' </summary>
    Private mintMLineChar As Integer

    ''' <summary>
    ''' Both factors go unchanged to the inner renderer, which chooses its font from them.
    ''' </summary>
    Friend Sub New(ByVal vsngDpiFacX As Single, ByVal vsngDpiFacY As Single)

        mTextRenderer = New clsTextRenderer(vsngDpiFacX, vsngDpiFacY)

    End Sub

    ''' <summary>
    ''' Disposes the inner renderer's fonts, so fntText must have been set first.
    ''' </summary>
    Friend Sub Dispose()

        mTextRenderer.Dispose()

    End Sub

    Friend ReadOnly Property sngDpiFacX As Single
        Get
            Return mTextRenderer.DpiFacX
        End Get
    End Property

    Friend ReadOnly Property sngDpiFacY As Single
        Get
            Return mTextRenderer.DpiFacY
        End Get
    End Property

    Friend Property fntText As System.Drawing.Font
        Get
            Return mTextRenderer.Font
        End Get
        Set(value As System.Drawing.Font)
            ' Only marks the layout stale; the line arrays and sizes keep their old values until
            ' strText runs again.
            mTextRenderer.Font = value
            mblnFontOrWidthChanged = True
        End Set
    End Property

    ''' <summary>
    ''' Width each line must fit within; the first line gets this value minus intFirstLineOffset.
    ''' </summary>
    Friend Property intWidthMax As Integer
        Get
            Return mintWidthMax
        End Get
        Set(value As Integer)
            mintWidthMax = value
            mblnFontOrWidthChanged = True
        End Set
    End Property

    ''' <summary>
    ''' Indent of the first line only: it reduces that line's room and shifts it right in DrawText.
    ''' </summary>
    Friend Property intFirstLineOffset As Integer
        Get
            Return mintFirstLineOffset
        End Get
        Set(value As Integer)
            mintFirstLineOffset = value
            mblnFontOrWidthChanged = True
        End Set
    End Property

    Friend Property strText As String
        Get
            Return mstrText
        End Get
        Set(value As String)
            Dim intPositionActChar, intPositionPrevChar As Integer
            Dim intOffsetActLine As Integer
            Dim intPositionActLine As Integer
            Dim intPositionLastOKSpace As Integer
            Dim intMidpointWidth As Integer
            Dim intTooWideCharCount As Integer
            Dim midpoint As Integer
            Dim maxpoint As Integer
            Dim sizRealActLine As System.Drawing.Size
            Dim intLineHeight As Integer

            ' Nothing and empty both become an empty string so that Mid and Length below work. An
            ' empty text then takes the fitting branch on the first pass whenever the first line's
            ' room is at least 0, giving one line of zero width.
            If String.IsNullOrEmpty(value) Then
                mstrText = ""
            Else
                mstrText = value
            End If
            ' Layout state starts over. intPositionPrevChar is the 1-based start of the line being
            ' built, and intPositionActLine is its top Y.
            mintNLine = 0
            intOffsetActLine = mintFirstLineOffset
            intPositionActLine = 0
            intPositionPrevChar = 1
            intLineHeight = mTextRenderer.FontHeight
            ' Only X needs resetting because it is a running maximum; Y is written on every exit
            ' from the loop.
            mpntRealMaxExtent.X = 0

            ' Process lines one after another
            Do
                ' Store next actual line
                mintNLine += 1
                ' The arrays grow in steps so that not every line reallocates, and ReDim Preserve
                ' keeps the lines already stored.
                If mintNLine > mintMLineChar Then
                    mintMLineChar = mintNLine + 10
                    ReDim Preserve mintLineCharMin(mintMLineChar)
                    ReDim Preserve mintLineCharMax(mintMLineChar)
                End If

                sizRealActLine = mTextRenderer.Size(Mid(mstrText, intPositionPrevChar))
                If mintNLine = 1 Then
                    msizRealSingleLine = sizRealActLine
                End If

                ' Check for rest of text fits into actual line
                If sizRealActLine.Width <= (intWidthMax - intOffsetActLine) Then
                    If mintNLine = 1 Then
                        msizRealFirstLine = msizRealSingleLine
                    End If
                    ' The remainder becomes the last line up to the final character, with trailing
                    ' spaces kept. For example, with offset 30 and a remainder 50 wide, the next
                    ' text starts at X 80 on this line's top.
                    mintLineCharMin(mintNLine) = intPositionPrevChar
                    mintLineCharMax(mintNLine) = mstrText.Length
                    mpntRealNextText.X = intOffsetActLine + sizRealActLine.Width
                    mpntRealNextText.Y = intPositionActLine
                    mpntRealMaxExtent.X = MaxInt(mpntRealMaxExtent.X, intOffsetActLine + sizRealActLine.Width)
                    mpntRealMaxExtent.Y = intPositionActLine + sizRealActLine.Height
                    Exit Do
                End If

                ' Search character position where text exceeds actual line width 
                maxpoint = 0
                ' This is a bisection on the number of characters. maxpoint always fits, and
                ' intTooWideCharCount never does, because the whole rest was just found too wide.
                ' Example: with 20 characters left it tries 10, then 15 or 5, and ends when the
                ' bounds are one apart.
                intTooWideCharCount = mstrText.Length - intPositionPrevChar + 1
                ' Bisection for the maximum position of text which fits into actual line 
                Do
                    ' With room 100: 10 characters measure 60, so maxpoint becomes 10; 15 measure
                    ' 95, so maxpoint becomes 15; 17 measure 108 and 16 measure 101, which lowers
                    ' the too-wide bound to 16. The loop then ends with 15.
                    midpoint = (maxpoint + intTooWideCharCount) \ 2
                    intMidpointWidth = mTextRenderer.Width(Mid(mstrText, intPositionPrevChar, midpoint))
                    Select Case intWidthMax - intOffsetActLine
                        Case Is < intMidpointWidth
                            intTooWideCharCount = midpoint
                        Case Is > intMidpointWidth
                            maxpoint = midpoint
                        ' An exact fit ends the search at once with that count.
                        Case Else
                            maxpoint = midpoint
                            intTooWideCharCount = maxpoint + 1
                            Exit Do
                    End Select
                Loop While (maxpoint + 1) < intTooWideCharCount

                ' First character that did not fit; for example, a line start of 1 with 15 fitting
                ' characters gives 16.
                intPositionActChar = intPositionPrevChar + maxpoint

                ' Search a natural or symbolic break
                intPositionLastOKSpace = InStrRev(mstrText, " ", intPositionActChar)
                ' InStrRev starts at the overflow character itself, so a space there lets the line
                ' break right after all the fitting text. A space before the line start does not
                ' count.
                If intPositionLastOKSpace >= intPositionPrevChar Then
                    intPositionActChar = intPositionLastOKSpace + 1
                ElseIf intPositionActChar > 1 Then
                    ' The hyphen search starts one character earlier because the hyphen stays on
                    ' this line and must fit, and the next line begins after it. If neither a
                    ' space nor a hyphen is found, the word is cut at the overflow character.
                    intPositionLastOKSpace = InStrRev(mstrText, "-", intPositionActChar - 1)
                    If intPositionLastOKSpace >= intPositionPrevChar Then
                        intPositionActChar = intPositionLastOKSpace + 1
                    End If
                End If

                ' Search for rest of white space and exclude white space at end of line
                midpoint = intPositionActChar
                ' Steps back from just before the next line's start, past any spaces, so midpoint
                ' ends on the last non-space character of this line, or one before the line start
                ' if the line held only spaces. For example, in "ab  cd" with the break after
                ' position 4, it stops at 2.
                Do
                    midpoint -= 1
                Loop While midpoint >= intPositionPrevChar AndAlso Mid(mstrText, midpoint, 1) = " "

                ' Store next actual line
                mintLineCharMin(mintNLine) = intPositionPrevChar
                mintLineCharMax(mintNLine) = midpoint
                ' A line with no characters left gets zero width and the font height, the same as
                ' clsTextRenderer gives for empty text.
                If intPositionPrevChar <= midpoint Then
                    sizRealActLine = mTextRenderer.Size(Mid(mstrText, intPositionPrevChar,
                                                            midpoint - intPositionPrevChar + 1))
                Else
                    sizRealActLine.Width = 0
                    sizRealActLine.Height = mTextRenderer.FontHeight
                End If
                mpntRealMaxExtent.X = MaxInt(mpntRealMaxExtent.X, intOffsetActLine + sizRealActLine.Width)
                If mintNLine = 1 Then
                    msizRealFirstLine = sizRealActLine
                End If

                ' Check for infinite loop (insufficient width)
                If intPositionPrevChar >= intPositionActChar And intOffsetActLine <= 0 Then
                    mintNLine = 0
                    msizRealFirstLine.Width = 0
                    msizRealFirstLine.Height = 0
                    mpntRealNextText.X = 0
                    mpntRealNextText.Y = 0
                    mpntRealMaxExtent.X = 0
                    mpntRealMaxExtent.Y = 0
                    Exit Do
                End If

                ' Set loop variables
                intPositionPrevChar = intPositionActChar
                ' Spaces between the trimmed end and the new start are dropped. Later lines start
                ' at X 0 and one measured line height lower.
                intOffsetActLine = 0
                intPositionActLine += sizRealActLine.Height

                ' Repeat loop
            Loop
            ' Only here is the layout current again; the empty-text path and the give-up path both
            ' reach this line too.
            mblnFontOrWidthChanged = False

        End Set
    End Property

    Friend Function FontHeight() As Integer

        Return mTextRenderer.FontHeight

    End Function

    Private Sub SetData(vintWidthMax As Integer, vintFirstLineOffset As Integer)

        ' Integer.MinValue means keep the current value. Assigning through the properties marks
        ' the layout stale even if the value is unchanged, so any passed value reruns the layout.
        If vintWidthMax <> Integer.MinValue Then intWidthMax = vintWidthMax
        If vintFirstLineOffset <> Integer.MinValue Then intFirstLineOffset = vintFirstLineOffset
        If mblnFontOrWidthChanged Then strText = mstrText

    End Sub

    Private Sub SetData(vstrText As String, vintWidthMax As Integer, vintFirstLineOffset As Integer)

        If vintWidthMax <> Integer.MinValue Then intWidthMax = vintWidthMax
        If vintFirstLineOffset <> Integer.MinValue Then intFirstLineOffset = vintFirstLineOffset
        ' Always reruns the layout, because new text is given.
        strText = vstrText

    End Sub

    Private Sub SetData(vstrText As String, vfntText As System.Drawing.Font, vintWidthMax As Integer,
                        vintFirstLineOffset As Integer)

        If vintWidthMax <> Integer.MinValue Then intWidthMax = vintWidthMax
        If vintFirstLineOffset <> Integer.MinValue Then intFirstLineOffset = vintFirstLineOffset
        ' The font is set before the text so that the layout runs with it.
        fntText = vfntText
        strText = vstrText

    End Sub

    ''' <summary>
    ''' Line count after bringing the layout up to date; 0 when the width could not fit one
    ''' character.
    ''' </summary>
    Friend Function RealLineCount(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vintWidthMax, vintFirstLineOffset)

        Return mintNLine

    End Function

    Friend Function RealLineCount(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return mintNLine


    End Function

    Friend Function RealLineCount(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)
        Return mintNLine


    End Function

    ''' <summary>
    ''' Size of the text unbroken, which the width settings do not change, although passing them can
    ''' still trigger a layout.
    ''' </summary>
    Friend Function RealSizeSingleLine(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As System.Drawing.Size
        SetData(vintWidthMax, vintFirstLineOffset)

        Return msizRealSingleLine
    End Function

    Friend Function RealSizeSingleLine(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As System.Drawing.Size
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return msizRealSingleLine
    End Function

    Friend Function RealSizeSingleLine(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As System.Drawing.Size
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)

        Return msizRealSingleLine
    End Function

    Friend Function RealWidthSingleLine(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vintWidthMax, vintFirstLineOffset)

        Return msizRealSingleLine.Width
    End Function

    Friend Function RealWidthSingleLine(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return msizRealSingleLine.Width
    End Function

    Friend Function RealWidthSingleLine(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)

        Return msizRealSingleLine.Width
    End Function

    Friend Function RealHeightSingleLine(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vintWidthMax, vintFirstLineOffset)

        Return msizRealSingleLine.Height
    End Function

    Friend Function RealHeightSingleLine(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return msizRealSingleLine.Height
    End Function

    Friend Function RealHeightSingleLine(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)

        Return msizRealSingleLine.Height
    End Function

    ''' <summary>
    ''' Size of the first line after breaking and trimming; 0 by 0 when the layout was dropped.
    ''' </summary>
    Friend Function RealSizeFirstLine(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As System.Drawing.Size
        SetData(vintWidthMax, vintFirstLineOffset)

        Return msizRealFirstLine
    End Function

    Friend Function RealSizeFirstLine(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As System.Drawing.Size
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return msizRealFirstLine
    End Function

    Friend Function RealSizeFirstLine(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As System.Drawing.Size
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)

        Return msizRealFirstLine
    End Function

    Friend Function RealWidthFirstLine(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vintWidthMax, vintFirstLineOffset)

        Return msizRealFirstLine.Width
    End Function

    Friend Function RealWidthFirstLine(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return msizRealFirstLine.Width
    End Function

    Friend Function RealWidthFirstLine(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)

        Return msizRealFirstLine.Width
    End Function

    Friend Function RealHeightFirstLine(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vintWidthMax, vintFirstLineOffset)

        Return msizRealFirstLine.Height
    End Function

    Friend Function RealHeightFirstLine(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return msizRealFirstLine.Height
    End Function

    Friend Function RealHeightFirstLine(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)

        Return msizRealFirstLine.Height
    End Function

    ''' <summary>
    ''' Point where following text would start, relative to the layout's origin.
    ''' </summary>
    Friend Function RealPointNextText(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As System.Drawing.Point
        SetData(vintWidthMax, vintFirstLineOffset)

        Return mpntRealNextText
    End Function

    Friend Function RealPointNextText(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As System.Drawing.Point
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return mpntRealNextText
    End Function

    Friend Function RealPointNextText(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As System.Drawing.Point
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)

        Return mpntRealNextText
    End Function

    Friend Function RealXNextText(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vintWidthMax, vintFirstLineOffset)

        Return mpntRealNextText.X
    End Function

    Friend Function RealXNextText(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return mpntRealNextText.X
    End Function

    Friend Function RealXNextText(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)

        Return mpntRealNextText.X
    End Function

    Friend Function RealYNextText(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vintWidthMax, vintFirstLineOffset)

        Return mpntRealNextText.Y
    End Function

    Friend Function RealYNextText(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return mpntRealNextText.Y
    End Function

    Friend Function RealYNextText(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)

        Return mpntRealNextText.Y
    End Function

    ''' <summary>
    ''' Extent of all lines from the layout's origin, with X the widest right edge and Y the bottom
    ''' of the last line.
    ''' </summary>
    Friend Function RealPointMaxExtent(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As System.Drawing.Point
        SetData(vintWidthMax, vintFirstLineOffset)

        Return mpntRealMaxExtent
    End Function

    Friend Function RealPointMaxExtent(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As System.Drawing.Point
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return mpntRealMaxExtent
    End Function

    Friend Function RealPointMaxExtent(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As System.Drawing.Point
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)

        Return mpntRealMaxExtent
    End Function

    Friend Function RealXMaxExtent(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vintWidthMax, vintFirstLineOffset)

        Return mpntRealMaxExtent.X
    End Function

    Friend Function RealXMaxExtent(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return mpntRealMaxExtent.X
    End Function

    Friend Function RealXMaxExtent(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)

        Return mpntRealMaxExtent.X
    End Function

    Friend Function RealYMaxExtent(
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vintWidthMax, vintFirstLineOffset)

        Return mpntRealMaxExtent.Y
    End Function

    Friend Function RealYMaxExtent(vstrText As String,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vintWidthMax, vintFirstLineOffset)

        Return mpntRealMaxExtent.Y
    End Function

    Friend Function RealYMaxExtent(vstrText As String, vfntText As System.Drawing.Font,
                    Optional vintWidthMax As Integer = Integer.MinValue,
                    Optional vintFirstLineOffset As Integer = Integer.MinValue
                                                    ) As Integer
        SetData(vstrText, vfntText, vintWidthMax, vintFirstLineOffset)

        Return mpntRealMaxExtent.Y
    End Function

    Friend Sub DrawText(g As System.Drawing.Graphics, vintX As Integer, vintY As Integer,
                        vcolText As System.Drawing.Color)
        ' Draws the stored layout without checking whether it is stale, so a current layout from
        ' strText or a query must come first.
        Dim strText As String
        Dim intX As Integer
        Dim intY As Integer
        intY = vintY
        For intactline As Integer = 1 To mintNLine
            ' A line whose end precedes its start held only spaces and is drawn as empty text.
            If mintLineCharMax(intactline) >= mintLineCharMin(intactline) Then
                strText = Mid(mstrText,
                               mintLineCharMin(intactline), mintLineCharMax(intactline) - mintLineCharMin(intactline) + 1)
            Else
                strText = ""
            End If
            ' Only the first line is shifted right by the offset.
            intX = vintX + IIfInt(intactline = 1, mintFirstLineOffset, 0)
            mTextRenderer.DrawText(g, strText, intX, intY, vcolText)
            ' Lines advance by the font height, whereas the layout's Y values add up measured line
            ' heights.
            intY += Me.FontHeight
        Next intactline

    End Sub

    Friend Sub DrawText(g As System.Drawing.Graphics, vstrText As String,
                        vintX As Integer, vintY As Integer, vcolText As System.Drawing.Color)

        ' Setting strText reruns the layout before drawing.
        Me.strText = vstrText
        DrawText(g, vintX, vintY, vcolText)

    End Sub

    Friend Sub DrawText(g As System.Drawing.Graphics, vstrText As String, vfntText As System.Drawing.Font,
                        vintX As Integer, vintY As Integer, vcolText As System.Drawing.Color)

        ' The font is set first so that both the layout and the drawing use it.
        Me.fntText = vfntText
        Me.strText = vstrText
        DrawText(g, vintX, vintY, vcolText)

    End Sub

End Class
