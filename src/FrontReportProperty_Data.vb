''' <summary>
''' Holds two switches for the sale-by-product report, set up by SetFrontReportProperty from a
''' number and a text value. A number of 1 turns on the comment display. The text is split on "|"
''' when it contains one, otherwise on ",". If element 0 of that split is 1, flexible-product
''' grouping is turned on.
''' </summary>
Class FrontReportProperty_Data
    Public SaleByProduct_IsDisplayCommentOrder As Boolean = False
    Public SaleByProduct_GroupingFlexibleProductByItsChild As Boolean = False
    Public Const FRONTPROPERTY_GROUPINGFLEXIBLEPRODUCT As Integer = 0

    Public Shared Function SetFrontReportProperty(ByVal frontReportValue As Integer, ByVal frontReportTextValue As String) As FrontReportProperty_Data
        Dim tmpFrontReportData As New FrontReportProperty_Data
        If frontReportValue = 1 Then
            tmpFrontReportData.SaleByProduct_IsDisplayCommentOrder = True
        End If
        ' Empty text returns early, leaving grouping at its default of False.
        If frontReportTextValue = "" Then Return tmpFrontReportData

        Dim tmpPropertyArray() As String
        If InStr(frontReportTextValue, "|") > 0 Then
            ' For example, "1|0" and "1,0" both give element 0 as 1.
            tmpPropertyArray = Split(frontReportTextValue, "|")
        Else
            tmpPropertyArray = Split(frontReportTextValue, ",")
        End If
        If pRoMiSeProgramProperty.ProgramPropertyFunction.GetPropertyValueFromArray(tmpPropertyArray, FrontReportProperty_Data.FRONTPROPERTY_GROUPINGFLEXIBLEPRODUCT, 0) = 1 Then
            tmpFrontReportData.SaleByProduct_GroupingFlexibleProductByItsChild = True
        End If

        Return tmpFrontReportData
    End Function
End Class
