Imports System.IO
Imports FrontUtil

Public Class PrintTests

    ''' <summary>
    ''' The time-range report of one bill (90.00, paid 10:15) printed on the Windows printer "PDF"
    ''' (CUPS cups-pdf, which writes ~/PDF/*.pdf) and on the OPOS printer holds the same lines.
    ''' </summary>
    <Fact>
    Public Sub SameReportOnWindowsPrinterAndOpos()
        TestHost.Reset("INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, ReceiptID, TransactionStatusID, PaidTime, NoCustomer, ReceiptPayPrice) VALUES (1, 1, 2, '2026-12-15', 1, 2, '2026-12-15 10:15', 2, 90)",
                       "INSERT INTO TimeRangeSettingForReport (ReportID, StartTime, EndTime) VALUES (1, '2026-01-01 10:00', '2026-01-01 12:00')")
        ' cups-pdf writes into $HOME/PDF. Creating the folder first keeps GetFiles from throwing
        ' when it does not exist yet.
        Dim folder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Directory.CreateDirectory(folder)
        ' Files already in the folder are left out, so only the PDF from this run is read.
        Dim before As String() = Directory.GetFiles(folder)
        ' False sends the print to the Windows printer named in POSReceiptPrinter.
        clsUtilData.POSPrintReceiptFromOPOS = False
        clsUtilData.POSReceiptPrinter = New ReceiptPrinterData With {.PrinterName = "PDF"}
        Try
            PrintReport()
        Finally
            ' The printer setting is shared; Finally clears it even when printing throws.
            clsUtilData.POSReceiptPrinter = Nothing
        End Try
        Dim pdfText As String = ""
        ' The PDF can appear after PrintReport returns. The loop therefore polls up to 150 × 200
        ' ms = 30 s until the last checked line, Average Per Bill, shows up.
        For i As Integer = 1 To 150
            pdfText = String.Join(vbLf, Directory.GetFiles(folder).Except(before).Select(AddressOf PdfToText))
            If pdfText.Contains("Average Per Bill") Then Exit For
            Threading.Thread.Sleep(200)
        Next
        ' True sends the same report to the OPOS printer, whose output TestHost.PrintedText reads.
        clsUtilData.POSPrintReceiptFromOPOS = True
        PrintReport()
        For Each text As String In {pdfText, TestHost.PrintedText()}
            Assert.Contains("Shop : Shop One", text)
            Assert.Contains("1. 10:00 - 12:00", text)
            ' One bill of 90.00 gives a net total of 90.00 and an average per bill of count 1.00
            ' at 90.00. " +" allows any column padding.
            Assert.Matches("Net Sale Total +90\.00", text)
            Assert.Matches("Average Per Bill +1\.00 +90\.00", text)
        Next
    End Sub

    Private Shared Sub PrintReport()
        Dim day As New Date(2026, 12, 15)
        TestHost.NewReport().PrintSaleReportByTimeRangeProcess(2, "Shop One", "BR1", day, day, 1, False)
    End Sub

    Private Shared Function PdfToText(ByVal pdf As String) As String
        ' -layout keeps columns side by side as on paper, and "-" sends the text to standard
        ' output.
        Dim reader As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        ' Reading to the end before WaitForExit keeps the child from blocking on a full output
        ' pipe.
        Dim text As String = reader.StandardOutput.ReadToEnd()
        reader.WaitForExit()
        Return text
    End Function

End Class
