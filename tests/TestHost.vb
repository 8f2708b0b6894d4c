Imports System.IO
Imports MySql.Data.MySqlClient
Imports FrontUtil

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Does the front program's part for the tests: one connection (POS_DB_CONNECTION), empty tables
''' with one shop (2), computer (1) and staff (1), the globals the front program sets, and the OPOS printer
''' stand-in, whose text file shows what a report printed.
''' </summary>
Friend Module TestHost

    Friend ReadOnly DBUtil As New POSMySQL.POSControl.CDBUtil
    Friend ReadOnly OposFile As String = Path.Combine(Path.GetTempPath(), "pos-test-opos-" & Process.GetCurrentProcess().Id & ".txt")
    Private _connection As MySqlConnection

    Friend ReadOnly Property Connection As MySqlConnection
        Get
            If _connection Is Nothing Then
                _connection = New MySqlConnection(Environment.GetEnvironmentVariable("POS_DB_CONNECTION"))
                _connection.Open()
            End If
            Return _connection
        End Get
    End Property

    Friend Sub Exec(ByVal ParamArray statements() As String)
        For Each statement As String In statements
            DBUtil.sqlExecute(statement, Connection)
        Next
    End Sub

    ''' <summary>
    ''' Empties every table, adds shop 2 ("Shop One", branch BR1; the shop lists leave out level 1)
    ''' reached from computer 1, staff 1,
    ''' then runs the given statements and sets the globals (business day 2026-12-15).
    ''' </summary>
    Friend Sub Reset(ByVal ParamArray statements() As String)
        For Each row As DataRow In DBUtil.List("SELECT table_name FROM information_schema.tables WHERE table_schema = DATABASE() AND table_type = 'BASE TABLE'", Connection).Rows
            Exec("DELETE FROM " & CStr(row(0)))
        Next
        Exec("INSERT INTO Staffs (StaffID, StaffCode, StaffFirstName, StaffLastName, StaffRoleID) VALUES (1, 'S01', 'Ann', 'Lee', 1)",
             "INSERT INTO ProductLevel (ProductLevelID, ProductLevelCode, ProductLevelName, IsShop) VALUES (2, 'SH1', 'Shop One', 1)",
             "INSERT INTO CompanyProfile (CompanyID, AccountingCode) VALUES (2, 'BR1')",
             "INSERT INTO ComputerName (ComputerID, ComputerName) VALUES (1, 'POS1')",
             "INSERT INTO ComputerAccess (ComputerID, ProductLevelID) VALUES (1, 2)")
        Exec(statements)

        clsUtilData.POSComputerID = 1
        clsUtilData.POSShopID = 2
        clsUtilData.POSStaffData = New POSTypeClass.Data_StaffDetail With {.iStaffID = 1, .szStaffCode = "S01", .szStaffFirstName = "Ann"}
        clsUtilData.POSCurrentDate = New Date(2026, 12, 15)
        clsUtilData.POSExportMemberTextFileWhenFinishPayment = 0
        clsUtilData.POSProgramPropertyList = DBUtil.List("SELECT PropertyID, PropertyValue, PropertyTextValue FROM ProgramPropertyValue WHERE ProgramTypeID = 1 AND KeyID = 2", Connection)
        clsUtilData.dtOrderTransactionField = DBUtil.List("SHOW FIELDS FROM OrderTransaction", Connection)
        clsUtilData.dtHistoryOfChangeDetailField = DBUtil.List("SHOW FIELDS FROM HistoryOfChangeDetailSubmitOrder", Connection)
        clsUtilData.dtHistoryOfMoveOrderDetailField = DBUtil.List("SHOW FIELDS FROM HistoryOfMoveOrderDetail", Connection)
        clsUtilData.dtHistoryOfMoveTableField = DBUtil.List("SHOW FIELDS FROM HistoryOfMoveTable", Connection)

        Environment.SetEnvironmentVariable("POS_OPOS_OUTPUT", OposFile)
        File.Delete(OposFile)
        clsUtilData.POSPrintReceiptFromOPOS = True
        clsUtilData.OPOSReceiptPrinter = New COPTRLib.OPOSPOSPrinterClass
        clsUtilData.OPOSReceiptPrinter.Open("POSPrinter")
        clsUtilData.OPOSReceiptPrinter.ClaimDevice(1000)
    End Sub

    Friend Function Staff(Optional ByVal staffID As Integer = 1) As POSTypeClass.Data_StaffDetail
        Return New POSTypeClass.Data_StaffDetail With {.iStaffID = staffID}
    End Function

    ''' <summary>The report object as the front program makes it, for staff 1 (who may view the current day).</summary>
    Friend Function NewReport(Optional ByVal staffID As Integer = 1) As POSFrontReport.POSDisplayFrontReport
        Return New POSFrontReport.POSDisplayFrontReport(DBUtil, Connection, Staff(staffID))
    End Function

    ''' <summary>What POSDisplayFrontReport hands each form: the shared variables, printing to OPOS.</summary>
    Friend Function NewVariable(Optional ByVal canViewCurrentDate As Boolean = True) As POSFrontReport.ClassGlobalVariable
        Dim variable As New POSFrontReport.ClassGlobalVariable(DBUtil, Connection, Staff())
        variable.CanViewCurrentDate = canViewCurrentDate
        variable.clsPrintReport.SetPrintReportFromOPOS(clsUtilData.OPOSReceiptPrinter, clsUtilData.OPOSPrinterCodePage)
        Return variable
    End Function

    ''' <summary>The lines printed on the OPOS printer since Reset.</summary>
    Friend Function PrintedText() As String
        If Not File.Exists(OposFile) Then Return ""
        Return File.ReadAllText(OposFile)
    End Function

    ''' <summary>Rows of a list view as "col1|col2|...".</summary>
    Friend Function Rows(ByVal listView As ListView) As List(Of String)
        Dim result As New List(Of String)
        For Each item As ListViewItem In listView.Items
            result.Add(String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text.Trim())))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Runs a call that shows a modal dialog; once it is shown, hands the dialog to onShown and
    ''' closes it. An exception in onShown is thrown again after the dialog has closed.
    ''' </summary>
    Friend Sub WithDialog(ByVal showDialog As Action, ByVal onShown As Action(Of Form))
        Dim failure As Exception = Nothing
        Dim shownForm As Form = Nothing
        Dim openBefore As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   Dim active As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso Not openBefore.Contains(f))
                                   If active Is Nothing Then Return
                                   timer.Stop()
                                   shownForm = active
                                   Try
                                       onShown(active)
                                   Catch ex As Exception
                                       failure = ex
                                   End Try
                                   active.Close()
                               End Sub
        timer.Start()
        showDialog()
        timer.Dispose()
        Assert.NotNull(shownForm)
        If failure IsNot Nothing Then Throw New Exception("in the dialog: " & failure.Message, failure)
    End Sub

End Module
