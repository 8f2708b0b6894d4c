' Stand-in for the maker's pRoMiSeProgramProperty library: reads program properties from the
' ProgramPropertyValue rows (PropertyID, PropertyValue, PropertyTextValue) that the host loads into
' clsUtilData.POSProgramPropertyList. A Module, as callers use its members without the type name.
' Only the members that POSFrontReport uses are here.
Namespace pRoMiSeProgramProperty

    Public Module ProgramPropertyFunction

        ''' <summary>
        ''' Program property ids. PrintNoValue is property 22, the same id as
        ''' POSTypeClass.ProgramProperty.ModifyPrinter.
        ''' </summary>
        Public Enum ProgramPropertyNo
            PrintNoValue = 22
        End Enum

        ''' <summary>
        ''' PropertyValue of the property, or defaultValue when the list has no such property or
        ''' its value is empty or not a number.
        ''' </summary>
        Public Function GetProgramPropertyValue(ByVal propertyList As DataTable, ByVal propertyID As Integer, ByVal defaultValue As Integer) As Integer
            Dim propertyRow As DataRow = FindProperty(propertyList, propertyID, "PropertyValue")
            If propertyRow Is Nothing Then Return defaultValue
            Dim value As Object = propertyRow("PropertyValue")
            If IsDBNull(value) OrElse Not IsNumeric(value) Then Return defaultValue
            Return CInt(value)
        End Function

        ''' <summary>
        ''' PropertyTextValue of the property, or defaultValue when the list has no such property or
        ''' its text is NULL.
        ''' </summary>
        Public Function GetProgramPropertyTextValue(ByVal propertyList As DataTable, ByVal propertyID As Integer, ByVal defaultValue As String) As String
            Dim propertyRow As DataRow = FindProperty(propertyList, propertyID, "PropertyTextValue")
            If propertyRow Is Nothing Then Return defaultValue
            Dim value As Object = propertyRow("PropertyTextValue")
            If IsDBNull(value) Then Return defaultValue
            Return CStr(value)
        End Function

        ''' <summary>
        ''' Slot index of a split property text as a number, or defaultValue when the slot is
        ''' missing, empty or not a number. For example {"1", "0"}, 0 gives 1.
        ''' </summary>
        Public Function GetPropertyValueFromArray(ByVal propertyValues() As String, ByVal index As Integer, ByVal defaultValue As Integer) As Integer
            If propertyValues Is Nothing OrElse index < 0 OrElse index >= propertyValues.Length Then Return defaultValue
            Dim value As String = propertyValues(index)
            If value Is Nothing Then Return defaultValue
            value = value.Trim()
            If value = "" OrElse Not IsNumeric(value) Then Return defaultValue
            Return CInt(value)
        End Function

        ' The first row of the list with this PropertyID, or Nothing.
        Private Function FindProperty(ByVal propertyList As DataTable, ByVal propertyID As Integer, ByVal valueColumn As String) As DataRow
            If propertyList Is Nothing Then Return Nothing
            If Not propertyList.Columns.Contains("PropertyID") OrElse Not propertyList.Columns.Contains(valueColumn) Then Return Nothing
            For Each propertyRow As DataRow In propertyList.Rows
                If propertyRow.RowState = DataRowState.Deleted Then Continue For
                If Not IsDBNull(propertyRow("PropertyID")) AndAlso CInt(propertyRow("PropertyID")) = propertyID Then
                    Return propertyRow
                End If
            Next
            Return Nothing
        End Function

    End Module

End Namespace
