' Stand-in for the OPOS POSPrinter COM interop (COPTRLib), a device.
' OPOSPOSPrinterClass is a plain receipt printer that prints into a text file: every printed
' line is appended (UTF-8) to the file named by the environment variable POS_OPOS_OUTPUT, or
' to POSOposReceipt.txt in the temp folder when it is not set. OPOS escape sequences
' (ESC "|" ... ) are not printed: "ESC|#lF" feeds # blank lines, "ESC|#fP" / "ESC|#P" (paper
' cut) write a line holding only a form feed (Chr(12)), "ESC|#B" (stored bitmap) writes the
' line "[bitmap #]"; the others (fonts, underline, alignment) only change the look and are
' dropped. Lines longer than RecLineChars wrap, as on paper. Methods return OPOS result codes.
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace COPTRLib

    Public Class OPOSPOSPrinterClass

        Public Const OPOS_SUCCESS As Integer = 0
        Public Const OPOS_E_CLOSED As Integer = 101
        Public Const OPOS_E_NOTCLAIMED As Integer = 103
        Public Const OPOS_E_ILLEGAL As Integer = 106
        Public Const PTR_S_RECEIPT As Integer = 2
        Public Const PTR_TP_TRANSACTION As Integer = 11
        Public Const PTR_TP_NORMAL As Integer = 12

        Private Const OutputSettingName As String = "POS_OPOS_OUTPUT"
        Private Const LineCharsSettingName As String = "POS_OPOS_LINE_CHARS"
        Private Const DefaultLineChars As Integer = 42
        Private Const EscapeChar As Char = ChrW(27)

        Private isOpened As Boolean
        Private isClaimed As Boolean
        Private inTransaction As Boolean
        Private pendingLine As New StringBuilder()
        Private transactionLines As New List(Of String)

        ''' <summary>True while the device is queued asynchronously; the stand-in always writes at once.</summary>
        Public Property AsyncMode As Boolean

        ''' <summary>Character set (code page) of the text sent; kept as told, the file is UTF-8.</summary>
        Public Property CharacterSet As Integer

        ''' <summary>Characters per receipt line (POS_OPOS_LINE_CHARS, default 42).</summary>
        Public Property RecLineChars As Integer

        Public Sub New()
            Dim lineChars As Integer
            If Integer.TryParse(Environment.GetEnvironmentVariable(LineCharsSettingName), lineChars) AndAlso lineChars > 0 Then
                RecLineChars = lineChars
            Else
                RecLineChars = DefaultLineChars
            End If
        End Sub

        Public ReadOnly Property Claimed As Boolean
            Get
                Return isClaimed
            End Get
        End Property

        Public Function Open(ByVal deviceName As String) As Integer
            isOpened = True
            Return OPOS_SUCCESS
        End Function

        Public Function ClaimDevice(ByVal timeout As Integer) As Integer
            If Not isOpened Then Return OPOS_E_CLOSED
            isClaimed = True
            Return OPOS_SUCCESS
        End Function

        ''' <summary>
        ''' Starts (PTR_TP_TRANSACTION, 11) or ends and prints (PTR_TP_NORMAL, 12) a transaction:
        ''' lines printed in between are held and written together at the end.
        ''' </summary>
        Public Function TransactionPrint(ByVal station As Integer, ByVal control As Integer) As Integer
            If Not isClaimed Then Return OPOS_E_NOTCLAIMED
            Select Case control
                Case PTR_TP_TRANSACTION
                    inTransaction = True
                Case PTR_TP_NORMAL
                    inTransaction = False
                    WriteLines(transactionLines)
                    transactionLines.Clear()
                Case Else
                    Return OPOS_E_ILLEGAL
            End Select
            Return OPOS_SUCCESS
        End Function

        ''' <summary>
        ''' Prints the data on the station. A line is complete at LF; the rest waits for the next call.
        ''' </summary>
        Public Function PrintNormal(ByVal station As Integer, ByVal data As String) As Integer
            If Not isClaimed Then Return OPOS_E_NOTCLAIMED
            Dim printedLines As New List(Of String)
            Dim i As Integer = 0
            data = If(data, "")
            Do While i < data.Length
                Dim c As Char = data(i)
                If c = EscapeChar AndAlso i + 1 < data.Length AndAlso data(i + 1) = "|"c Then
                    i = ReadEscapeSequence(data, i + 2, printedLines)
                ElseIf c = vbLf Then
                    If Not FlushPendingLine(printedLines) Then printedLines.Add("")
                    i += 1
                ElseIf c = vbCr Then
                    i += 1
                Else
                    pendingLine.Append(c)
                    i += 1
                End If
            Loop

            If inTransaction Then
                transactionLines.AddRange(printedLines)
            Else
                WriteLines(printedLines)
            End If
            Return OPOS_SUCCESS
        End Function

        ''' <summary>
        ''' Reads one escape sequence (an optional number, then lower-case letters and one upper-case
        ''' letter) starting after "ESC|" and acts on it. Returns the index after the sequence.
        ''' </summary>
        Private Function ReadEscapeSequence(ByVal data As String, ByVal start As Integer, ByVal printedLines As List(Of String)) As Integer
            Dim i As Integer = start
            Dim number As New StringBuilder()
            Do While i < data.Length AndAlso Char.IsDigit(data(i))
                number.Append(data(i))
                i += 1
            Loop
            Dim code As New StringBuilder()
            Do While i < data.Length
                code.Append(data(i))
                i += 1
                If Char.IsUpper(data(i - 1)) OrElse Not Char.IsLetter(data(i - 1)) Then Exit Do
            Loop

            ' With no number the sequences mean one (line, bitmap) or a full cut.
            Dim count As Integer = 1
            If number.Length > 0 Then Integer.TryParse(number.ToString(), count)
            Select Case code.ToString()
                Case "lF"
                    ' Feeds count lines; pending text is printed as the first of them.
                    If FlushPendingLine(printedLines) Then count -= 1
                    For n As Integer = 1 To count
                        printedLines.Add("")
                    Next
                Case "fP", "P", "sP"
                    FlushPendingLine(printedLines)
                    printedLines.Add(ChrW(12).ToString())
                Case "B"
                    ' A bitmap prints on rows of its own.
                    FlushPendingLine(printedLines)
                    printedLines.Add("[bitmap " & count.ToString(CultureInfo.InvariantCulture) & "]")
            End Select
            Return i
        End Function

        ''' <summary>
        ''' Prints the text waiting for its LF, if any; tells whether there was some.
        ''' </summary>
        Private Function FlushPendingLine(ByVal printedLines As List(Of String)) As Boolean
            If pendingLine.Length = 0 Then Return False
            printedLines.AddRange(WrapLine(pendingLine.ToString()))
            pendingLine.Clear()
            Return True
        End Function

        ''' <summary>
        ''' Splits a line wider than RecLineChars, counting display columns (combining marks such
        ''' as Thai vowel and tone marks take no column). Trailing spaces are not kept.
        ''' </summary>
        Private Function WrapLine(ByVal line As String) As List(Of String)
            Dim lines As New List(Of String)
            Dim current As New StringBuilder()
            Dim columns As Integer = 0
            Dim elements As TextElementEnumerator = StringInfo.GetTextElementEnumerator(line)
            Do While elements.MoveNext()
                Dim element As String = elements.GetTextElement()
                If columns >= RecLineChars AndAlso RecLineChars > 0 Then
                    lines.Add(current.ToString().TrimEnd())
                    current.Clear()
                    columns = 0
                End If
                current.Append(element)
                columns += 1
            Loop
            lines.Add(current.ToString().TrimEnd())
            Return lines
        End Function

        Private Sub WriteLines(ByVal lines As List(Of String))
            If lines.Count = 0 Then Exit Sub
            Dim outputPath As String = Environment.GetEnvironmentVariable(OutputSettingName)
            If String.IsNullOrEmpty(outputPath) Then
                outputPath = Path.Combine(Path.GetTempPath(), "POSOposReceipt.txt")
            End If
            Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(outputPath))
            If Not String.IsNullOrEmpty(folder) Then Directory.CreateDirectory(folder)
            File.AppendAllLines(outputPath, lines, New UTF8Encoding(False))
        End Sub
    End Class
End Namespace
