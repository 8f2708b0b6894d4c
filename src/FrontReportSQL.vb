' Runs report-related queries through a CDBUtil supplied at construction. The permission check
' joins staff, role and permission tables for one staff member. The order-history method forwards
' its arguments to a fuller history builder.
Imports POSMySQL.POSControl
Imports MySql.Data.MySqlClient


Partial Class FrontReportSQL
    ''' <summary>
    ''' Set only by the constructor. Every query here runs through it, so it must be non-null before
    ''' either method is called.
    ''' </summary>
    Private DBUtil As CDBUtil


    Public Sub New(ByVal newDBUtil As CDBUtil)
        DBUtil = newDBUtil
    End Sub


    Public Function IsStaffHasThisPermission(ByVal objCnn As MySqlConnection, ByVal staffID As Integer, ByVal permission As String) As Boolean

        ' Staff ID 1 is granted every permission without querying the database.
        If staffID = 1 Then
            Return True
        Else


            Dim fieldstr As String
            Dim dt As DataTable
            ' Only staff with Deleted = 0 and Activated = 1 match. The permission text is escaped,
            ' and a null permission becomes an empty string.
            fieldstr = "Select pItem.PermissionItemParam as PermissionName, sf.StaffID as StaffID " & _
            "FROM Staffs sf, StaffRole sr, StaffPermission sp, PermissionItem pItem " & _
            "Where sf.StaffID = " & staffID & " " & _
            "AND sf.StaffRoleID = sr.StaffRoleID " & _
            "AND   sr.StaffRoleID = sp.StaffRoleID " & _
            "AND sp.PermissionItemID = pItem.PermissionItemID " & _
            "AND   sf.Deleted = 0 " & _
            "AND sf.Activated = 1 " & _
            "AND pItem.PermissionItemParam = '" & MySqlHelper.EscapeString(If(permission, "")) & "' "


            dt = DBUtil.List(fieldstr, objCnn)
            ' Any matching row grants the permission. Several roles or duplicate rows still return
            ' True.
            If dt.Rows.Count = 0 Then
                Return False
            Else
                Return True
            End If


        End If

    End Function


    Public Function CreateHistoryOfOrderReport(ByVal objCnn As MySqlConnection, ByVal shopID As Integer, _
                                                 ByVal startSaleDate As String, ByVal endSaleDate As String, ByVal fSystemType As Integer, ByVal posComID As Integer, _
                                                 ByVal viewMoveTable As Boolean, ByVal viewMoveOrder As Boolean, ByVal viewDeleteOrder As Boolean, _
                                                 ByVal dtHistoryOfChangeDetail As DataTable, ByVal dtHistoryOfMoveOrder As DataTable, _
                                                 ByVal dtHistoryOfMoveTable As DataTable, ByVal langID As Integer, ByRef displayDetailForChangeCombineTable As Boolean, ByRef displayDetailType() As Boolean) As DataTable

        ' The shop ID is passed as a string, along with False and two new empty tables. The ByRef
        ' display flags pass straight through, so the callee can set them for the caller.
        Return CreateAllHistoryOfOrderReport(objCnn, CStr(shopID), startSaleDate, endSaleDate, fSystemType, posComID, _
                                             viewMoveTable, viewMoveOrder, viewDeleteOrder, _
                                             dtHistoryOfChangeDetail, dtHistoryOfMoveOrder, dtHistoryOfMoveTable, langID, False, _
                                             displayDetailForChangeCombineTable, displayDetailType, New DataTable, New DataTable)

    End Function


End Class
