Imports System.Globalization
Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports FrontUtil

''' <summary>
''' The host's part: opens the database, sets the globals the front program sets, creates
''' POSDisplayFrontReport and runs the job named on the command line.
''' Usage: POSFrontReport.Example [--staff N] JobName [argument ...]
''' Dates are given as yyyy-MM-dd, booleans as True/False. Settings come from environment variables:
''' POS_DB_CONNECTION (required), POS_COMPUTER_ID, POS_SHOP_ID, POS_CURRENT_DATE, POS_LANG_ID,
''' POS_PRINTER (Windows printer name), POS_PRINT_FROM_OPOS (1 = the OPOS printer),
''' POS_EXPORT_MEMBER_TEXT_FILE (1 = the FenmeNix sale-by-product form).
''' </summary>
Module Program

    ''' <summary>
    ''' An empty variable counts as unset, so POS_SHOP_ID set to "" still gives the default "1".
    ''' </summary>
    Function Setting(ByVal name As String, ByVal defaultValue As String) As String
        Dim value As String = Environment.GetEnvironmentVariable(name)
        If String.IsNullOrEmpty(value) Then Return defaultValue
        Return value
    End Function

    Function ReadRow(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal conn As MySqlConnection, ByVal sql As String, ByVal id As Integer) As DataRow
        Dim dt As DataTable = dbUtil.List(sql & " LIMIT 1", conn, New MySqlParameter("@id", id))
        If dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)
    End Function

    ''' <summary>
    ''' Returns 2 for bad usage, an unknown staff or no matching job, and 0 after a job runs. Parse
    ''' and connection errors are not caught here.
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        Dim argList As New List(Of String)(args)
        Dim staffID As Integer = 1
        ' --staff is only recognised as the first argument. "--staff 7 GetX 5" gives staff 7 and
        ' leaves "GetX 5".
        If argList.Count >= 2 AndAlso argList(0) = "--staff" Then
            staffID = CInt(argList(1))
            argList.RemoveRange(0, 2)
        End If
        If argList.Count = 0 Then
            Console.Error.WriteLine("Usage: POSFrontReport.Example [--staff N] JobName [argument ...]")
            Return 2
        End If

        ' There is no usable default, so POS_DB_CONNECTION must be set for Open to succeed.
        Dim conn As New MySqlConnection(Setting("POS_DB_CONNECTION", ""))
        conn.Open()
        Dim dbUtil As New POSMySQL.POSControl.CDBUtil

        ' All globals and the staff record are set before the report object is constructed at the
        ' end of Main.
        clsUtilData.POSComputerID = CInt(Setting("POS_COMPUTER_ID", "1"))
        clsUtilData.POSShopID = CInt(Setting("POS_SHOP_ID", "1"))
        ' POS_CURRENT_DATE must be exactly yyyy-MM-dd, or ParseExact throws. Unset, it defaults to
        ' today.
        clsUtilData.POSCurrentDate = Date.ParseExact(Setting("POS_CURRENT_DATE", Date.Today.ToString("yyyy-MM-dd")), "yyyy-MM-dd", CultureInfo.InvariantCulture)
        POSLanguageFunction.POSLangID = CInt(Setting("POS_LANG_ID", "1"))
        clsUtilData.POSExportMemberTextFileWhenFinishPayment = CInt(Setting("POS_EXPORT_MEMBER_TEXT_FILE", "0"))

        Dim staff As New POSTypeClass.Data_StaffDetail
        ' A missing staff row stops the run before any other shop data is loaded.
        Dim staffRow As DataRow = ReadRow(dbUtil, conn, "SELECT StaffID, StaffCode, StaffFirstName FROM Staffs WHERE StaffID = @id", staffID)
        If staffRow Is Nothing Then
            Console.Error.WriteLine("No staff " & staffID)
            Return 2
        End If
        staff.iStaffID = CInt(staffRow("StaffID"))
        staff.szStaffCode = staffRow("StaffCode").ToString()
        staff.szStaffFirstName = staffRow("StaffFirstName").ToString()
        clsUtilData.POSStaffData = staff

        clsUtilData.POSProgramPropertyList = dbUtil.List("SELECT PropertyID, PropertyValue, PropertyTextValue FROM ProgramPropertyValue WHERE ProgramTypeID = 1 AND KeyID = @id", conn, New MySqlParameter("@id", clsUtilData.POSShopID))
        ' Shop and computer properties are assigned only when a row exists. Otherwise the globals
        ' keep their previous values.
        Dim propertyRow As DataRow = ReadRow(dbUtil, conn, "SELECT * FROM ShopData WHERE ShopID = @id", clsUtilData.POSShopID)
        If propertyRow IsNot Nothing Then clsUtilData.POSShopProperty = propertyRow
        propertyRow = ReadRow(dbUtil, conn, "SELECT * FROM ComputerName WHERE ComputerID = @id", clsUtilData.POSComputerID)
        If propertyRow IsNot Nothing Then clsUtilData.POSComputerProperty = propertyRow
        Dim mainProperty As DataTable = dbUtil.List("SELECT * FROM MainProperty", conn)
        ' Only the first MainProperty row is used.
        If mainProperty.Rows.Count > 0 Then clsUtilData.POSMainProperty = mainProperty.Rows(0)
        ' The SHOW FIELDS results give each table's column list, one row per column.
        clsUtilData.dtOrderTransactionField = dbUtil.List("SHOW FIELDS FROM OrderTransaction", conn)
        clsUtilData.dtHistoryOfChangeDetailField = dbUtil.List("SHOW FIELDS FROM HistoryOfChangeDetailSubmitOrder", conn)
        clsUtilData.dtHistoryOfMoveOrderDetailField = dbUtil.List("SHOW FIELDS FROM HistoryOfMoveOrderDetail", conn)
        clsUtilData.dtHistoryOfMoveTableField = dbUtil.List("SHOW FIELDS FROM HistoryOfMoveTable", conn)

        ' Only the exact value "1" selects the OPOS device. It is opened as "POSPrinter" and
        ' claimed with a 1000 ms timeout.
        If Setting("POS_PRINT_FROM_OPOS", "0") = "1" Then
            clsUtilData.POSPrintReceiptFromOPOS = True
            clsUtilData.OPOSReceiptPrinter = New COPTRLib.OPOSPOSPrinterClass
            clsUtilData.OPOSReceiptPrinter.Open("POSPrinter")
            clsUtilData.OPOSReceiptPrinter.ClaimDevice(1000)
        Else
            clsUtilData.POSReceiptPrinter = New ReceiptPrinterData
            clsUtilData.POSReceiptPrinter.PrinterName = Setting("POS_PRINTER", "PDF")
        End If

        Dim report As New POSFrontReport.POSDisplayFrontReport(dbUtil, conn, staff)
        ' The first remaining argument names the job. GetRange yields an empty list when no job
        ' arguments follow.
        Return RunJob(report, argList(0), argList.GetRange(1, argList.Count - 1))
    End Function

    ''' <summary>
    ''' Calls the public method of that name whose by-value parameters take the given arguments,
    ''' then writes its result and its ByRef outputs (lists item by item) to standard output.
    ''' </summary>
    Function RunJob(ByVal report As Object, ByVal jobName As String, ByVal jobArgs As List(Of String)) As Integer
        ' The first public method whose name matches and whose by-value parameter count equals the
        ' argument count is run. Same-name overloads with equal counts are not told apart.
        For Each method As MethodInfo In report.GetType().GetMethods()
            Dim parameters() As ParameterInfo = method.GetParameters()
            ' ByRef parameters are not counted. A method taking (Date, Integer, ByRef list)
            ' matches two arguments.
            If method.Name <> jobName OrElse parameters.Count(Function(p) Not p.ParameterType.IsByRef) <> jobArgs.Count Then Continue For
            Dim values(parameters.Length - 1) As Object
            For i As Integer = 0 To parameters.Length - 1
                Dim parameterType As Type = parameters(i).ParameterType
                If parameterType.IsByRef Then
                    ' ByRef slots start as Nothing, and the invoked method fills them.
                    values(i) = Nothing
                ElseIf parameterType Is GetType(Date) Then
                    values(i) = Date.ParseExact(jobArgs(i), "yyyy-MM-dd", CultureInfo.InvariantCulture)
                Else
                    ' With the invariant culture, booleans are read as "True"/"False" and decimals
                    ' need ".".
                    values(i) = Convert.ChangeType(jobArgs(i), parameterType, CultureInfo.InvariantCulture)
                End If
            Next
            ' Invoke copies ByRef results back into the values array, which the loop below reads.
            Dim result As Object = method.Invoke(report, values)
            If method.ReturnType IsNot GetType(Void) Then Console.WriteLine(method.Name & " = " & CStr(result))
            For i As Integer = 0 To parameters.Length - 1
                If Not parameters(i).ParameterType.IsByRef Then Continue For
                ' Strings are enumerable but are printed whole. Other collections print one line
                ' per item, built from public fields only, e.g. "A=1 | B=x".
                If TypeOf values(i) Is IEnumerable AndAlso Not TypeOf values(i) Is String Then
                    For Each item As Object In CType(values(i), IEnumerable)
                        Console.WriteLine(String.Join(" | ", item.GetType().GetFields().Select(Function(f) f.Name & "=" & CStr(f.GetValue(item)))))
                    Next
                Else
                    Console.WriteLine(parameters(i).Name & " = " & CStr(values(i)))
                End If
            Next
            ' Only the first matching method is run.
            Return 0
        Next
        Console.Error.WriteLine("No job " & jobName & " with " & jobArgs.Count & " arguments")
        Return 2
    End Function

End Module
