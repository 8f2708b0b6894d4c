Public Class MenuTests

    <Fact>
    Public Sub MenuButtonOpensItsReport()
        TestHost.Reset()
        Dim opened As Form = Nothing
        TestHost.WithDialog(Sub() TestHost.NewReport().DisplayFrontReportForm(),
                            Sub(menu) TestHost.WithDialog(Sub() DirectCast(menu, POSFrontReport.frmMainSelectReport).xcmdListPaymentNote.PerformClick(),
                                                          Sub(report) opened = report))
        Assert.IsType(Of POSFrontReport.frmListPaymentNote)(opened)
    End Sub

End Class
