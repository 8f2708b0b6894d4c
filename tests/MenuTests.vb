''' <summary>
''' Checks that each button on the front report menu opens the report form listed for it. The menu
''' is shown as a dialog. Inside its callback every listed button is clicked under a nested dialog
''' call that records the type name of the form it opens. The recorded map must equal the expected
''' one.
''' </summary>
Public Class MenuTests

    <Fact>
    Public Sub EveryMenuButtonOpensItsReport()
        TestHost.Reset()
        ' X and Z reading share one form type, as do the two session buttons.
        Dim expected As New Dictionary(Of String, String) From {
            {"xcmdOrderDetailForCompleteTransaction", "frmDisplayOrderDetail"}, {"xcmdHistoryOfOrder", "frmDisplayHistoryOrderReport"},
            {"xcmdPrintBillDetail", "frmDisplayReprintBillReport"}, {"xcmdFrontStock", "frmDisplayStockInSale"},
            {"xcmdSummaryStockByDocumentType", "frmDisplayStockByEachDocumentType"}, {"xcmdOrderBookRecord", "frmDisplayOrderBookRecordReport"},
            {"xcmdReturnProduct", "frmDisplayReturnProductReport"}, {"xcmdTelralixFrontStock", "frmDisplayTelralixStockInSale"},
            {"xcmdSaleByProduct", "frmSaleByProductReport"}, {"xcmdListPaymentNote", "frmListPaymentNote"},
            {"xcmdSaleByTimeRange", "frmTimeRangeSaleReport"}, {"xcmdProductFromDeposit", "frmDisplayProductFromDepositTransactiont"},
            {"xcmdXReading", "frmSaleStaticXZReport"}, {"xcmdZReading", "frmSaleStaticXZReport"},
            {"xcmdCompleteSession", "SessionListForm"}, {"xcmdAllSessionInOneDay", "SessionListForm"}}
        Dim opened As New Dictionary(Of String, String)
        TestHost.WithDialog(Sub() TestHost.NewReport().DisplayFrontReportForm(),
                            Sub(menu)
                                For Each buttonName As String In expected.Keys
                                    ' Find searches nested containers; indexing (0) throws if the
                                    ' name is not on the menu.
                                    Dim button As Button = DirectCast(menu.Controls.Find(buttonName, True)(0), Button)
                                    TestHost.WithDialog(Sub() button.PerformClick(), Sub(report) opened(buttonName) = report.GetType().Name)
                                Next
                            End Sub)
        ' Dictionary equality also fails when a click opened no form, since its key is then
        ' missing.
        Assert.Equal(expected, opened)
    End Sub

End Class
