' Stand-in for the maker's POSOPOSPrintUtil library (text layout for an OPOS receipt printer).
' ReceiptPrintUtil lays each report line out in the printer's character columns
' (RecLineChars; a Thai vowel or tone mark shares the column of its base letter) and sends it
' to the printer's receipt station with PrintNormal, one call per printed row, ending in LF.
' Arguments shared by the text calls:
'   codePage      the character set the text is in; the printer is switched to it when it differs.
'   ulColumnLine  underline thickness in dots, used when isUnderLine is True (ESC|#uC).
'   lineConsider  True: a text wider than its column is cut to the column.
'                 False: it is kept whole: a lone text wraps over more rows; in a row of columns
'                 the first text goes on row(s) of its own and the other columns follow below.
'   lineOption    set (ByRef) to True when some text did not fit its column, else False.
Imports System.Globalization
Imports System.Text

Namespace POSOPOSPrintUtil

    Public NotInheritable Class ReceiptPrintUtil

        Private Const ReceiptStation As Integer = 2
        Private Const EscapeText As String = ChrW(27) & "|"

        ' Share of the line per column, as on the Windows printer: three columns = left half,
        ' centre text centred in the third quarter, right text at the end; four columns = name in
        ' the first 40%, then three right-aligned values of 20% each.
        Private Const ThreeColumnLeftPart As Double = 0.5
        Private Const ThreeColumnCenterPart As Double = 0.25
        Private Const FourColumnNamePart As Double = 0.4
        Private Const FourColumnValuePart As Double = 0.2

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Switches the printer to the code page of the (Thai) report text.
        ''' </summary>
        Public Shared Sub SetPrintThaiFont(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal codePage As Integer)
            UseCodePage(printer, codePage)
        End Sub

#Region "Text rows"
        Public Shared Sub PrintLeft(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal ulColumnLine As Integer, ByVal isUnderLine As Boolean, ByVal lineConsider As Boolean, ByRef lineOption As Boolean)
            PrintAligned(printer, text, codePage, ulColumnLine, isUnderLine, lineConsider, lineOption, StringAlignment.Near)
        End Sub

        Public Shared Sub PrintRight(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal ulColumnLine As Integer, ByVal isUnderLine As Boolean, ByVal lineConsider As Boolean, ByRef lineOption As Boolean)
            PrintAligned(printer, text, codePage, ulColumnLine, isUnderLine, lineConsider, lineOption, StringAlignment.Far)
        End Sub

        Public Shared Sub PrintInCenter(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal ulColumnLine As Integer, ByVal isUnderLine As Boolean, ByVal lineConsider As Boolean, ByRef lineOption As Boolean)
            PrintAligned(printer, text, codePage, ulColumnLine, isUnderLine, lineConsider, lineOption, StringAlignment.Center)
        End Sub

        ''' <summary>
        ''' Prints the text from the left over as many rows as it needs, breaking at spaces (or in a
        ''' word longer than a row). lineConsider makes no difference here.
        ''' </summary>
        Public Shared Sub PrintAcrossPage(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal ulColumnLine As Integer, ByVal isUnderLine As Boolean, ByVal lineConsider As Boolean, ByRef lineOption As Boolean)
            UseCodePage(printer, codePage)
            Dim rows As List(Of String) = WrapText(NotNull(text), LineChars(printer))
            lineOption = (rows.Count > 1)
            For Each row As String In rows
                SendRow(printer, Underlined(row, ulColumnLine, isUnderLine))
            Next
        End Sub

        ''' <summary>
        ''' Left text from the first column, right text ending at the last column.
        ''' </summary>
        Public Shared Sub PrintLeftRight(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal codePage As Integer, ByVal leftText As String, ByVal rightText As String, ByVal ulColumnLine As Integer, ByVal isUnderLine As Boolean, ByVal lineConsider As Boolean, ByRef lineOption As Boolean)
            UseCodePage(printer, codePage)
            Dim lineWidth As Integer = LineChars(printer)
            rightText = NotNull(rightText)
            Dim values As New List(Of KeyValuePair(Of Integer, String))
            values.Add(New KeyValuePair(Of Integer, String)(lineWidth - DisplayWidth(rightText), rightText))
            PrintColumns(printer, leftText, values, ulColumnLine, isUnderLine, lineConsider, lineOption)
        End Sub

        ''' <summary>
        ''' Left text in the first half, centre text centred in the third quarter, right text ending
        ''' at the last column.
        ''' </summary>
        Public Shared Sub PrintIn3Column(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal codePage As Integer, ByVal leftText As String, ByVal centerText As String, ByVal rightText As String, ByVal ulColumnLine As Integer, ByVal isUnderLine As Boolean, ByVal lineConsider As Boolean, ByRef lineOption As Boolean)
            UseCodePage(printer, codePage)
            Dim lineWidth As Integer = LineChars(printer)
            centerText = NotNull(centerText)
            rightText = NotNull(rightText)
            Dim centerMiddle As Double = lineWidth * (ThreeColumnLeftPart + ThreeColumnCenterPart / 2)
            Dim values As New List(Of KeyValuePair(Of Integer, String))
            values.Add(New KeyValuePair(Of Integer, String)(CInt(Math.Floor(centerMiddle - DisplayWidth(centerText) / 2)), centerText))
            values.Add(New KeyValuePair(Of Integer, String)(lineWidth - DisplayWidth(rightText), rightText))
            PrintColumns(printer, leftText, values, ulColumnLine, isUnderLine, lineConsider, lineOption)
        End Sub

        ''' <summary>
        ''' Name in the first 40% of the line, then the three values, each right-aligned in its own
        ''' fifth of the line.
        ''' </summary>
        Public Shared Sub PrintIn4Column(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal codePage As Integer, ByVal nameText As String, ByVal leftText As String, ByVal centerText As String, ByVal rightText As String, ByVal ulColumnLine As Integer, ByVal isUnderLine As Boolean, ByVal lineConsider As Boolean, ByRef lineOption As Boolean)
            UseCodePage(printer, codePage)
            Dim lineWidth As Integer = LineChars(printer)
            Dim valueTexts() As String = {NotNull(leftText), NotNull(centerText), NotNull(rightText)}
            Dim values As New List(Of KeyValuePair(Of Integer, String))
            For i As Integer = 0 To 2
                Dim columnEnd As Integer = CInt(Math.Round(lineWidth * (FourColumnNamePart + FourColumnValuePart * (i + 1))))
                values.Add(New KeyValuePair(Of Integer, String)(columnEnd - DisplayWidth(valueTexts(i)), valueTexts(i)))
            Next
            PrintColumns(printer, nameText, values, ulColumnLine, isUnderLine, lineConsider, lineOption)
        End Sub
#End Region

#Region "Paper"
        ''' <summary>Feeds the given number of blank lines.</summary>
        Public Shared Sub FeedPrinterPaper(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal lines As Integer)
            If lines <= 0 Then Exit Sub
            printer.PrintNormal(ReceiptStation, EscapeText & lines.ToString(CultureInfo.InvariantCulture) & "lF")
        End Sub

        ''' <summary>A row of '=' across the paper.</summary>
        Public Shared Sub PrintDoubleDotLineAcrossPage(ByVal printer As COPTRLib.OPOSPOSPrinterClass)
            SendRow(printer, New String("="c, LineChars(printer)))
        End Sub

        ''' <summary>A row of '-' across the paper.</summary>
        Public Shared Sub PrintDotLineAcrossPage(ByVal printer As COPTRLib.OPOSPOSPrinterClass)
            SendRow(printer, New String("-"c, LineChars(printer)))
        End Sub

        ''' <summary>Prints the logo stored in the printer as bitmap 1 (ESC|1B).</summary>
        Public Shared Sub PrintBitmapLogo(ByVal printer As COPTRLib.OPOSPOSPrinterClass)
            printer.PrintNormal(ReceiptStation, EscapeText & "1B")
        End Sub

        ''' <summary>Feeds the paper to the cutter and cuts it fully (ESC|100fP).</summary>
        Public Shared Sub FeedAndCutPaper(ByVal printer As COPTRLib.OPOSPOSPrinterClass)
            printer.PrintNormal(ReceiptStation, EscapeText & "100fP")
        End Sub
#End Region

#Region "Layout"
        Private Shared Function NotNull(ByVal text As String) As String
            If text Is Nothing Then Return ""
            Return text
        End Function

        Private Shared Sub UseCodePage(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal codePage As Integer)
            If codePage > 0 AndAlso printer.CharacterSet <> codePage Then
                printer.CharacterSet = codePage
            End If
        End Sub

        Private Shared Function LineChars(ByVal printer As COPTRLib.OPOSPOSPrinterClass) As Integer
            Return Math.Max(1, printer.RecLineChars)
        End Function

        Private Shared Sub SendRow(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal row As String)
            printer.PrintNormal(ReceiptStation, row & vbLf)
        End Sub

        Private Shared Function Underlined(ByVal text As String, ByVal ulColumnLine As Integer, ByVal isUnderLine As Boolean) As String
            If Not isUnderLine OrElse text.Trim().Length = 0 Then Return text
            Return EscapeText & Math.Max(1, ulColumnLine).ToString(CultureInfo.InvariantCulture) & "uC" & text & EscapeText & "N"
        End Function

        ''' <summary>
        ''' Columns the text takes on paper: one per text element, so a combining mark (Thai
        ''' vowels above and below, tone marks) takes none of its own.
        ''' </summary>
        Friend Shared Function DisplayWidth(ByVal text As String) As Integer
            If String.IsNullOrEmpty(text) Then Return 0
            Return StringInfo.ParseCombiningCharacters(text).Length
        End Function

        ''' <summary>The first columns of the text, at most maxWidth wide.</summary>
        Private Shared Function CutToWidth(ByVal text As String, ByVal maxWidth As Integer) As String
            Dim elementStarts() As Integer = StringInfo.ParseCombiningCharacters(text)
            If elementStarts.Length <= maxWidth Then Return text
            If maxWidth <= 0 Then Return ""
            Return text.Substring(0, elementStarts(maxWidth))
        End Function

        ''' <summary>
        ''' Splits the text into rows of at most rowWidth columns, breaking after spaces where it can.
        ''' </summary>
        Private Shared Function WrapText(ByVal text As String, ByVal rowWidth As Integer) As List(Of String)
            Dim rows As New List(Of String)
            Dim remaining As String = text.TrimEnd()
            Do While DisplayWidth(remaining) > rowWidth
                Dim piece As String = CutToWidth(remaining, rowWidth)
                Dim breakAt As Integer = piece.Length
                If remaining(piece.Length) <> " "c Then
                    Dim lastSpace As Integer = piece.LastIndexOf(" "c)
                    If lastSpace > 0 Then breakAt = lastSpace
                End If
                rows.Add(remaining.Substring(0, breakAt).TrimEnd())
                remaining = remaining.Substring(breakAt).TrimStart()
            Loop
            If remaining.Length > 0 OrElse rows.Count = 0 Then rows.Add(remaining)
            Return rows
        End Function

        Private Shared Sub PrintAligned(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal ulColumnLine As Integer, ByVal isUnderLine As Boolean, ByVal lineConsider As Boolean, ByRef lineOption As Boolean, ByVal alignment As StringAlignment)
            UseCodePage(printer, codePage)
            Dim lineWidth As Integer = LineChars(printer)
            text = NotNull(text)
            lineOption = (DisplayWidth(text) > lineWidth)

            Dim rows As List(Of String)
            If lineOption AndAlso lineConsider Then
                rows = New List(Of String) From {CutToWidth(text, lineWidth)}
            Else
                rows = WrapText(text, lineWidth)
            End If

            For Each row As String In rows
                Dim padding As Integer = 0
                Select Case alignment
                    Case StringAlignment.Far
                        padding = lineWidth - DisplayWidth(row)
                    Case StringAlignment.Center
                        padding = (lineWidth - DisplayWidth(row)) \ 2
                End Select
                SendRow(printer, New String(" "c, Math.Max(0, padding)) & Underlined(row, ulColumnLine, isUnderLine))
            Next
        End Sub

        ''' <summary>
        ''' One row of columns: firstText from column 0, then each value at its start column (moved
        ''' right past the text before it when they would touch). The first text stops one column
        ''' before the first value; when it is longer it is cut (lineConsider) or printed on rows of
        ''' its own, and the row of values follows.
        ''' </summary>
        Private Shared Sub PrintColumns(ByVal printer As COPTRLib.OPOSPOSPrinterClass, ByVal firstText As String, ByVal values As List(Of KeyValuePair(Of Integer, String)), ByVal ulColumnLine As Integer, ByVal isUnderLine As Boolean, ByVal lineConsider As Boolean, ByRef lineOption As Boolean)
            Dim lineWidth As Integer = LineChars(printer)
            firstText = NotNull(firstText)

            Dim firstLimit As Integer = lineWidth
            For Each value As KeyValuePair(Of Integer, String) In values
                If value.Value.Length > 0 Then firstLimit = Math.Min(firstLimit, value.Key - 1)
            Next
            firstLimit = Math.Max(0, firstLimit)

            lineOption = (DisplayWidth(firstText) > firstLimit)
            If lineOption Then
                If lineConsider Then
                    firstText = CutToWidth(firstText, firstLimit)
                Else
                    For Each row As String In WrapText(firstText, lineWidth)
                        SendRow(printer, Underlined(row, ulColumnLine, isUnderLine))
                    Next
                    firstText = ""
                End If
            End If

            Dim line As New StringBuilder(Underlined(firstText, ulColumnLine, isUnderLine))
            Dim usedColumns As Integer = DisplayWidth(firstText)
            For Each value As KeyValuePair(Of Integer, String) In values
                If value.Value.Length = 0 Then Continue For
                Dim startColumn As Integer = value.Key
                If usedColumns > 0 Then startColumn = Math.Max(startColumn, usedColumns + 1)
                If startColumn < usedColumns Then startColumn = usedColumns
                If startColumn > usedColumns Then
                    line.Append(" "c, startColumn - usedColumns)
                End If
                line.Append(Underlined(value.Value, ulColumnLine, isUnderLine))
                usedColumns = startColumn + DisplayWidth(value.Value)
            Next
            If usedColumns > lineWidth Then lineOption = True
            If lineOption AndAlso Not lineConsider AndAlso usedColumns = 0 Then Exit Sub
            SendRow(printer, line.ToString())
        End Sub
#End Region
    End Class
End Namespace
