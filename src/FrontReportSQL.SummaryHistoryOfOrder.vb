' Builds a report table of front-function counts per shop, with one text column per front function
' and a final "Summary" row that totals each column. The front-function table sets the columns.
' The same table must reach both helpers, so every cell a row touches exists. Each shop row is
' filled from the history rows whose ShopID matches it. The same counts are added into the summary
' row, which is appended last.
Imports MySql.Data.MySqlClient
Imports POSMySQL
Imports POSDBSQLFront
Imports FrontUtil

Partial Friend Class FrontReportSQL

#Region "SUMMARY HISTORY ORDER"
    Private Function CreateDataTableForAllSummaryHistoryOrder(ByVal dtFrontFunctionColumn As DataTable) As DataTable
        Dim dtResult As New DataTable
        dtResult.Columns.Add("ProductLevelID", Type.GetType("System.Int32"))
        dtResult.Columns.Add("ProductLevelCode", Type.GetType("System.String"))
        dtResult.Columns.Add("ProductLevelName", Type.GetType("System.String"))

        Dim iRowFrontFunction As Integer
        For iRowFrontFunction = 0 To dtFrontFunctionColumn.Rows.Count - 1
            ' Column names are "FrontFunction_" plus the ID, so ID 7 gives "FrontFunction_7". The
            ' columns are strings, so counts are stored already formatted.
            dtResult.Columns.Add("FrontFunction_" & dtFrontFunctionColumn.Rows(iRowFrontFunction)("FrontFunctionID"), Type.GetType("System.String"))
        Next
        Return dtResult
    End Function

    Private Function DataRowForAllSummaryHistoryOrderDataTable(ByVal shopID As Integer, ByVal shopCode As String, ByVal shopName As String, ByVal dtFrontFunctionColumn As DataTable, ByVal dtHistoryResult As DataTable) As DataRow
        Dim drResult As DataRow
        drResult = dtHistoryResult.NewRow
        drResult("ProductLevelID") = shopID
        drResult("ProductLevelCode") = shopCode
        drResult("ProductLevelName") = shopName

        Dim iRowFrontFunction As Integer
        For iRowFrontFunction = 0 To dtFrontFunctionColumn.Rows.Count - 1
            ' Each function cell starts as an empty string, so a function with no history shows
            ' blank rather than DBNull.
            drResult.Item("FrontFunction_" & dtFrontFunctionColumn.Rows(iRowFrontFunction)("FrontFunctionID")) = ""
        Next
        Return drResult
    End Function

    Public Function GenerateResultAllHistoryOrderDataTable(ByVal dtShopData As DataTable, ByVal dtFrontFunctionColumn As DataTable, ByVal dtHistoryData As DataTable) As DataTable
        Dim dtResult As DataTable = CreateDataTableForAllSummaryHistoryOrder(dtFrontFunctionColumn)
        ' With no history rows the caller gets the columns but no rows, not even the summary.
        If dtHistoryData.Rows.Count = 0 Then
            Return dtResult
        End If

        Dim iRowShop, iRowFrontFunction, iValue As Integer
        Dim drFrontFunctionRow() As DataRow
        Dim drShopResult, drSummaryResult As DataRow
        ' The summary row uses ID -1. It is created before the loop but added only after every
        ' shop row, so it is always last.
        drSummaryResult = DataRowForAllSummaryHistoryOrderDataTable(-1, "", "Summary", dtFrontFunctionColumn, dtResult)


        For iRowShop = 0 To dtShopData.Rows.Count - 1
            drShopResult = DataRowForAllSummaryHistoryOrderDataTable(dtShopData.Rows(iRowShop)("ProductLevelID"), dtShopData.Rows(iRowShop)("ProductLevelCode"), dtShopData.Rows(iRowShop)("ProductLevelName"), dtFrontFunctionColumn, dtResult)
            dtResult.Rows.Add(drShopResult)

            drFrontFunctionRow = dtHistoryData.Select("ShopID = " & dtShopData.Rows(iRowShop)("ProductLevelID"))
            For iRowFrontFunction = 0 To drFrontFunctionRow.Length - 1
                ' If several history rows share a shop and function, the last one overwrites this
                ' cell, yet each is still added to the summary.
                drShopResult.Item("FrontFunction_" & drFrontFunctionRow(iRowFrontFunction)("FrontFunctionID")) = Format(drFrontFunctionRow(iRowFrontFunction)("NumberFrontFunction"), clsUtilData.StringFormat_Amount)
                ' The summary cell starts as "", which IsNumeric rejects, so the first count adds
                ' to 0. If shop A has 3 and shop B has 4, the cell reads 3, then 7.
                If IsDBNull(drSummaryResult.Item("FrontFunction_" & drFrontFunctionRow(iRowFrontFunction)("FrontFunctionID"))) OrElse Not IsNumeric(drSummaryResult.Item("FrontFunction_" & drFrontFunctionRow(iRowFrontFunction)("FrontFunctionID"))) Then
                    iValue = 0
                Else
                    iValue = drSummaryResult.Item("FrontFunction_" & drFrontFunctionRow(iRowFrontFunction)("FrontFunctionID"))
                End If
                iValue += drFrontFunctionRow(iRowFrontFunction)("NumberFrontFunction")
                drSummaryResult.Item("FrontFunction_" & drFrontFunctionRow(iRowFrontFunction)("FrontFunctionID")) = Format(iValue, clsUtilData.StringFormat_Amount)
            Next
        Next
        dtResult.Rows.Add(drSummaryResult)

        Return dtResult
    End Function
#End Region

End Class
