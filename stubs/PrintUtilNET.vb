' Stand-in for the maker's PrintUtilNET library (GDI+ text layout for receipt printing).
' PritUtilNET (spelled so) draws report lines on a Graphics in whatever page unit the caller
' has set (clsPrintFrontReport sets millimetres). Positions and widths are in that unit:
' "left" is the left margin and "width" the right edge of the print area measured from the
' page's left edge (callers pass margin + paper width). Functions that lay out more than one
' line return the row below the last line they drew. Text is measured in, and placed by a
' translation in, the page unit, so the layout also holds under Mono's libgdiplus (whose text
' calls otherwise ignore the page unit). A run of '_' from UnderLineText is drawn as a rule.
Imports System.Globalization

Namespace PrintUtilNET

    Public NotInheritable Class PritUtilNET

        ' Share of the print area per column: three columns = left text, centre text, right text;
        ' four columns = name, then three right-aligned values.
        Private Const ThreeColumnLeftPart As Single = 0.5F
        Private Const ThreeColumnCenterPart As Single = 0.25F
        Private Const FourColumnNamePart As Single = 0.4F
        Private Const FourColumnValuePart As Single = 0.2F

        <ThreadStatic> Private Shared scaleGraphics As Graphics
        <ThreadStatic> Private Shared scaleUnit As GraphicsUnit
        <ThreadStatic> Private Shared scalePageScale As Single
        <ThreadStatic> Private Shared scaleValue As Single

        Private Sub New()
        End Sub

#Region "Single-row text"
        ''' <summary>
        ''' Draws the text with its left edge at x.
        ''' </summary>
        Public Shared Sub PrintLeft(ByVal g As Graphics, ByVal printFont As Font, ByVal text As String, ByVal x As Single, ByVal row As Single, Optional ByVal textBrush As Brush = Nothing)
            DrawText(g, printFont, text, x, row, textBrush)
        End Sub

        ''' <summary>
        ''' Draws the text with its right edge at rightEdge.
        ''' </summary>
        Public Shared Sub PrintRight(ByVal g As Graphics, ByVal printFont As Font, ByVal text As String, ByVal rightEdge As Integer, ByVal row As Single, Optional ByVal textBrush As Brush = Nothing)
            text = NotNull(text)
            DrawText(g, printFont, text, rightEdge - MeasureWidth(g, printFont, text), row, textBrush)
        End Sub

        ''' <summary>
        ''' Draws the text centred between left and width (the right edge).
        ''' </summary>
        Public Shared Sub PrintInCenter(ByVal g As Graphics, ByVal printFont As Font, ByVal text As String, ByVal left As Single, ByVal width As Integer, ByVal row As Single, Optional ByVal textBrush As Brush = Nothing)
            text = NotNull(text)
            Dim textWidth As Single = MeasureWidth(g, printFont, text)
            DrawText(g, printFont, text, left + (width - left - textWidth) / 2, row, textBrush)
        End Sub

        ''' <summary>
        ''' Left text from the left edge, right text ending at the right edge. The left text is cut
        ''' where it would run into the right text.
        ''' </summary>
        Public Shared Sub PrintLeftRight(ByVal g As Graphics, ByVal printFont As Font, ByVal leftText As String, ByVal rightText As String, ByVal left As Single, ByVal width As Integer, ByVal row As Single, Optional ByVal textBrush As Brush = Nothing)
            rightText = NotNull(rightText)
            Dim rightX As Single = width - MeasureWidth(g, printFont, rightText)
            DrawText(g, printFont, CutToWidth(g, printFont, leftText, rightX - left - ColumnGap(g, printFont, rightText)), left, row, textBrush)
            DrawText(g, printFont, rightText, rightX, row, textBrush)
        End Sub

        ''' <summary>
        ''' Three columns on one row: the left text in the first half (cut where it would run into
        ''' the next text), the centre text centred in the third quarter, the right text ending at
        ''' the right edge.
        ''' </summary>
        Public Shared Sub PrintIn3Column(ByVal g As Graphics, ByVal printFont As Font, ByVal leftText As String, ByVal centerText As String, ByVal rightText As String, ByVal left As Single, ByVal width As Integer, ByVal row As Single, Optional ByVal textBrush As Brush = Nothing)
            Dim leftLimit As Single = Print3ColumnValues(g, printFont, centerText, rightText, left, width, row, textBrush)
            DrawText(g, printFont, CutToWidth(g, printFont, leftText, leftLimit - left), left, row, textBrush)
        End Sub

        ''' <summary>
        ''' Four columns on one row: the name in the first 40% (cut where it would run into the
        ''' values), then the three values, each right-aligned in its own fifth of the area.
        ''' </summary>
        Public Shared Sub PrintIn4Column(ByVal g As Graphics, ByVal printFont As Font, ByVal nameText As String, ByVal leftText As String, ByVal centerText As String, ByVal rightText As String, ByVal left As Single, ByVal width As Integer, ByVal row As Single, Optional ByVal textBrush As Brush = Nothing)
            Dim areaWidth As Single = width - left
            Dim values() As String = {NotNull(leftText), NotNull(centerText), NotNull(rightText)}
            Dim nameLimit As Single = width
            For i As Integer = 0 To 2
                Dim columnRight As Single = left + areaWidth * (FourColumnNamePart + FourColumnValuePart * (i + 1))
                Dim valueX As Single = columnRight - MeasureWidth(g, printFont, values(i))
                DrawText(g, printFont, values(i), valueX, row, textBrush)
                If values(i).Length > 0 Then nameLimit = Math.Min(nameLimit, valueX - ColumnGap(g, printFont, values(i)))
            Next
            DrawText(g, printFont, CutToWidth(g, printFont, nameText, nameLimit - left), left, row, textBrush)
        End Sub
#End Region

#Region "Rows and lines"
        ''' <summary>
        ''' The row below the current one: one line height of the font plus lineSpacing (page units).
        ''' </summary>
        Public Shared Function NextLine(ByVal g As Graphics, ByVal printFont As Font, ByVal row As Single, Optional ByVal lineSpacing As Single = 0) As Single
            Return row + LineHeight(g, printFont) + lineSpacing
        End Function

        ''' <summary>
        ''' A row of '-' across the print area; returns the next row.
        ''' </summary>
        Public Shared Function PrintDotLineAcrossPage(ByVal g As Graphics, ByVal printFont As Font, ByVal left As Single, ByVal width As Integer, ByVal row As Single) As Single
            DrawText(g, printFont, RepeatToWidth(g, printFont, "-"c, width - left), left, row, Nothing)
            Return NextLine(g, printFont, row)
        End Function

        ''' <summary>
        ''' A row of '=' across the print area; returns the next row.
        ''' </summary>
        Public Shared Function PrintDoubleDotLineAcrossPage(ByVal g As Graphics, ByVal printFont As Font, ByVal left As Single, ByVal width As Integer, ByVal row As Single) As Single
            DrawText(g, printFont, RepeatToWidth(g, printFont, "="c, width - left), left, row, Nothing)
            Return NextLine(g, printFont, row)
        End Function

        ''' <summary>
        ''' Draws the text over as many rows as it needs between left and width, breaking at spaces
        ''' (or anywhere, for a word wider than the area). Rows after the first start wrapIndent
        ''' further right. Returns the row below the last one drawn.
        ''' </summary>
        Public Shared Function PrintAcrossPage(ByVal g As Graphics, ByVal printFont As Font, ByVal text As String, ByVal left As Single, ByVal width As Integer, ByVal row As Single, ByVal textBrush As Brush, ByVal wrapIndent As Integer, Optional ByVal lineSpacing As Single = 0) As Single
            Dim lines As List(Of String) = WrapText(g, printFont, text, width - left, width - left - wrapIndent)
            For i As Integer = 0 To lines.Count - 1
                DrawText(g, printFont, lines(i), If(i = 0, left, left + wrapIndent), row, textBrush)
                row = NextLine(g, printFont, row, lineSpacing)
            Next
            Return row
        End Function

        ''' <summary>
        ''' Three columns where the left text may be longer than its column. Text that fits prints
        ''' as PrintIn3Column on one row. Longer left text prints across the page (wrapped, rows
        ''' after the first indented by wrapIndent) and the centre and right texts follow on the row
        ''' below it. Returns the row below the last one drawn.
        ''' </summary>
        Public Shared Function PrintIn3ColumnLeftAcrossPage(ByVal g As Graphics, ByVal printFont As Font, ByVal leftText As String, ByVal centerText As String, ByVal rightText As String, ByVal left As Single, ByVal width As Integer, ByVal row As Single, ByVal textBrush As Brush, ByVal wrapIndent As Integer) As Single
            leftText = NotNull(leftText)
            Dim leftLimit As Single = ValuesLeftLimit(g, printFont, centerText, rightText, left, width)
            If MeasureWidth(g, printFont, leftText) <= leftLimit - left Then
                PrintIn3Column(g, printFont, leftText, centerText, rightText, left, width, row, textBrush)
                Return NextLine(g, printFont, row)
            End If

            row = PrintAcrossPage(g, printFont, leftText, left, width, row, textBrush, wrapIndent)
            If NotNull(centerText).Length > 0 OrElse NotNull(rightText).Length > 0 Then
                Print3ColumnValues(g, printFont, centerText, rightText, left, width, row, textBrush)
                row = NextLine(g, printFont, row)
            End If
            Return row
        End Function

        ''' <summary>
        ''' A run of '_' as wide as the text, to be drawn over the text at the same place (the print
        ''' calls draw such a run as a rule).
        ''' </summary>
        Public Shared Function UnderLineText(ByVal g As Graphics, ByVal printFont As Font, ByVal text As String) As String
            text = NotNull(text)
            If text.Length = 0 Then Return ""
            Dim underscoreWidth As Single = MeasureWidth(g, printFont, "_")
            If underscoreWidth <= 0 Then Return New String("_"c, text.Length)
            Return New String("_"c, Math.Max(1, CInt(Math.Round(MeasureWidth(g, printFont, text) / underscoreWidth))))
        End Function
#End Region

#Region "Helpers"
        Private Shared Function NotNull(ByVal text As String) As String
            If text Is Nothing Then Return ""
            Return text
        End Function

        ''' <summary>
        ''' Typographic layout (no GDI+ padding) that keeps trailing spaces, so measured and drawn
        ''' widths agree.
        ''' </summary>
        Private Shared Function TextFormat() As StringFormat
            Dim format As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            Return format
        End Function

        ''' <summary>
        ''' Page units per unit of the text calls. Where GDI+ lays text out in the page unit (as on
        ''' Windows) this is 1. Mono's libgdiplus measures and places text in the device's own unit
        ''' whatever the page unit (points on a print page, pixels on a bitmap); then this converts.
        ''' </summary>
        Private Shared Function TextUnitScale(ByVal g As Graphics, ByVal printFont As Font) As Single
            ' The answer depends only on the Graphics and its page unit; keep the last one.
            If g Is scaleGraphics AndAlso g.PageUnit = scaleUnit AndAlso g.PageScale = scalePageScale Then Return scaleValue
            scaleGraphics = g
            scaleUnit = g.PageUnit
            scalePageScale = g.PageScale
            scaleValue = MeasureTextUnitScale(g, printFont)
            Return scaleValue
        End Function

        Private Shared Function MeasureTextUnitScale(ByVal g As Graphics, ByVal printFont As Font) As Single
            Dim savedUnit As GraphicsUnit = g.PageUnit
            Dim widthInPoints, widthInInches As Single
            Using format As StringFormat = TextFormat()
                g.PageUnit = GraphicsUnit.Point
                widthInPoints = g.MeasureString("MMMMMMMMMM", printFont, New PointF(0, 0), format).Width
                g.PageUnit = GraphicsUnit.Inch
                widthInInches = g.MeasureString("MMMMMMMMMM", printFont, New PointF(0, 0), format).Width
            End Using
            g.PageUnit = savedUnit
            If Math.Abs(widthInPoints - widthInInches * 72) <= widthInPoints * 0.02 Then Return 1

            Dim deviceUnitsPerInch As Single = If(g.VisibleClipBounds.IsEmpty, 72, g.DpiX)
            Return PageUnitsPerInch(g) / deviceUnitsPerInch
        End Function

        Private Shared Function PageUnitsPerInch(ByVal g As Graphics) As Single
            Dim unitsPerInch As Single
            Select Case g.PageUnit
                Case GraphicsUnit.Millimeter
                    unitsPerInch = 25.4F
                Case GraphicsUnit.Point
                    unitsPerInch = 72
                Case GraphicsUnit.Inch
                    unitsPerInch = 1
                Case GraphicsUnit.Document
                    unitsPerInch = 300
                Case GraphicsUnit.Pixel
                    unitsPerInch = g.DpiX
                Case Else
                    ' Display: 1/100 inch on a printer.
                    unitsPerInch = 100
            End Select
            Return unitsPerInch / If(g.PageScale > 0, g.PageScale, 1)
        End Function

        ''' <summary>Width of the text in page units.</summary>
        Private Shared Function MeasureWidth(ByVal g As Graphics, ByVal printFont As Font, ByVal text As String) As Single
            If String.IsNullOrEmpty(text) Then Return 0
            Using format As StringFormat = TextFormat()
                Return g.MeasureString(text, printFont, New PointF(0, 0), format).Width * TextUnitScale(g, printFont)
            End Using
        End Function

        ''' <summary>Height of one line of the font in page units.</summary>
        Private Shared Function LineHeight(ByVal g As Graphics, ByVal printFont As Font) As Single
            Dim scale As Single = TextUnitScale(g, printFont)
            If scale = 1 Then Return printFont.GetHeight(g)
            ' libgdiplus sizes fonts for 96 dpi in its text unit.
            Return printFont.GetHeight(96) * scale
        End Function

        ''' <summary>
        ''' Draws the text with its top-left corner at (x, row) in page units. The position goes in
        ''' as a translation, which libgdiplus converts from the page unit as Windows does.
        ''' </summary>
        Private Shared Sub DrawText(ByVal g As Graphics, ByVal printFont As Font, ByVal text As String, ByVal x As Single, ByVal row As Single, ByVal textBrush As Brush)
            If String.IsNullOrEmpty(text) Then Exit Sub
            If text.Trim("_"c).Length = 0 Then
                DrawUnderLine(g, printFont, MeasureWidth(g, printFont, text), x, row, textBrush)
                Exit Sub
            End If
            Dim savedState As Drawing2D.GraphicsState = g.Save()
            Try
                g.TranslateTransform(x, row)
                Using format As StringFormat = TextFormat()
                    g.DrawString(text, printFont, If(textBrush, Brushes.Black), 0, 0, format)
                End Using
            Finally
                g.Restore(savedState)
            End Try
        End Sub

        ''' <summary>
        ''' A run of '_' (from UnderLineText) is drawn as a rule where the underscores would sit,
        ''' just below the baseline, so the printed text of the line stays whole in the page.
        ''' </summary>
        Private Shared Sub DrawUnderLine(ByVal g As Graphics, ByVal printFont As Font, ByVal lineWidth As Single, ByVal x As Single, ByVal row As Single, ByVal textBrush As Brush)
            Dim family As FontFamily = printFont.FontFamily
            Dim lineSpacing As Single = family.GetLineSpacing(printFont.Style)
            Dim height As Single = LineHeight(g, printFont)
            Dim y As Single = row + height * (family.GetCellAscent(printFont.Style) + family.GetCellDescent(printFont.Style) * 0.4F) / lineSpacing
            Dim lineColor As Color = Color.Black
            If TypeOf textBrush Is SolidBrush Then lineColor = CType(textBrush, SolidBrush).Color
            Using linePen As New Pen(lineColor, height / 20)
                g.DrawLine(linePen, x, y, x + lineWidth, y)
            End Using
        End Sub

        ''' <summary>Space kept between two texts on a row: one space of the font.</summary>
        Private Shared Function ColumnGap(ByVal g As Graphics, ByVal printFont As Font, ByVal nextText As String) As Single
            If String.IsNullOrEmpty(nextText) Then Return 0
            Return MeasureWidth(g, printFont, " ")
        End Function

        ''' <summary>
        ''' Where the left text of a three-column row must stop (the start of the centre or right
        ''' text, less a gap, and no further than the first half of the area).
        ''' </summary>
        Private Shared Function ValuesLeftLimit(ByVal g As Graphics, ByVal printFont As Font, ByVal centerText As String, ByVal rightText As String, ByVal left As Single, ByVal width As Integer) As Single
            centerText = NotNull(centerText)
            rightText = NotNull(rightText)
            Dim areaWidth As Single = width - left
            Dim limit As Single = width
            If centerText.Length > 0 Then
                Dim centerMiddle As Single = left + areaWidth * (ThreeColumnLeftPart + ThreeColumnCenterPart / 2)
                limit = Math.Min(limit, centerMiddle - MeasureWidth(g, printFont, centerText) / 2 - ColumnGap(g, printFont, centerText))
            End If
            If rightText.Length > 0 Then
                limit = Math.Min(limit, width - MeasureWidth(g, printFont, rightText) - ColumnGap(g, printFont, rightText))
            End If
            Return limit
        End Function

        ''' <summary>
        ''' Draws the centre and right texts of a three-column row and returns where the left text
        ''' must stop.
        ''' </summary>
        Private Shared Function Print3ColumnValues(ByVal g As Graphics, ByVal printFont As Font, ByVal centerText As String, ByVal rightText As String, ByVal left As Single, ByVal width As Integer, ByVal row As Single, ByVal textBrush As Brush) As Single
            centerText = NotNull(centerText)
            rightText = NotNull(rightText)
            Dim areaWidth As Single = width - left
            Dim centerMiddle As Single = left + areaWidth * (ThreeColumnLeftPart + ThreeColumnCenterPart / 2)
            DrawText(g, printFont, centerText, centerMiddle - MeasureWidth(g, printFont, centerText) / 2, row, textBrush)
            DrawText(g, printFont, rightText, width - MeasureWidth(g, printFont, rightText), row, textBrush)
            Return ValuesLeftLimit(g, printFont, centerText, rightText, left, width)
        End Function

        ''' <summary>
        ''' The longest start of the text (whole characters, marks kept with their base) that fits
        ''' in maxWidth.
        ''' </summary>
        Private Shared Function CutToWidth(ByVal g As Graphics, ByVal printFont As Font, ByVal text As String, ByVal maxWidth As Single) As String
            text = NotNull(text)
            If MeasureWidth(g, printFont, text) <= maxWidth Then Return text
            Dim elementStarts() As Integer = StringInfo.ParseCombiningCharacters(text)
            Dim fitLength As Integer = 0
            For i As Integer = 1 To elementStarts.Length
                Dim candidateLength As Integer = If(i < elementStarts.Length, elementStarts(i), text.Length)
                If MeasureWidth(g, printFont, text.Substring(0, candidateLength)) > maxWidth Then Exit For
                fitLength = candidateLength
            Next
            Return text.Substring(0, fitLength)
        End Function

        Private Shared Function RepeatToWidth(ByVal g As Graphics, ByVal printFont As Font, ByVal lineChar As Char, ByVal areaWidth As Single) As String
            ' The width of one character, averaged over a run (a lone character can measure wider).
            Dim charWidth As Single = MeasureWidth(g, printFont, New String(lineChar, 20)) / 20
            If charWidth <= 0 OrElse areaWidth <= 0 Then Return ""
            Dim count As Integer = CInt(Math.Floor(areaWidth / charWidth))
            Do While MeasureWidth(g, printFont, New String(lineChar, count + 1)) <= areaWidth
                count += 1
            Loop
            Do While count > 0 AndAlso MeasureWidth(g, printFont, New String(lineChar, count)) > areaWidth
                count -= 1
            Loop
            Return New String(lineChar, count)
        End Function

        ''' <summary>
        ''' Splits the text into rows no wider than firstWidth (first row) and restWidth (the
        ''' others), breaking after spaces, or inside a word that is wider than a whole row.
        ''' </summary>
        Private Shared Function WrapText(ByVal g As Graphics, ByVal printFont As Font, ByVal text As String, ByVal firstWidth As Single, ByVal restWidth As Single) As List(Of String)
            Dim lines As New List(Of String)
            Dim remaining As String = NotNull(text).TrimEnd()
            If remaining.Length = 0 Then
                lines.Add("")
                Return lines
            End If

            Do While remaining.Length > 0
                Dim rowWidth As Single = If(lines.Count = 0, firstWidth, restWidth)
                Dim piece As String = CutToWidth(g, printFont, remaining, rowWidth)
                If piece.Length = remaining.Length Then
                    lines.Add(remaining)
                    Exit Do
                End If
                If piece.Length = 0 Then
                    ' Not even one character fits: print one anyway so the loop moves on.
                    Dim elementStarts() As Integer = StringInfo.ParseCombiningCharacters(remaining)
                    piece = remaining.Substring(0, If(elementStarts.Length > 1, elementStarts(1), remaining.Length))
                Else
                    Dim lastSpace As Integer = piece.LastIndexOf(" "c)
                    If remaining(piece.Length) = " "c Then
                        lastSpace = piece.Length
                    End If
                    If lastSpace > 0 Then piece = piece.Substring(0, lastSpace)
                End If
                lines.Add(piece.TrimEnd())
                remaining = remaining.Substring(piece.Length).TrimStart()
            Loop
            Return lines
        End Function
#End Region
    End Class
End Namespace
