' Stand-in for the POS's session module (POSSessionModule), another module of the POS.
' It does not rebuild the module's reprint screens: each search shows, in a small dialog
' (form "frmSessionList" with list view "lvwSession"), the sessions of the computer read from
' the table SessionEnddayDetail (db/schema.sql). Unless the staff member may view the
' current date, sessions of the current sale date and later are left out.
Imports MySql.Data.MySqlClient

Namespace POSSessionModule

    Public Class POSSessionModule

        Private ReadOnly dbUtil As POSMySQL.POSControl.CDBUtil
        Private ReadOnly objCnn As MySqlConnection
        Private canViewCurrentDate As Boolean = False
        Private currentSaleDate As Date = Date.Today

        Public Sub New(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection)
            Me.dbUtil = dbUtil
            Me.objCnn = objCnn
        End Sub

        ''' <summary>
        ''' canViewCurrentDate: whether sessions of the current sale date may be shown.
        ''' posCurrentDate: the POS's current sale date.
        ''' </summary>
        Public Sub SetSessionReportProperty(ByVal canViewCurrentDate As Boolean, ByVal posCurrentDate As Date)
            Me.canViewCurrentDate = canViewCurrentDate
            currentSaleDate = posCurrentDate.Date
        End Sub

        ''' <summary>
        ''' Shows the closed sessions of the computer, newest first.
        ''' </summary>
        Public Sub SearchAndReprintCompleteSession(ByVal computerID As Integer, ByVal staff As POSTypeClass.Data_StaffDetail)
            Using sessionForm As New SessionListForm("Closed sessions of computer " & computerID, Nothing)
                sessionForm.ShowSessions(ListCompleteSession(computerID))
                sessionForm.ShowDialog()
            End Using
        End Sub

        ''' <summary>
        ''' Shows the sessions of the computer on one sale date: the current date when it may be
        ''' viewed, else the day before; a date picker in the dialog chooses another day.
        ''' </summary>
        Public Sub SearchAndReprintAllSessionInOneDay(ByVal computerID As Integer, ByVal staff As POSTypeClass.Data_StaffDetail)
            Dim lastDay As Date = If(canViewCurrentDate, currentSaleDate, currentSaleDate.AddDays(-1))
            Using sessionForm As New SessionListForm("Sessions of one day, computer " & computerID, lastDay)
                AddHandler sessionForm.SessionDateChanged, Sub(sender As Object, e As EventArgs)
                                                               sessionForm.ShowSessions(ListSessionInOneDay(computerID, sessionForm.SessionDate))
                                                           End Sub
                sessionForm.ShowSessions(ListSessionInOneDay(computerID, lastDay))
                sessionForm.ShowDialog()
            End Using
        End Sub

        Private Function ListCompleteSession(ByVal computerID As Integer) As DataTable
            Return ListSessions("CloseSessionDateTime IS NOT NULL", "SessionDate DESC, OpenSessionDateTime DESC, SessionID DESC", computerID, currentSaleDate)
        End Function

        Private Function ListSessionInOneDay(ByVal computerID As Integer, ByVal sessionDate As Date) As DataTable
            Return ListSessions("SessionDate = @sessionDate", "OpenSessionDateTime, SessionID", computerID, sessionDate)
        End Function

        ''' <summary>
        ''' The computer's sessions that meet the condition, leaving out the current sale date and
        ''' later unless it may be viewed.
        ''' </summary>
        Private Function ListSessions(ByVal condition As String, ByVal orderBy As String, ByVal computerID As Integer, ByVal sessionDate As Date) As DataTable
            Dim sqlStatement As String = "SELECT SessionID, SessionDate, OpenSessionDateTime, CloseSessionDateTime, CloseStaffID " &
                "FROM SessionEnddayDetail WHERE ComputerID = @computerID AND " & condition
            If Not canViewCurrentDate Then
                sqlStatement &= " AND SessionDate < @currentDate"
            End If
            Return dbUtil.List(sqlStatement & " ORDER BY " & orderBy, objCnn,
                               New MySqlParameter("@computerID", computerID),
                               New MySqlParameter("@sessionDate", sessionDate.Date),
                               New MySqlParameter("@currentDate", currentSaleDate))
        End Function
    End Class

    ''' <summary>
    ''' The dialog: an optional date picker, the list of sessions and a Close button (also Esc).
    ''' </summary>
    Friend Class SessionListForm
        Inherits Form

        Private ReadOnly dtpSessionDate As DateTimePicker
        Private ReadOnly lvwSession As ListView
        Private ReadOnly xcmdClose As MyXPButton.MyXPButton

        Public Event SessionDateChanged As EventHandler

        ''' <param name="lastDate">Nothing: no date picker. Otherwise the picker starts at this date;
        ''' a later day may be picked, and the query leaves out what may not be viewed.</param>
        Public Sub New(ByVal caption As String, ByVal lastDate As Date?)
            Name = "frmSessionList"
            Text = caption
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(600, 400)
            Font = New Font("Tahoma", 9.75!)

            Dim listTop As Integer = 12
            If lastDate.HasValue Then
                Dim lblSessionDate As New Label With {.Name = "lblSessionDate", .Text = "Sale date", .AutoSize = True, .Location = New Point(12, 16)}
                dtpSessionDate = New DateTimePicker With {
                    .Name = "dtpSessionDate",
                    .Format = DateTimePickerFormat.Custom,
                    .CustomFormat = "yyyy-MM-dd",
                    .Location = New Point(100, 12),
                    .Width = 140,
                    .Value = lastDate.Value}
                AddHandler dtpSessionDate.ValueChanged, Sub(sender As Object, e As EventArgs)
                                                            RaiseEvent SessionDateChanged(Me, EventArgs.Empty)
                                                        End Sub
                Controls.Add(lblSessionDate)
                Controls.Add(dtpSessionDate)
                listTop = 48
            End If

            lvwSession = New ListView With {
                .Name = "lvwSession",
                .View = View.Details,
                .FullRowSelect = True,
                .GridLines = True,
                .HideSelection = False,
                .MultiSelect = False,
                .Location = New Point(12, listTop),
                .Size = New Size(576, 400 - listTop - 64)}
            lvwSession.Columns.Add("Session", 70, HorizontalAlignment.Right)
            lvwSession.Columns.Add("Sale date", 100)
            lvwSession.Columns.Add("Opened", 150)
            lvwSession.Columns.Add("Closed", 150)
            lvwSession.Columns.Add("Closed by", 80, HorizontalAlignment.Right)
            Controls.Add(lvwSession)

            xcmdClose = New MyXPButton.MyXPButton With {
                .Name = "xcmdClose",
                .Text = "Close",
                .ForeColor = Color.Navy,
                .Size = New Size(114, 44),
                .Location = New Point(600 - 12 - 114, 400 - 52),
                .DialogResult = DialogResult.Cancel}
            Controls.Add(xcmdClose)
            CancelButton = xcmdClose
        End Sub

        Public ReadOnly Property SessionDate As Date
            Get
                If dtpSessionDate Is Nothing Then Return Date.MinValue
                Return dtpSessionDate.Value.Date
            End Get
        End Property

        ''' <summary>
        ''' One row per session: ID, sale date, open and close time ("-" while open), closing staff.
        ''' </summary>
        Public Sub ShowSessions(ByVal sessionTable As DataTable)
            lvwSession.BeginUpdate()
            lvwSession.Items.Clear()
            For Each sessionRow As DataRow In sessionTable.Rows
                Dim item As New ListViewItem(Convert.ToString(sessionRow("SessionID")))
                item.SubItems.Add(FormatValue(sessionRow("SessionDate"), "yyyy-MM-dd"))
                item.SubItems.Add(FormatValue(sessionRow("OpenSessionDateTime"), "yyyy-MM-dd HH:mm:ss"))
                item.SubItems.Add(FormatValue(sessionRow("CloseSessionDateTime"), "yyyy-MM-dd HH:mm:ss"))
                item.SubItems.Add(If(IsDBNull(sessionRow("CloseStaffID")), "-", Convert.ToString(sessionRow("CloseStaffID"))))
                lvwSession.Items.Add(item)
            Next
            lvwSession.EndUpdate()
        End Sub

        Private Shared Function FormatValue(ByVal value As Object, ByVal dateFormat As String) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return "-"
            Return CDate(value).ToString(dateFormat, Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
