' Builds the shop, computer and inventory lists that the front reports pick from, and fills a
' per-computer StockFrontMaterial work table with the materials a report should show, in display
' order. The list functions each assemble one SELECT and return DBUtil.List's DataTable.
' CreateAndInsertDataInStockFrontMaterialTempTable must run before any insert into
' StockFrontMaterial: it rebuilds three ordering tables and the target table, all suffixed with
' posComID so each POS computer gets its own copies. It then fills the target either with one
' plain INSERT … SELECT or through InsertDataInStockFrontMaterialTempTableForTelralixSetting,
' which stages bakery materials in a scratch table first and relies on those ordering tables.
Imports POSMySQL.POSControl
Imports POSTypeClass
Imports MySql.Data.MySqlClient

Partial Class FrontReportSQL


    ''' <summary>
    ''' groupOfFrontFunctionID is pasted verbatim inside IN (…), so it must already be a
    ''' comma-separated ID list such as "1,5,9". An empty string skips the filter and returns every
    ''' description. In VB, Nothing compares equal to "", so Nothing also returns every row.
    ''' </summary>
    Public Function ListFrontFunctionDescrption(ByVal objCnn As MySqlConnection, ByVal groupOfFrontFunctionID As String) As DataTable
        Dim strSql As String = "Select * From FrontFunctionDescription "
        If groupOfFrontFunctionID <> "" Then
            strSql = strSql & "Where FrontFunctionID IN (" & groupOfFrontFunctionID & ") "
        End If
        strSql = strSql & "Order by FrontFunctionID "
        Return DBUtil.List(strSql, objCnn)
    End Function

    ''' <summary>
    ''' Lists the shops computer comID may open: product levels flagged IsShop and not deleted,
    ''' other than ProductLevelID 1, linked to the computer through ComputerAccess.ProductLevelID.
    ''' The join to CompanyProfile on CompanyID = ProductLevelID supplies AccountingCode. Because it
    ''' is an inner join, a shop with no CompanyProfile row is left out of the list.
    ''' </summary>
    Public Function ListAllAccessShop(ByVal objCnn As MySqlConnection, ByVal comID As Integer) As DataTable
        Dim strSql As String = "Select pl.ProductLevelID, pl.ProductLevelName, AccountingCode " _
                             & "From ProductLevel pl, ComputerAccess ca, CompanyProfile cf " _
                             & "Where IsShop = 1 AND Deleted = 0 AND pl.ProductLevelID <> 1 AND  " _
                             & "ca.ProductLevelID = pl.ProductLevelID AND ca.ComputerID = " & comID & " AND " _
                             & "pl.ProductLevelID = cf.CompanyID " _
                             & "Order by pl.ProductLevelOrder, pl.ProductLevelName "
        Return DBUtil.List(strSql, objCnn)
    End Function
    Public Function ListAllAccessComputerName(ByVal objCnn As MySqlConnection, ByVal shopID As Integer) As DataTable
        ' Returns undeleted computers that have a ComputerAccess row for the given shop, each
        ' listed once.
        Dim strsql As String = "Select Distinct c.ComputerID, c.ComputerName From ComputerName c, ComputerAccess ca " _
                             & "Where ca.ComputerID = c.ComputerID AND ca.ProductLevelID = " & shopID & " AND c.Deleted = 0 " _
                             & "Order by c.ComputerName "
        Return DBUtil.List(strsql, objCnn)
    End Function
    ''' <summary>
    ''' Returns the same three columns as ListAllAccessShop, but for one shop and without the
    ''' access, IsShop or Deleted filters. The result is an empty table when no CompanyProfile row
    ''' has CompanyID equal to shopID.
    ''' </summary>
    Public Function GetShopAndCompanyData(ByVal objCnn As MySqlConnection, ByVal shopID As Integer) As DataTable
        Dim strSql As String = "Select pl.ProductLevelID, pl.ProductLevelName, AccountingCode " _
                             & "From ProductLevel pl, CompanyProfile cf " _
                             & "Where pl.ProductLevelID = " & shopID & " AND " _
                             & "pl.ProductLevelID = cf.CompanyID "
        Return DBUtil.List(strSql, objCnn)
    End Function
    ''' <summary>
    ''' Inventory counterpart of ListAllAccessShop. It matches ComputerAccess through StockToInvID
    ''' instead of ProductLevelID. It has no CompanyProfile join, so it returns no AccountingCode.
    ''' </summary>
    Public Function ListAllAccessInventory(ByVal objCnn As MySqlConnection, ByVal comID As Integer) As DataTable
        Dim strSql As String = "Select pl.ProductLevelID, pl.ProductLevelName " _
                             & "From ProductLevel pl, ComputerAccess ca " _
                             & "Where IsInv = 1 AND Deleted = 0 AND pl.ProductLevelID <> 1 AND  " _
                             & "ca.StockToInvID = pl.ProductLevelID AND ca.ComputerID = " & comID & " " _
                             & "Order by pl.ProductLevelOrder, pl.ProductLevelName "
        Return DBUtil.List(strSql, objCnn)
    End Function

    ''' <summary>
    ''' Fills StockFrontMaterial&lt;posComID&gt; in two blocks. Bakery materials (MaterialGroupType
    ''' 1) go in first, regrouped under one pseudo group and pseudo departments numbered from the
    ''' tail of each department code. All other materials follow in ranked order. The caller must
    ''' already have created StockFrontMaterial&lt;posComID&gt; and the three ordering tables; the
    ''' non-bakery insert joins against them.
    ''' </summary>
    Private Sub InsertDataInStockFrontMaterialTempTableForTelralixSetting(ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal viewMaterialFrom As Integer, ByVal posComID As Integer)
        Dim strsql As String
        ' The scratch table is dropped first so rows left by an earlier run for the same computer
        ' cannot leak into this one.
        strsql = "Drop Table If Exists BakeryMaterialFront" & posComID & ";"
        DBUtil.sqlExecute(strsql, objCnn)
        strsql = "Create Table If Not Exists BakeryMaterialFront" & posComID & " " _
               & "(MaterialGroupID int NOT NULL, MaterialGroupCode varchar(50) NULL, MaterialGroupName varchar(200), " _
               & " MaterialGroupType int NOT NULL, MaterialDeptID int NOT NULL, MaterialDeptCode varchar(50) NULL,  " _
               & "MaterialDeptName varchar(200) NULL, MaterialID int NOT NULL, MaterialCode varchar(50) NULL,  " _
               & "MaterialName varchar(200) NULL, Deleted tinyint NOT NULL); "
        DBUtil.sqlExecute(strsql, objCnn)
        Dim tblName As String
        Dim tblCondition As String
        ' Picks the stock table that decides which bakery materials appear: only materials with a
        ' row for this shop whose ShopID equals its ProductLevelID. For the stock-count source,
        ' StockCountTypeID 4 rows count as well. Any other viewMaterialFrom value adds no join, so
        ' every undeleted bakery material is taken.
        Select Case viewMaterialFrom
            Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableMonthlyStockMaterial
                tblName = ", MonthlyStockMaterial sd "
                tblCondition = " AND sd.ShopID = sd.ProductLevelID AND sd.ShopID IN (" & shopID & ") AND sd.MaterialID = m.MaterialID "
            Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableDailyStockMaterial
                tblName = ", DailyStockMaterial sd "
                tblCondition = " AND sd.ShopID = sd.ProductLevelID AND sd.ShopID IN (" & shopID & ") AND sd.MaterialID = m.MaterialID "
            Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableWeeklyStockMaterial
                tblName = ", WeeklyStockMaterial sd "
                tblCondition = " AND sd.ShopID = sd.ProductLevelID AND sd.ShopID IN (" & shopID & ") AND sd.MaterialID = m.MaterialID "
            Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableStockCountMaterial
                tblName = ", StockCountMaterial sd "
                tblCondition = " AND sd.ShopID = sd.ProductLevelID AND sd.ShopID IN (" & shopID & ") AND sd.StockCountTypeID = 4 " _
                            & " AND sd.MaterialID = m.MaterialID "
            Case Else
                tblName = " "
                tblCondition = " "
        End Select
        Dim tbl As DataTable
        ' Distinct removes the repeats caused by a material having many stock rows, since every
        ' selected column comes from the material side.
        strsql = "Select Distinct md.MaterialDeptID, md.MaterialDeptCode, md.MaterialDeptName, m.MaterialID, m.MaterialCode,  " _
               & " m.MaterialName, m.Deleted, mg.MaterialGroupType " _
               & "From MaterialGroup mg, MaterialDept md, Materials m " & tblName _
               & "Where mg.MaterialGroupID = md.MaterialGroupID AND md.MaterialDeptID = m.MaterialDeptID AND  " _
               & "m.Deleted = 0 AND mg.MaterialGroupType = 1 " & tblCondition
        tbl = DBUtil.List(strsql, objCnn)
        ' Every bakery row gets the same fixed group: ID -2, code "B", name "Bakery". The real
        ' MaterialGroupID is not carried over.
        Dim groupID As Integer = -2
        Dim strMainGroup As String = "B"
        Dim strMaingroupDescr As String = "Bakery"
        Dim DeptNumber As Integer
        Dim strDeptNumber As String
        Dim strDeptDescription As String
        ' The loop derives a department number from each row's MaterialDeptCode and writes one
        ' scratch row per material whose code yields a numeric tail.
        For i As Integer = 0 To tbl.Rows.Count - 1
            If tbl.Rows(i).Item("MaterialDeptCode") & "" = "001C27.50" Then
                DeptNumber = 0
            End If
            strDeptNumber = tbl.Rows(i).Item("MaterialDeptCode") & ""
            ' Mid is 1-based, so a start of Len-2 keeps the last three characters, e.g. "ABC012"
            ' gives "012". A code shorter than three characters is taken whole.
            strDeptNumber = Mid(strDeptNumber, Math.Max(1, Len(strDeptNumber) - 2))
            ' When the last three characters are not numeric, the code retries with the last two.
            ' For example, "ABX12" gives "X12", which fails, then "12", which gives DeptNumber 12.
            If IsNumeric(strDeptNumber) = False Then
                strDeptNumber = Mid(strDeptNumber, Math.Max(1, Len(strDeptNumber) - 1))
            End If
            ' A row whose tail is numeric in neither try is skipped, so that material never
            ' reaches StockFrontMaterial.
            If IsNumeric(strDeptNumber) = True Then
                strDeptDescription = "Bakery " & strDeptNumber
                DeptNumber = CInt(strDeptNumber)
                ' MaterialDeptID holds the derived number, not the real department ID. Departments
                ' whose codes end in the same digits, such as "AA012" and "BB012", therefore merge
                ' into one pseudo department 12, coded "012" and named "Bakery 012". Material code
                ' and name go through ReplaceSuitableStringForSQL before being quoted. The
                ' department strings are built only from the numeric tail.
                strsql = "Insert INTO BakeryMaterialFront" & posComID & "(MaterialGroupID, MaterialGroupCode, " _
                       & " MaterialGroupName, MaterialGroupType, MaterialDeptID, MaterialDeptCode, MaterialDeptName, " _
                       & " MaterialID, MaterialCode, MaterialName, Deleted) " _
                       & "VALUES(" & groupID & ", '" & strMainGroup & "', '" & strMaingroupDescr & "', " _
                       & tbl.Rows(i).Item("MaterialGroupType") & ", " _
                       & DeptNumber & ", '" & strDeptNumber & "', '" & strDeptDescription & "', " _
                       & tbl.Rows(i).Item("MaterialID") & ", '" _
                       & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(tbl.Rows(i).Item("MaterialCode") & "") & "', '" & pRoMiSeUtil.pRoMiSeUtil.ReplaceSuitableStringForSQL(tbl.Rows(i).Item("MaterialName")) & "', " _
                       & tbl.Rows(i).Item("Deleted") & " ) "
                DBUtil.sqlExecute(strsql, objCnn)
            End If
        Next

        ' This insert runs before any other insert into StockFrontMaterial. The auto-increment
        ' MaterialOrdering follows insert order, so bakery rows get the lowest values, sorted by
        ' pseudo department.
        strsql = "Insert INTO StockFrontMaterial" & posComID & "(MaterialGroupID, MaterialGroupCode, " _
               & " MaterialGroupName, MaterialGroupType, MaterialDeptID, MaterialDeptCode, MaterialDeptName, " _
               & " MaterialID, MaterialCode, MaterialName, Deleted)  " _
               & "Select MaterialGroupID, MaterialGroupCode, MaterialGroupName, MaterialGroupType, MaterialDeptID,  " _
               & "MaterialDeptCode, MaterialDeptName, MaterialID, MaterialCode, MaterialName, Deleted " _
               & " From BakeryMaterialFront" & posComID _
               & " Order By MaterialGroupID, MaterialDeptID "
        DBUtil.sqlExecute(strsql, objCnn)
        strsql = "Insert INTO StockFrontMaterial" & posComID & "(MaterialGroupID, MaterialGroupCode, " _
                           & " MaterialGroupName, MaterialGroupType, MaterialDeptID, MaterialDeptCode, MaterialDeptName, " _
                           & " MaterialID, MaterialCode, MaterialName, Deleted) " _
                           & "Select Distinct mg.MaterialGroupID, mg.MaterialGroupCode, mg.MaterialGroupName, mg.MaterialGroupType,  " _
                           & "md.MaterialDeptID,  md.MaterialDeptCode, md.MaterialDeptName, m.MaterialID, MaterialCode, " _
                           & "MaterialName, m.Deleted " _
                           & "From MaterialGroup mg, MaterialDept md, Materials m, DailyStockMaterial dsm, StockFrontMaterialGroupOrdering" & posComID _
                           & " mgo, StockFrontMaterialDeptOrdering" & posComID _
                           & " mdo, StockFrontMaterialOrdering" & posComID _
                           & " mo Where mg.MaterialGroupID = md.MaterialGroupID AND md.MaterialDeptID = m.MaterialDeptID AND  " _
                           & "m.MaterialID = dsm.MaterialID AND dsm.ShopID In (" & shopID & ") AND " _
                           & "dsm.ProductLevelID = dsm.ShopID AND " _
                           & " mg.MaterialGroupType <> 1 AND mgo.MaterialGroupID = mg.MaterialGroupID AND  " _
                           & "mdo.MaterialDeptID = md.MaterialDeptID AND mo.MaterialID = m.MaterialID Order by " _
                           & "mgo.MaterialGroupOrdering, mdo.MaterialDeptOrdering, mo.MaterialOrdering "
        ' Rebuilds the stock join for the non-bakery block. Any value outside the four sources
        ' falls back to StockCountMaterial filtered on StockCountTypeID 99 rather than dropping
        ' the join. The TwentyDepts caller passes such a value.
        Select Case viewMaterialFrom
            Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableMonthlyStockMaterial
                tblName = "MonthlyStockMaterial sd "
                tblCondition = " AND sd.ShopID = sd.ProductLevelID AND sd.ShopID IN (" & shopID & ") "
            Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableDailyStockMaterial
                tblName = "DailyStockMaterial sd "
                tblCondition = " AND sd.ShopID = sd.ProductLevelID AND sd.ShopID IN (" & shopID & ") "
            Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableWeeklyStockMaterial
                tblName = "WeeklyStockMaterial sd "
                tblCondition = " AND sd.ShopID = sd.ProductLevelID AND sd.ShopID IN (" & shopID & ") "
            Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableStockCountMaterial
                tblName = "StockCountMaterial sd "
                tblCondition = " AND sd.ShopID = sd.ProductLevelID AND sd.ShopID IN (" & shopID & ") AND sd.StockCountTypeID = 4 "
            Case Else
                tblName = "StockCountMaterial sd "
                tblCondition = " AND sd.ShopID = sd.ProductLevelID AND sd.ShopID IN (" & shopID & ") AND sd.StockCountTypeID = 99 "
        End Select
        ' Adds non-bakery materials (MaterialGroupType <> 1) that have stock rows for the shop.
        ' There is no Deleted test here. Deleted groups, departments and materials still drop out,
        ' because the ordering tables hold only undeleted IDs and the inner joins need a match in
        ' each. The ORDER BY makes the new MaterialOrdering values follow group rank, then
        ' department rank, then material rank.
        strsql = "Insert INTO StockFrontMaterial" & posComID & "(MaterialGroupID, MaterialGroupCode, " _
               & " MaterialGroupName, MaterialGroupType, MaterialDeptID, MaterialDeptCode, MaterialDeptName, " _
               & " MaterialID, MaterialCode, MaterialName, Deleted) " _
               & "Select Distinct mg.MaterialGroupID, mg.MaterialGroupCode, mg.MaterialGroupName, mg.MaterialGroupType,  " _
               & "md.MaterialDeptID, md.MaterialDeptCode, md.MaterialDeptName, m.MaterialID, MaterialCode, " _
               & "MaterialName, m.Deleted " _
               & "From MaterialGroup mg, MaterialDept md, Materials m, " & tblName & ", StockFrontMaterialGroupOrdering" & posComID _
               & " mgo, StockFrontMaterialDeptOrdering" & posComID _
               & " mdo, StockFrontMaterialOrdering" & posComID _
               & " mo Where mg.MaterialGroupID = md.MaterialGroupID AND md.MaterialDeptID = m.MaterialDeptID AND  " _
               & "m.MaterialID = sd.MaterialID " & tblCondition & " AND" _
               & " mg.MaterialGroupType <> 1 AND mgo.MaterialGroupID = mg.MaterialGroupID AND  " _
               & "mdo.MaterialDeptID = md.MaterialDeptID AND mo.MaterialID = m.MaterialID Order by " _
               & "mgo.MaterialGroupOrdering, mdo.MaterialDeptOrdering, mo.MaterialOrdering "
        DBUtil.sqlExecute(strsql, objCnn)

        ' Dropped once both blocks are copied, leaving only StockFrontMaterial<posComID> for the
        ' report.
        strsql = "Drop Table If Exists BakeryMaterialFront" & posComID & ";"
        DBUtil.sqlExecute(strsql, objCnn)

    End Sub
    ''' <summary>
    ''' Entry point for building the material list of a front stock report for one shop on POS
    ''' computer posComID. Each ordering table ranks live groups, departments or materials by code
    ''' then name through an auto-increment key. The final table is filled with materials from the
    ''' chosen stock source, sorted by those ranks. isForTelralix, or the TwentyDepts source, hands
    ''' filling over to InsertDataInStockFrontMaterialTempTableForTelralixSetting.
    ''' </summary>
    Private Sub CreateAndInsertDataInStockFrontMaterialTempTable(ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal posComID As Integer, ByVal viewMaterialFrom As Integer, ByVal isForTelralix As Boolean)
        Dim strsql As String
        ' Each table is dropped before it is created. Otherwise Create If Not Exists would keep an
        ' old table with stale ranks, and the ADD INDEX that follows would fail on the index
        ' already present.
        strsql = "Drop Table If Exists StockFrontMaterialGroupOrdering" & posComID & ";"
        DBUtil.sqlExecute(strsql, objCnn)
        ' The auto-increment key is the rank. Rows inserted in sorted order get 1, 2, 3 and so on,
        ' and later queries ORDER BY this column to reproduce the code/name order.
        strsql = "Create Table If Not Exists StockFrontMaterialGroupOrdering" & posComID & " " _
               & "(MaterialGroupOrdering int NOT NULL Primary Key AUTO_INCREMENT, MaterialGroupID int NOT NULL); "
        DBUtil.sqlExecute(strsql, objCnn)
        strsql = "ALTER TABLE StockFrontMaterialGroupOrdering" & posComID _
               & " ADD INDEX  StockFrontMaterialGroupOrdering" & posComID & "Index (MaterialGroupID);"
        DBUtil.sqlExecute(strsql, objCnn)
        ' Only groups with Deleted = 0 are ranked. Inner joins against this table therefore also
        ' act as a filter that hides deleted groups. The department and material tables below
        ' follow the same pattern.
        strsql = "Insert INTO StockFrontMaterialGroupOrdering" & posComID & "(MaterialGroupID) " _
               & "Select MaterialGroupID From MaterialGroup Where Deleted = 0 Order by MaterialGroupCode, " _
               & "MaterialGroupName "
        DBUtil.sqlExecute(strsql, objCnn)

        strsql = "Drop Table If Exists StockFrontMaterialDeptOrdering" & posComID & ";"
        DBUtil.sqlExecute(strsql, objCnn)
        strsql = "Create Table If Not Exists StockFrontMaterialDeptOrdering" & posComID & " " _
               & "(MaterialDeptOrdering int NOT NULL Primary Key AUTO_INCREMENT, MaterialDeptID int NOT NULL); "
        DBUtil.sqlExecute(strsql, objCnn)
        strsql = "ALTER TABLE StockFrontMaterialDeptOrdering" & posComID _
               & " ADD INDEX  StockFrontMaterialDeptOrdering" & posComID & "Index (MaterialDeptID);"
        DBUtil.sqlExecute(strsql, objCnn)
        strsql = "Insert INTO StockFrontMaterialDeptOrdering" & posComID & "(MaterialDeptID) " _
               & "Select MaterialDeptID From MaterialDept Where Deleted = 0 Order by MaterialDeptCode, " _
               & "MaterialDeptName "
        DBUtil.sqlExecute(strsql, objCnn)

        strsql = "Drop Table If Exists StockFrontMaterialOrdering" & posComID & ";"
        DBUtil.sqlExecute(strsql, objCnn)
        strsql = "Create Table If Not Exists StockFrontMaterialOrdering" & posComID & " " _
               & "(MaterialOrdering int NOT NULL Primary Key AUTO_INCREMENT, MaterialID int NOT NULL); "
        DBUtil.sqlExecute(strsql, objCnn)
        strsql = "ALTER TABLE StockFrontMaterialOrdering" & posComID _
               & " ADD INDEX  StockFrontMaterialOrdering" & posComID & "Index (MaterialID);"
        DBUtil.sqlExecute(strsql, objCnn)
        strsql = "Insert INTO StockFrontMaterialOrdering" & posComID & "(MaterialID) " _
               & "Select MaterialID From Materials Where Deleted = 0 Order by MaterialCode, MaterialName "
        DBUtil.sqlExecute(strsql, objCnn)

        strsql = "Drop Table If Exists StockFrontMaterial" & posComID & ";"
        DBUtil.sqlExecute(strsql, objCnn)
        ' MaterialOrdering is auto-increment again, so the order in which rows are inserted
        ' becomes the report's display order. HasMovement defaults to 0 and is not set anywhere in
        ' this method.
        strsql = "Create Table If Not Exists StockFrontMaterial" & posComID & " " _
               & "(MaterialOrdering int NOT NULL Primary Key AUTO_INCREMENT, MaterialGroupID int NOT NULL,  " _
               & "MaterialGroupCode varchar(50) NULL, MaterialGroupName varchar(200) NULL, MaterialGroupType int NOT NULL,  " _
               & "MaterialDeptID int NOT NULL, MaterialDeptCode varchar(50) NULL, MaterialDeptName varchar(200) NULL, " _
               & " MaterialID int NOT NULL, MaterialCode varchar(50) NULL, MaterialName varchar(200) NULL,  " _
               & "Deleted tinyint NOT NULL, HasMovement tinyint NOT NULL Default '0'); "
        DBUtil.sqlExecute(strsql, objCnn)

        ' Indexed on MaterialID so later lookups of a material in this table can use the index.
        strsql = "ALTER TABLE StockFrontMaterial" & posComID _
               & " ADD INDEX  StockFrontMaterial" & posComID & "Index (MaterialID);"
        DBUtil.sqlExecute(strsql, objCnn)

        ' Only the column list and SELECT head are shared; each source case below appends its own
        ' FROM, WHERE and ORDER BY. On the Telralix path this head is not used.
        strsql = "Insert INTO StockFrontMaterial" & posComID & "(MaterialGroupID, MaterialGroupCode,  " _
               & "MaterialGroupName, MaterialGroupType, MaterialDeptID, MaterialDeptCode, MaterialDeptName,  " _
               & "MaterialID, MaterialCode, MaterialName, Deleted) " _
               & "Select Distinct mg.MaterialGroupID, mg.MaterialGroupCode, mg.MaterialGroupName, mg.MaterialGroupType,  " _
               & "md.MaterialDeptID, md.MaterialDeptCode, md.MaterialDeptName, m.MaterialID, MaterialCode,  " _
               & "MaterialName, m.Deleted "
        ' The Telralix path forwards viewMaterialFrom unchanged. Bakery materials are then limited
        ' by that source, and the non-bakery block uses the same source, or StockCountMaterial
        ' type 99 for other values.
        If isForTelralix = True Then
            InsertDataInStockFrontMaterialTempTableForTelralixSetting(objCnn, shopID, viewMaterialFrom, posComID)
        Else
            ' Unlike the Telralix routine, these queries match stock rows on ShopID alone, without
            ' requiring ShopID = ProductLevelID. They also keep bakery groups as ordinary groups.
            Select Case viewMaterialFrom
                Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableMonthlyStockMaterial
                    strsql = strsql & "From MaterialGroup mg, MaterialDept md, Materials m, MonthlyStockMaterial msm, StockFrontMaterialGroupOrdering" & posComID _
                           & " mgo, StockFrontMaterialDeptOrdering" & posComID _
                           & " mdo, StockFrontMaterialOrdering" & posComID _
                           & " mo Where mg.MaterialGroupID = md.MaterialGroupID AND md.MaterialDeptID = m.MaterialDeptID AND  " _
                           & "m.Deleted = 0 AND m.MaterialID = msm.MaterialID AND " _
                           & "msm.ShopID In (" & shopID & ") AND " _
                           & " mg.MaterialGroupID = mgo.MaterialGroupID AND md.MaterialDeptID = mdo.MaterialDeptID AND  " _
                           & "m.MaterialID = mo.MaterialID Order by " _
                           & "mgo.MaterialGroupOrdering, mdo.MaterialDeptOrdering, mo.MaterialOrdering "
                Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableDailyStockMaterial
                    strsql = strsql & "From MaterialGroup mg, MaterialDept md, Materials m, DailyStockMaterial dsm, StockFrontMaterialGroupOrdering" & posComID _
                           & " mgo, StockFrontMaterialDeptOrdering" & posComID _
                           & " mdo, StockFrontMaterialOrdering" & posComID _
                           & " mo Where mg.MaterialGroupID = md.MaterialGroupID AND md.MaterialDeptID = m.MaterialDeptID AND  " _
                           & "m.Deleted = 0 AND m.MaterialID = dsm.MaterialID AND " _
                           & "dsm.ShopID In (" & shopID & ") AND " _
                           & " mg.MaterialGroupID = mgo.MaterialGroupID AND md.MaterialDeptID = mdo.MaterialDeptID AND  " _
                           & "m.MaterialID = mo.MaterialID Order by " _
                           & "mgo.MaterialGroupOrdering, mdo.MaterialDeptOrdering, mo.MaterialOrdering "
                Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableWeeklyStockMaterial
                    strsql = strsql & "From MaterialGroup mg, MaterialDept md, Materials m, WeeklyStockMaterial wsm, StockFrontMaterialGroupOrdering" & posComID _
                           & " mgo, StockFrontMaterialDeptOrdering" & posComID _
                           & " mdo, StockFrontMaterialOrdering" & posComID _
                           & " mo Where mg.MaterialGroupID = md.MaterialGroupID AND md.MaterialDeptID = m.MaterialDeptID AND  " _
                           & "m.Deleted = 0 AND m.MaterialID = wsm.MaterialID AND " _
                           & "wsm.ShopID In (" & shopID & ") AND " _
                           & " mg.MaterialGroupID = mgo.MaterialGroupID AND md.MaterialDeptID = mdo.MaterialDeptID AND  " _
                           & "m.MaterialID = mo.MaterialID Order by " _
                           & "mgo.MaterialGroupOrdering, mdo.MaterialDeptOrdering, mo.MaterialOrdering "
                Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableStockCountMaterial
                    ' The stock-count source does not look at stock rows. It takes every material
                    ' in a department that MaterialDeptForViewFrontSaleStock lists for the shop,
                    ' so a material appears even if it was never counted.
                    strsql = strsql & "From MaterialGroup mg, MaterialDept md, Materials m, MaterialDeptForViewFrontSaleStock mds, StockFrontMaterialGroupOrdering" & posComID _
                           & " mgo, StockFrontMaterialDeptOrdering" & posComID _
                           & " mdo, StockFrontMaterialOrdering" & posComID _
                           & " mo Where mg.MaterialGroupID = md.MaterialGroupID AND md.MaterialDeptID = m.MaterialDeptID AND  " _
                           & "m.Deleted = 0 AND m.MaterialDeptID = mds.MaterialDeptID AND  " _
                           & "mds.ProductLevelID In (" & shopID & ") AND " _
                           & " mg.MaterialGroupID = mgo.MaterialGroupID AND md.MaterialDeptID = mdo.MaterialDeptID AND  " _
                           & "m.MaterialID = mo.MaterialID Order by " _
                           & "mgo.MaterialGroupOrdering, mdo.MaterialDeptOrdering, mo.MaterialOrdering "
                ' The TwentyDepts source always takes the bakery regrouping path, whatever
                ' isForTelralix says. Exit Sub skips the shared execute below, because strsql was
                ' never completed for this case.
                Case SystemConstantData.eWhereDidTheTableComeFrom.fromTableTwentyDeptsItemForTelralixSetting
                    InsertDataInStockFrontMaterialTempTableForTelralixSetting(objCnn, shopID, SystemConstantData.eWhereDidTheTableComeFrom.fromTableTwentyDeptsItemForTelralixSetting, posComID)
                    Exit Sub
            End Select
            ' A single INSERT … SELECT fills the table. The ORDER BY over the three ranks sets
            ' MaterialOrdering in group, department and material order.
            DBUtil.sqlExecute(strsql, objCnn)
        End If

    End Sub

End Class
