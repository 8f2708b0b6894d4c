' Stand-in for the maker's pRoMiSeUtil library: date and text helpers for SQL and display, the
' printed receipt number and the business day. A Module, so callers reach its members both as
' pRoMiSeUtil.X and pRoMiSeUtil.pRoMiSeUtil.X. Only the members that POSFrontReport uses are here.
Namespace pRoMiSeUtil

    Public Module pRoMiSeUtil

        ''' <summary>
        ''' A quoted MySQL date literal, e.g. '2026-12-15'. Callers paste it into SQL as it is.
        ''' </summary>
        Public Function FormatDateForMySQL(ByVal dateValue As Date) As String
            Return "'" & dateValue.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>
        ''' A quoted MySQL date-time literal, e.g. '2026-12-15 14:30:00'.
        ''' </summary>
        Public Function FormatDateTimeForMySQL(ByVal dateTimeValue As Date) As String
            Return "'" & dateTimeValue.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>
        ''' The date in the given format and culture (e.g. "th-TH" gives Buddhist-era years). An
        ''' empty or unknown culture name uses the invariant culture.
        ''' </summary>
        Public Function FormatDateTimeForDisplay(ByVal dateValue As Date, ByVal formatString As String, ByVal cultureName As String) As String
            Dim culture As System.Globalization.CultureInfo
            Try
                If String.IsNullOrEmpty(cultureName) Then
                    culture = System.Globalization.CultureInfo.InvariantCulture
                Else
                    culture = New System.Globalization.CultureInfo(cultureName)
                End If
            Catch ex As ArgumentException
                culture = System.Globalization.CultureInfo.InvariantCulture
            End Try
            Return dateValue.ToString(formatString, culture)
        End Function

        ''' <summary>
        ''' The printed receipt number. resetType says when the running number starts again:
        ''' 0 never (header/ID), 1 every month (header + yyMM/ID), 2 every year (header + yy/ID).
        ''' For example header "INV", reset 1, 2026, 12, ID 88 gives "INV2612/88".
        ''' </summary>
        Public Function GetReceiptHeader(ByVal documentTypeHeader As String, ByVal resetType As Integer, ByVal receiptYear As Integer, _
                                         ByVal receiptMonth As Integer, ByVal receiptID As Integer) As String
            Dim header As String = If(documentTypeHeader, "")
            Select Case resetType
                Case 1
                    Return header & (receiptYear Mod 100).ToString("00") & receiptMonth.ToString("00") & "/" & receiptID
                Case 2
                    Return header & (receiptYear Mod 100).ToString("00") & "/" & receiptID
                Case Else
                    Return header & "/" & receiptID
            End Select
        End Function

        ''' <summary>
        ''' The business day of a moment, from the shop's open and close hours (only their time of
        ''' day counts). When the shop closes after midnight (close earlier than open), a moment up
        ''' to the close time belongs to the day before; otherwise it is the calendar day.
        ''' </summary>
        Public Function GetOperateDay(ByVal dateTimeValue As Date, ByVal openHour As Date, ByVal closeHour As Date) As Date
            If closeHour.TimeOfDay < openHour.TimeOfDay AndAlso dateTimeValue.TimeOfDay <= closeHour.TimeOfDay Then
                Return dateTimeValue.Date.AddDays(-1)
            End If
            Return dateTimeValue.Date
        End Function

        ''' <summary>
        ''' Text made safe inside a '...' literal of MySQL or of a DataTable filter: quotes are
        ''' doubled and backslashes escaped.
        ''' </summary>
        Public Function ReplaceSuitableStringForSQL(ByVal text As String) As String
            If text Is Nothing Then Return ""
            Return text.Replace("\", "\\").Replace("'", "''")
        End Function

        ''' <summary>
        ''' Puts each row's sale-mode prefix on its product name, in place. The prefix goes before
        ''' the name, or after it when the row's PositionPrefix is 1. Rows with no prefix keep
        ''' their name.
        ''' </summary>
        Public Sub SetProductNameBySaleMode(ByVal dataTable As DataTable, ByVal productNameColumn As String, ByVal prefixTextColumn As String)
            If dataTable Is Nothing Then Exit Sub
            If Not dataTable.Columns.Contains(productNameColumn) OrElse Not dataTable.Columns.Contains(prefixTextColumn) Then Exit Sub
            Dim hasPosition As Boolean = dataTable.Columns.Contains("PositionPrefix")
            For Each row As DataRow In dataTable.Rows
                If row.RowState = DataRowState.Deleted Then Continue For
                If IsDBNull(row(prefixTextColumn)) Then Continue For
                Dim prefixText As String = CStr(row(prefixTextColumn)).Trim()
                If prefixText = "" Then Continue For
                Dim productName As String = ""
                If Not IsDBNull(row(productNameColumn)) Then productName = CStr(row(productNameColumn))
                Dim prefixAfterName As Boolean = False
                If hasPosition AndAlso Not IsDBNull(row("PositionPrefix")) AndAlso IsNumeric(row("PositionPrefix")) Then
                    prefixAfterName = (CInt(row("PositionPrefix")) = 1)
                End If
                If prefixAfterName Then
                    row(productNameColumn) = productName & " " & prefixText
                Else
                    row(productNameColumn) = prefixText & " " & productName
                End If
            Next
        End Sub

        ''' <summary>
        ''' True when the table lists the field: either a SHOW FIELDS result (a row whose Field is
        ''' the name) or a table that has a column of that name. Names are compared without case.
        ''' </summary>
        Public Function HasFieldInDataTable(ByVal fieldTable As DataTable, ByVal fieldName As String) As Boolean
            If fieldTable Is Nothing OrElse String.IsNullOrEmpty(fieldName) Then Return False
            If fieldTable.Columns.Contains("Field") Then
                For Each row As DataRow In fieldTable.Rows
                    If row.RowState = DataRowState.Deleted Then Continue For
                    If Not IsDBNull(row("Field")) AndAlso String.Equals(CStr(row("Field")), fieldName, StringComparison.OrdinalIgnoreCase) Then
                        Return True
                    End If
                Next
                Return False
            End If
            Return fieldTable.Columns.Contains(fieldName)
        End Function

        ''' <summary>
        ''' True when startTime &lt;= checkTime &lt;= endTime.
        ''' </summary>
        Public Function IsTimeBetween(ByVal checkTime As Date, ByVal startTime As Date, ByVal endTime As Date) As Boolean
            Return checkTime >= startTime AndAlso checkTime <= endTime
        End Function

    End Module

End Namespace
