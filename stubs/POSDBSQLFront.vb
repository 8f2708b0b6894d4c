' Stand-in for the maker's POSDBSQLFront library (SQL helpers of the front program): the few
' helpers the report module calls, each running its SQL on db/schema.sql through CDBUtil.
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSDBSQLFront

    Public Module POSUtilSQL

        ''' <summary>
        ''' Lists the payment types linked to the given property in PayTypeProperty (TypeID,
        ''' PayTypeCode, PayType, DisplayName), ordered by code.
        ''' </summary>
        Public Function ListPaymentThatSetThisPropertyID(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal propertyID As Integer) As DataTable
            Return dbUtil.List("Select pt.TypeID, pt.PayTypeCode, pt.PayType, pt.DisplayName " &
                               "From PayType pt, PayTypeProperty pp " &
                               "Where pp.PayTypeID = pt.TypeID AND pp.PropertyID = @propertyID " &
                               "Order By pt.PayTypeCode, pt.TypeID", conn,
                               New MySqlParameter("@propertyID", propertyID))
        End Function

        ''' <summary>The shop's ProductLevelName, or "" when there is no such shop.</summary>
        Public Function GetShopName(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal shopID As Integer) As String
            Dim dt As DataTable = dbUtil.List("Select ProductLevelName From ProductLevel Where ProductLevelID = @shopID", conn,
                                              New MySqlParameter("@shopID", shopID))
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)("ProductLevelName")) Then
                Return ""
            End If
            Return CStr(dt.Rows(0)("ProductLevelName"))
        End Function

        ''' <summary>The database server's clock, so every terminal prints the same time.</summary>
        Public Function GetServerCurrentDateTime(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection) As DateTime
            Dim dt As DataTable = dbUtil.List("Select Now() as ServerDateTime", conn)
            Return CDate(dt.Rows(0)("ServerDateTime"))
        End Function

        ''' <summary>
        ''' Tells whether a field list holds the field. The list is either a SHOW FIELDS result (one
        ''' row per field in column Field) or a table whose columns are the fields.
        ''' </summary>
        Public Function IsFieldNameExist(ByVal dtField As DataTable, ByVal fieldName As String) As Boolean
            Return pRoMiSeUtil.pRoMiSeUtil.HasFieldInDataTable(dtField, fieldName)
        End Function

        ''' <summary>Tells whether the table in the current database has the field.</summary>
        Public Function IsFieldNameExist(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal tableName As String, ByVal fieldName As String) As Boolean
            Dim dt As DataTable = dbUtil.List("Select COLUMN_NAME From information_schema.COLUMNS " &
                                              "Where TABLE_SCHEMA = Database() AND TABLE_NAME = @tableName AND COLUMN_NAME = @fieldName", conn,
                                              New MySqlParameter("@tableName", tableName), New MySqlParameter("@fieldName", fieldName))
            Return dt.Rows.Count > 0
        End Function

        ''' <summary>
        ''' Logs an error text in ErrorDetail with the server time. It never throws: it is called
        ''' from error handlers, and a failing log must not hide the first error.
        ''' </summary>
        Public Sub InsertErrorDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal errorText As String)
            Try
                dbUtil.sqlExecute("Insert INTO ErrorDetail(ErrorDateTime, ErrorText) VALUES(Now(), @errorText)", conn,
                                  New MySqlParameter("@errorText", errorText))
            Catch ex As Exception
            End Try
        End Sub

    End Module

    Public NotInheritable Class POSProductSQL

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The product groups of one shop as GroupID, GroupCode, GroupName. orderBy is a list of
        ''' ProductGroup columns, e.g. "ProductGroupOrdering, ProductGroupCode".
        ''' </summary>
        Public Shared Function ListProductGroup(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal shopID As Integer, ByVal orderBy As String) As DataTable
            Return dbUtil.List("Select ProductGroupID as GroupID, ProductGroupCode as GroupCode, ProductGroupName as GroupName " &
                               "From ProductGroup Where ProductLevelID = @shopID" & OrderByClause(orderBy), conn,
                               New MySqlParameter("@shopID", shopID))
        End Function

        ''' <summary>The departments of one product group as DeptID, DeptCode, DeptName.</summary>
        Public Shared Function ListProductDept(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal groupID As Integer, ByVal orderBy As String) As DataTable
            Return dbUtil.List("Select ProductDeptID as DeptID, ProductDeptCode as DeptCode, ProductDeptName as DeptName " &
                               "From ProductDept Where ProductGroupID = @groupID" & OrderByClause(orderBy), conn,
                               New MySqlParameter("@groupID", groupID))
        End Function

        ''' <summary>
        ''' The shop whose products this shop uses (ProductLevel.MasterShopID), or the shop itself
        ''' when it has none.
        ''' </summary>
        Public Shared Function GetMasterShopID(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal shopID As Integer) As Integer
            Dim dt As DataTable = dbUtil.List("Select MasterShopID From ProductLevel Where ProductLevelID = @shopID", conn,
                                              New MySqlParameter("@shopID", shopID))
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)("MasterShopID")) OrElse CInt(dt.Rows(0)("MasterShopID")) = 0 Then
                Return shopID
            End If
            Return CInt(dt.Rows(0)("MasterShopID"))
        End Function

        ''' <summary>Group name in language langID, for a statement that names ProductGroup pg.</summary>
        Public Shared Function StringForProductGroupNameInSQLStatement(ByVal langID As Integer) As String
            Return NameInLanguage("pg.ProductGroupName", langID)
        End Function

        ''' <summary>Dept name in language langID, for a statement that names ProductDept pd.</summary>
        Public Shared Function StringForProductDeptNameInSQLStatement(ByVal langID As Integer) As String
            Return NameInLanguage("pd.ProductDeptName", langID)
        End Function

        ''' <summary>Product name in language langID, for a statement that names Products p.</summary>
        Public Shared Function StringForProductNameInSQLStatement(ByVal langID As Integer) As String
            Return NameInLanguage("p.ProductName", langID)
        End Function

        ' Language 0 or 1 (the default language) is the name column itself. Another language n
        ' reads column <name>n and falls back to the default name where that is empty, as
        ' DisplayOrderSQL does for ProductName<n>.
        Private Shared Function NameInLanguage(ByVal nameColumn As String, ByVal langID As Integer) As String
            If langID <= 1 Then
                Return nameColumn
            End If
            Dim langColumn As String = nameColumn & langID
            Return "If((" & langColumn & " = '' OR " & langColumn & " IS NULL), " & nameColumn & ", " & langColumn & ")"
        End Function

        ' orderBy names columns, which cannot be parameters, so only a plain column list is taken.
        Private Shared Function OrderByClause(ByVal orderBy As String) As String
            If String.IsNullOrWhiteSpace(orderBy) Then
                Return ""
            End If
            If Not System.Text.RegularExpressions.Regex.IsMatch(orderBy, "^[A-Za-z0-9_ ,.]+$") Then
                Throw New ArgumentException("orderBy must be a list of columns", "orderBy")
            End If
            Return " Order By " & orderBy
        End Function

    End Class

    Public NotInheritable Class POSManageTransaction

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The bill's row (TransactionStatusID and the rest) from OrderTransactionFront, where open
        ''' bills live, or from OrderTransaction when isFrontTable is False.
        ''' </summary>
        Public Shared Function GetTransactionDetail(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal transID As Integer, ByVal comID As Integer, ByVal isFrontTable As Boolean) As DataTable
            Dim tableName As String = If(isFrontTable, "OrderTransactionFront", "OrderTransaction")
            Return dbUtil.List("Select * From " & tableName & " Where TransactionID = @transID AND ComputerID = @comID", conn,
                               New MySqlParameter("@transID", transID), New MySqlParameter("@comID", comID))
        End Function

    End Class

End Namespace
