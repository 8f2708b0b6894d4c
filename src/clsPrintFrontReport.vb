' Prints a report held as an ordered list of line entries, either through a Windows print document
' or through an OPOS receipt printer. A caller first picks the output with
' SetPrintReportFromWindowPrinter or SetPrintReportFromOPOS, fills _printReportList, then calls
' PrintReport, which records the report type and either starts the print document or calls
' PrintReportFromOPOS. Both paths walk the same list in order and dispatch on each entry's
' LineType to a matching helper; the Windows path also picks a font from each entry's FontType.
' The setup call must come before PrintReport, because the Windows path reads the stored font and
' margins and the OPOS path uses the stored printer.
Imports POSTypeClass

Friend Class clsPrintFrontReport
    ''' <summary>
    ''' WithEvents lets pdocPrintReport_PrintPage receive this document's PrintPage event; the one
    ''' document is reused for every Windows print, and its printer name is set in
    ''' SetPrintReportFromWindowPrinter.
    ''' </summary>
    Private WithEvents pdocPrintReport As New Printing.PrintDocument

#Region "Public Properties Declarations..."
    ''' <summary>
    ''' Chooses the output path in PrintReport: False from the constructor and after
    ''' SetPrintReportFromWindowPrinter, True after SetPrintReportFromOPOS.
    ''' </summary>
    Private _printFromOPOS As Boolean
    Private _OPOSPrinter As COPTRLib.OPOSPOSPrinterClass = Nothing
    ''' <summary>
    ''' Passed to the Thai font setup and to every OPOS text helper so each line is encoded with the
    ''' same code page.
    ''' </summary>
    Private _OPOSCodePage As Integer

    Private reportPrintFont As Font
    Private reportPrinterName As String
    ''' <summary>
    ''' PrintPage sets the page unit to millimetres, so these values act as millimetre positions on
    ''' the page.
    ''' </summary>
    Private reportPrintAreaWidth, reportPrintMarginLeft As Single
    ''' <summary>
    ''' Set by PrintReport before Print is called, because PrintPage runs inside Print and can only
    ''' read the type from this field.
    ''' </summary>
    Dim currentReportType As FrontReportGlobal.PrintReportType
    ''' <summary>
    ''' Filled by the caller; each entry is one output line and list order is print order on both
    ''' paths. Nothing in this class clears it.
    ''' </summary>
    Friend _printReportList As New List(Of PrintReceiptOrder_Data)

    Public ReadOnly Property IsPrintFromOPOS() As Boolean
        Get
            Return _printFromOPOS
        End Get
    End Property

    Public ReadOnly Property OPOSPrinter() As COPTRLib.OPOSPOSPrinterClass
        Get
            Return _OPOSPrinter
        End Get
    End Property

    Public ReadOnly Property OPOSCodePage() As Integer
        Get
            Return _OPOSCodePage
        End Get
    End Property

    Public ReadOnly Property WindowPrintFont() As Font
        Get
            Return reportPrintFont
        End Get
    End Property

    Public ReadOnly Property WindowPrinterName() As String
        Get
            Return reportPrinterName
        End Get
    End Property

    Public ReadOnly Property WindowPrintAreaWidth() As Single
        Get
            Return reportPrintAreaWidth
        End Get
    End Property

    Public ReadOnly Property WindowPrintMarginLeft() As Single
        Get
            Return reportPrintMarginLeft
        End Get
    End Property

    ''' <summary>
    ''' Returns the same object as OPOSPrinter.
    ''' </summary>
    Public ReadOnly Property OPOSPrint() As COPTRLib.OPOSPOSPrinterClass
        Get
            Return _OPOSPrinter
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Starts on the Windows path, but the font, printer name and margins stay unset until
    ''' SetPrintReportFromWindowPrinter runs.
    ''' </summary>
    Public Sub New()
        _printFromOPOS = False
    End Sub

    ''' <summary>
    ''' On the Windows path Print raises PrintPage, which draws the list; on the OPOS path the
    ''' Boolean result of PrintReportFromOPOS is dropped.
    ''' </summary>
    Sub PrintReport(ByVal reportType As FrontReportGlobal.PrintReportType)
        currentReportType = reportType
        If _printFromOPOS = False Then
            ' StandardPrintController prints without the progress dialog that the default
            ' controller shows.
            pdocPrintReport.PrintController = New System.Drawing.Printing.StandardPrintController
            pdocPrintReport.Print()
        Else
            PrintReportFromOPOS()
        End If
    End Sub

    ''' <summary>
    ''' Only stores the printer and code page; opening and claiming stay with the caller, and
    ''' CheckValidOPOSPrinter reports whether the stored printer is claimed.
    ''' </summary>
    Sub SetPrintReportFromOPOS(ByVal oposReceiptPrinter As COPTRLib.OPOSPOSPrinterClass, ByVal codePage As Integer)
        _printFromOPOS = True
        _OPOSPrinter = oposReceiptPrinter
        _OPOSCodePage = codePage
    End Sub

    ''' <summary>
    ''' Also turns OPOS output off, so the most recent setup call decides the path.
    ''' </summary>
    Sub SetPrintReportFromWindowPrinter(ByVal printerName As String, ByVal reportFont As Font, ByVal areaWidth As Single, ByVal marginLeft As Single)
        reportPrintFont = reportFont
        reportPrinterName = printerName
        reportPrintAreaWidth = areaWidth
        reportPrintMarginLeft = marginLeft

        _printFromOPOS = False

        pdocPrintReport.PrinterSettings.PrinterName = printerName
    End Sub

    Private Sub pdocPrintReport_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdocPrintReport.PrintPage
        ' The right edge of the print area. For example, margin 2.5 and width 70 give 72.5, which
        ' CInt rounds to even, giving 72.
        Dim reportPrintAreaWidthToUse As Integer = CInt(reportPrintMarginLeft + reportPrintAreaWidth)
        Dim usePrintFont As Font

        Select Case currentReportType
            Case FrontReportGlobal.PrintReportType.StockInSale
                ' Replaces the stored font itself, so Tahoma 9 stays in effect for later prints
                ' and is what WindowPrintFont returns afterwards.
                reportPrintFont = New Font("Tahoma", 9)


        End Select

        ' Vertical position from the top of the page; each case moves it down with NextLine or
        ' takes the new row a helper returns.
        Dim currentPrintRow As Single = 0
        If pdocPrintReport.DefaultPageSettings.Landscape = True Then
            pdocPrintReport.DefaultPageSettings.Landscape = False
        End If

        Try
            e.Graphics.PageUnit = Drawing.GraphicsUnit.Millimeter
            ' Every entry goes onto one page: HasMorePages is never set, so the document ends when
            ' this handler returns.
            For i As Int16 = 0 To _printReportList.Count - 1
                With _printReportList(i)
                    ' Title entries use a bold copy of the report font; detail entries use a bold
                    ' copy of the shared detail font when one is set, otherwise of the report
                    ' font; all others share the report font object.
                    Select Case .FontType
                        Case PrintReceiptOrder_Data.PrintFontType.TitleFont
                            usePrintFont = New Font(reportPrintFont.FontFamily, reportPrintFont.Size, FontStyle.Bold)
                        Case PrintReceiptOrder_Data.PrintFontType.DetailFont
                            If FrontUtil.clsUtilData.POSReceiptDetailFont Is Nothing Then
                                usePrintFont = New Font(reportPrintFont.FontFamily, reportPrintFont.Size, FontStyle.Bold)
                            Else
                                usePrintFont = New Font(FrontUtil.clsUtilData.POSReceiptDetailFont.FontFamily, FrontUtil.clsUtilData.POSReceiptDetailFont.Size, FontStyle.Bold)
                            End If
                        Case Else
                            usePrintFont = reportPrintFont
                    End Select
                    Select Case .LineType
                        Case PrintReceiptOrder_Data.PrintLineType.LineTypeLeft
                            PrintUtilNET.PritUtilNET.PrintLeft(e.Graphics, usePrintFont, .LeftText, reportPrintMarginLeft, currentPrintRow)

                            ' The underline text is drawn on the same row before the row advances,
                            ' so it overlays the text just printed.
                            If .IsUnderLine = True Then
                                PrintUtilNET.PritUtilNET.PrintLeft(e.Graphics, usePrintFont, PrintUtilNET.PritUtilNET.UnderLineText(e.Graphics, usePrintFont, .LeftText), reportPrintMarginLeft, currentPrintRow, Brushes.Black)
                            End If

                            currentPrintRow = PrintUtilNET.PritUtilNET.NextLine(e.Graphics, usePrintFont, currentPrintRow, FrontUtil.clsUtilData.POSReceiptNextNoLine)

                        Case PrintReceiptOrder_Data.PrintLineType.LineTypeRight
                            PrintUtilNET.PritUtilNET.PrintRight(e.Graphics, usePrintFont, .RightText, reportPrintAreaWidthToUse, currentPrintRow)

                            If .IsUnderLine = True Then
                                PrintUtilNET.PritUtilNET.PrintRight(e.Graphics, usePrintFont, PrintUtilNET.PritUtilNET.UnderLineText(e.Graphics, usePrintFont, .RightText), reportPrintAreaWidthToUse, currentPrintRow, Brushes.Black)
                            End If

                            currentPrintRow = PrintUtilNET.PritUtilNET.NextLine(e.Graphics, usePrintFont, currentPrintRow, FrontUtil.clsUtilData.POSReceiptNextNoLine)

                        Case PrintReceiptOrder_Data.PrintLineType.LineTypeCenter
                            PrintUtilNET.PritUtilNET.PrintInCenter(e.Graphics, usePrintFont, .CenterText, reportPrintMarginLeft, reportPrintAreaWidthToUse, currentPrintRow)

                            If .IsUnderLine = True Then
                                PrintUtilNET.PritUtilNET.PrintInCenter(e.Graphics, usePrintFont, PrintUtilNET.PritUtilNET.UnderLineText(e.Graphics, usePrintFont, .CenterText), reportPrintMarginLeft, reportPrintAreaWidthToUse, currentPrintRow)
                            End If

                            currentPrintRow = PrintUtilNET.PritUtilNET.NextLine(e.Graphics, usePrintFont, currentPrintRow, FrontUtil.clsUtilData.POSReceiptNextNoLine)

                        Case PrintReceiptOrder_Data.PrintLineType.LineType3Column
                            ' With NewLine the three columns are drawn at fixed positions and the
                            ' row advances one line; otherwise the across-page helper lays out the
                            ' text and returns the next row itself.
                            If .NoNewLineAfterPrint = PrintReceiptOrder_Data.NewLineAfterPrintType.NewLine Then
                                PrintUtilNET.PritUtilNET.PrintIn3Column(e.Graphics, usePrintFont, .LeftText, .CenterText, .RightText, reportPrintMarginLeft, reportPrintAreaWidthToUse, currentPrintRow)

                                If .IsUnderLine = True Then
                                    PrintUtilNET.PritUtilNET.PrintIn3Column(e.Graphics, usePrintFont, PrintUtilNET.PritUtilNET.UnderLineText(e.Graphics, usePrintFont, .LeftText), PrintUtilNET.PritUtilNET.UnderLineText(e.Graphics, usePrintFont, .CenterText), PrintUtilNET.PritUtilNET.UnderLineText(e.Graphics, usePrintFont, .RightText), reportPrintMarginLeft, reportPrintAreaWidthToUse, currentPrintRow)

                                End If

                                currentPrintRow = PrintUtilNET.PritUtilNET.NextLine(e.Graphics, usePrintFont, currentPrintRow, FrontUtil.clsUtilData.POSReceiptNextNoLine)
                            Else
                                currentPrintRow = PrintUtilNET.PritUtilNET.PrintIn3ColumnLeftAcrossPage(e.Graphics, usePrintFont, .LeftText, .CenterText, .RightText, reportPrintMarginLeft, reportPrintAreaWidthToUse, currentPrintRow, Brushes.Black, 0)
                            End If

                        Case PrintReceiptOrder_Data.PrintLineType.LineType4Column
                            PrintUtilNET.PritUtilNET.PrintIn4Column(e.Graphics, usePrintFont, .NameText, .LeftText, .CenterText, .RightText, reportPrintMarginLeft, reportPrintAreaWidthToUse, currentPrintRow)

                            If .IsUnderLine = True Then
                                PrintUtilNET.PritUtilNET.PrintIn4Column(e.Graphics, usePrintFont, PrintUtilNET.PritUtilNET.UnderLineText(e.Graphics, usePrintFont, .NameText), PrintUtilNET.PritUtilNET.UnderLineText(e.Graphics, usePrintFont, .LeftText), PrintUtilNET.PritUtilNET.UnderLineText(e.Graphics, usePrintFont, .CenterText), PrintUtilNET.PritUtilNET.UnderLineText(e.Graphics, usePrintFont, .RightText), reportPrintMarginLeft, reportPrintAreaWidthToUse, currentPrintRow)

                            End If

                            currentPrintRow = PrintUtilNET.PritUtilNET.NextLine(e.Graphics, usePrintFont, currentPrintRow, FrontUtil.clsUtilData.POSReceiptNextNoLine)

                        Case PrintReceiptOrder_Data.PrintLineType.LineTypeLeftRight
                            PrintUtilNET.PritUtilNET.PrintLeftRight(e.Graphics, usePrintFont, .LeftText, .RightText, reportPrintMarginLeft, reportPrintAreaWidthToUse, currentPrintRow)

                            currentPrintRow = PrintUtilNET.PritUtilNET.NextLine(e.Graphics, usePrintFont, currentPrintRow, FrontUtil.clsUtilData.POSReceiptNextNoLine)

                        ' Advances one line without drawing anything.
                        Case PrintReceiptOrder_Data.PrintLineType.FeedPaper
                            currentPrintRow = PrintUtilNET.PritUtilNET.NextLine(e.Graphics, usePrintFont, currentPrintRow, FrontUtil.clsUtilData.POSReceiptNextNoLine)

                        Case PrintReceiptOrder_Data.PrintLineType.LineDoubleDot
                            currentPrintRow = PrintUtilNET.PritUtilNET.PrintDoubleDotLineAcrossPage(e.Graphics, usePrintFont, reportPrintMarginLeft, reportPrintAreaWidthToUse, currentPrintRow)
                        Case PrintReceiptOrder_Data.PrintLineType.LineDotLine
                            currentPrintRow = PrintUtilNET.PritUtilNET.PrintDotLineAcrossPage(e.Graphics, usePrintFont, reportPrintMarginLeft, reportPrintAreaWidthToUse, currentPrintRow)
                        Case PrintReceiptOrder_Data.PrintLineType.DefaultAcrossPage
                            currentPrintRow = PrintUtilNET.PritUtilNET.PrintAcrossPage(e.Graphics, usePrintFont, .LeftText, reportPrintMarginLeft, reportPrintAreaWidthToUse, currentPrintRow, Brushes.Black, 0, FrontUtil.clsUtilData.POSReceiptNextNoLine)
                        ' Nothing is drawn for a logo entry on this path; only the OPOS path
                        ' prints the bitmap logo.
                        Case PrintReceiptOrder_Data.PrintLineType.PrintBitmapLogo
                    End Select
                    ' Disposes only the bold copies made for this entry; reportPrintFont is kept
                    ' because later entries and later prints reuse it.
                    If usePrintFont IsNot reportPrintFont Then usePrintFont.Dispose()
                End With
            Next
        Catch ex As Exception
            ' Any exception stops the remaining entries, and the page is output with what was
            ' drawn so far.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' True only when a printer has been stored and it is currently claimed.
    ''' </summary>
    Friend Function CheckValidOPOSPrinter() As Boolean

        If _OPOSPrinter Is Nothing Then Return False
        If _OPOSPrinter.Claimed = False Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Returns True after the paper is fed and cut and the transaction is closed; returns False
    ''' after showing the error message.
    ''' </summary>
    Friend Function PrintReportFromOPOS() As Boolean
        Try
            'Release/Claim Printer State are determine by the Program it Self pls.

            _OPOSPrinter.AsyncMode = True
            ' Opens a transaction on the printer that the TransactionPrint(2, 12) call after
            ' feed-and-cut closes. If a line throws, the catch makes that closing call and returns
            ' False.
            _OPOSPrinter.TransactionPrint(2, 11)

            ' Sets the printer font for the code page before any text is sent.
            POSOPOSPrintUtil.ReceiptPrintUtil.SetPrintThaiFont(_OPOSPrinter, _OPOSCodePage)

            ' These three values go unchanged to every text helper; lineOption is never assigned
            ' here, so it holds False.
            Dim lineConsider As Boolean = False
            Dim ulColumnLine As Integer = 1
            Dim lineOption As Boolean
            For i As Int16 = 0 To _printReportList.Count - 1
                With _printReportList(i)
                    ' Same line types and order as the Windows path, but FontType is ignored here.
                    Select Case .LineType
                        Case PrintReceiptOrder_Data.PrintLineType.LineTypeLeft
                            POSOPOSPrintUtil.ReceiptPrintUtil.PrintLeft(_OPOSPrinter, .LeftText, _OPOSCodePage, ulColumnLine, .IsUnderLine, lineConsider, lineOption)
                        Case PrintReceiptOrder_Data.PrintLineType.LineTypeRight
                            POSOPOSPrintUtil.ReceiptPrintUtil.PrintRight(_OPOSPrinter, .RightText, _OPOSCodePage, ulColumnLine, .IsUnderLine, lineConsider, lineOption)
                        Case PrintReceiptOrder_Data.PrintLineType.LineTypeCenter
                            POSOPOSPrintUtil.ReceiptPrintUtil.PrintInCenter(_OPOSPrinter, .CenterText, _OPOSCodePage, ulColumnLine, .IsUnderLine, lineConsider, lineOption)
                        Case PrintReceiptOrder_Data.PrintLineType.LineType3Column
                            POSOPOSPrintUtil.ReceiptPrintUtil.PrintIn3Column(_OPOSPrinter, _OPOSCodePage, .LeftText, .CenterText, .RightText, ulColumnLine, .IsUnderLine, lineConsider, lineOption)
                        Case PrintReceiptOrder_Data.PrintLineType.LineType4Column
                            POSOPOSPrintUtil.ReceiptPrintUtil.PrintIn4Column(_OPOSPrinter, _OPOSCodePage, .NameText, .LeftText, .CenterText, .RightText, ulColumnLine, .IsUnderLine, lineConsider, lineOption)
                        Case PrintReceiptOrder_Data.PrintLineType.LineTypeLeftRight
                            POSOPOSPrintUtil.ReceiptPrintUtil.PrintLeftRight(_OPOSPrinter, _OPOSCodePage, .LeftText, .RightText, ulColumnLine, .IsUnderLine, lineConsider, lineOption)
                        Case PrintReceiptOrder_Data.PrintLineType.FeedPaper
                            ' Feeds exactly one line.
                            POSOPOSPrintUtil.ReceiptPrintUtil.FeedPrinterPaper(_OPOSPrinter, 1)
                        Case PrintReceiptOrder_Data.PrintLineType.LineDoubleDot
                            POSOPOSPrintUtil.ReceiptPrintUtil.PrintDoubleDotLineAcrossPage(_OPOSPrinter)
                        Case PrintReceiptOrder_Data.PrintLineType.LineDotLine
                            POSOPOSPrintUtil.ReceiptPrintUtil.PrintDotLineAcrossPage(_OPOSPrinter)
                        Case PrintReceiptOrder_Data.PrintLineType.DefaultAcrossPage
                            POSOPOSPrintUtil.ReceiptPrintUtil.PrintAcrossPage(_OPOSPrinter, .LeftText, _OPOSCodePage, ulColumnLine, .IsUnderLine, lineConsider, lineOption)
                        Case PrintReceiptOrder_Data.PrintLineType.PrintBitmapLogo
                            POSOPOSPrintUtil.ReceiptPrintUtil.PrintBitmapLogo(_OPOSPrinter)
                    End Select
                End With
            Next

            ' Feed and cut happen inside the open transaction, so they are queued with the report
            ' lines before the closing call.
            POSOPOSPrintUtil.ReceiptPrintUtil.FeedAndCutPaper(_OPOSPrinter)
            _OPOSPrinter.TransactionPrint(2, 12)

            Return True

        Catch ex As Exception
            ' The closing call gets its own Try so that a second failure cannot hide the first
            ' error's message.
            Try
                _OPOSPrinter.TransactionPrint(2, 12)
            Catch
            End Try
            MsgBox(ex.Message)
            Return False
        End Try

    End Function
End Class
