Imports System.IO
Imports System.Threading
Imports MySqlConnector

' Drives the program's own forms: My.Forms' default instances, as the program joins them.
Public Class MainFormTests
    Implements IDisposable

    ' The login that README's set-up creates.
    Const USER As String = "report"
    Const PASSWORD As String = "report"

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own empty folder, which
    ''' RunReportWritesWorkbookThenAsksForLoginAgain needs when it expects exactly one file there.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    Public Sub New()
        Directory.CreateDirectory(_folder)
        Environment.CurrentDirectory = _folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Setting a My.Forms default instance to Nothing disposes it, so the next test's Start
        ' gets a new frmMain.
        Global.MelraDex.My.MyProject.Forms.frmMain = Nothing
    End Sub

    ' Does what the user does in the login dialog once it shows.
    Private Shared Sub WhenLoginShows(ByVal answer As Action(Of frmLogin))
        Dim dialog = Global.MelraDex.My.MyProject.Forms.frmLogin
        Dim owner = Thread.CurrentThread
        Dim handler As EventHandler = Nothing
        ' The handler is assigned after its declaration so that the lambda can name itself in
        ' RemoveHandler.
        handler = Sub()
                      ' Other threads' message loops (the generating dialog's) go idle too.
                      If Thread.CurrentThread IsNot owner OrElse Not dialog.Visible Then Return
                      ' It is removed before answering, so a later Idle never repeats the answer,
                      ' even if the dialog stays open or opens again; each showing needs its own
                      ' WhenLoginShows call.
                      RemoveHandler Application.Idle, handler
                      answer(dialog)
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

    Private Shared Sub LogIn(ByVal dialog As frmLogin, ByVal sUser As String, ByVal sPassword As String)
        dialog.txtUser.Text = sUser
        dialog.txtPassword.Text = sPassword
        ' The click runs frmLogin's handler: a refused login keeps the dialog open with the
        ' server's message in lblMessage, while an accepted one closes it.
        dialog.cmdOK.PerformClick()
    End Sub

    Private Shared Function Start() As frmMain
        ' The answer is registered before Show because StartLogsInAndCoversLastMonth finds the
        ' connection open as soon as Start returns, so the login is answered while Show runs.
        WhenLoginShows(Sub(dialog) LogIn(dialog, USER, PASSWORD))
        Dim frm = Global.MelraDex.My.MyProject.Forms.frmMain
        frm.Show()
        Return frm
    End Function

    ' Run Report, then wait for the generating dialog to close and BackgroundWorker1 to be free,
    ' also when the run fails.
    Private Shared Sub RunReport(ByVal frm As frmMain)
        Try
            frm.cmdRun.PerformClick()
        Finally
            ' The worker's completion is posted to this thread, so only DoEvents lets IsBusy turn
            ' False and lets the generating dialog's BeginInvoke close it. The deadline keeps a
            ' run that never ends from hanging the test.
            Dim deadline = Date.Now.AddSeconds(20)
            While frm.BackgroundWorker1.IsBusy AndAlso Date.Now < deadline
                Application.DoEvents()
                Thread.Sleep(10)
            End While
        End Try
        ' These checks are reached only when the click did not throw, which is why
        ' FailedRunStillShowsMainFormAndClosesGeneratingDialog repeats them after its expected
        ' exception.
        Assert.False(frm.BackgroundWorker1.IsBusy)
        Assert.True(frm.Visible)
    End Sub

    ' Logs in at start and runs the report for March 2020, which holds MakeShipments' data.
    Private Shared Function RunMarchReport(ByVal bIncludeChannel As Boolean) As frmMain
        ' MakeShipments runs first because it replaces every fixture row with ids 9000 to 9999, so
        ' each run starts from the same data.
        MakeShipments()
        Dim frm = Start()
        frm.dtpStartDate.Value = New Date(2020, 3, 1)
        frm.dtpEndDate.Value = New Date(2020, 3, 31)
        frm.chkIncludeChannel.Checked = bIncludeChannel
        RunReport(frm)
        Return frm
    End Function

    <Fact>
    Public Sub StartLogsInAndCoversLastMonth()
        Dim frm = Start()
        ' State returns an Integer while the constant is an ObjectStateEnum, so Of Integer gives
        ' both arguments one type.
        Assert.Equal(Of Integer)(ADODB.ObjectStateEnum.adStateOpen, frm._conn.State)
        Assert.Equal(USER, frm.lblUser.Text)
        Assert.Equal(PASSWORD, frm._sPassword)
        Dim firstOfThisMonth = New Date(Date.Today.Year, Date.Today.Month, 1)
        ' On any day of month M, the start is the 1st of M−1 and the end is the last day of M−1;
        ' in January both fall in the prior year's December.
        Assert.Equal(firstOfThisMonth.AddMonths(-1), frm.dtpStartDate.Value.Date)
        Assert.Equal(firstOfThisMonth.AddDays(-1), frm.dtpEndDate.Value.Date)
    End Sub

    <Fact>
    Public Sub RefusedLoginLeavesProgramNotConnected()
        ' This cancels the login that Show opens, so the program starts with no connection.
        WhenLoginShows(Sub(dialog) dialog.cmdCancel.PerformClick())
        Dim frm = Global.MelraDex.My.MyProject.Forms.frmMain
        frm.Show()
        Dim sMessage As String = Nothing
        WhenLoginShows(Sub(dialog)
                           LogIn(dialog, USER, "wrong")
                           ' The message is read before Cancel, since on a refused login
                           ' cmdOK_Click writes the exception's message there and leaves the
                           ' dialog open.
                           sMessage = dialog.lblMessage.Text
                           dialog.cmdCancel.PerformClick()
                       End Sub)
        ' A click on "Not Logged In" opens the dialog again.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.lblUser, {EventArgs.Empty})
        Assert.Contains("Access denied", sMessage)
        Assert.Equal(Of Integer)(ADODB.ObjectStateEnum.adStateClosed, frm._conn.State)
        Assert.Equal("Not Logged In", frm.lblUser.Text)
    End Sub

    <Fact>
    Public Sub RunReportWritesWorkbookThenAsksForLoginAgain()
        Dim frm = RunMarchReport(False)

        Assert.Equal({"DRADAZO Sales Tax Report.csv"}, Directory.GetFiles(_folder).Select(AddressOf Path.GetFileName))
        Dim rows = ReadReport()
        Dim header = rows(0)
        Assert.Equal({"NUM_INVOICE", "LINE_INVOICE", "DATE_INVOICE", "DIST_NAME"}, header.Take(4))
        Assert.DoesNotContain("CHANNEL", header)
        Assert.Equal({"1", "2", "3"}, rows.Skip(1).Select(Function(row) row(1)))
        ' Each row must say OR, even though contact 9001 is in state 9001, CA.
        Assert.Equal({"OR", "OR", "OR"}, rows.Skip(1).Select(Function(row) row(Array.IndexOf(header, "DIST_STATE"))))
        Dim pack = Array.IndexOf(header, "PACK")
        ' The values are sorted so the check does not hang on row order; 1, 2 and 3 match the one,
        ' two and three inventory rows shipped for items 9102, 9101 and 9103.
        Assert.Equal({"1", "2", "3"}, rows.Skip(1).Select(Function(row) row(pack)).OrderBy(Function(value) value))
        ' rows(3) is the third data row, order 9002's single item, shipped as three units.
        Assert.Equal({"9002", "3"}, {rows(3)(0), rows(3)(pack)})
        Dim prices = {"PCT_ALCOHOL", "PRICE_PER_BOTTLE", "PRICE_OTHER", "PRICE_SALES_TAX", "PRICE_SHIPPING"}
        ' Numbers come out with two decimals, so 4.8 in order_items shows as 4.80 and '13.5' in
        ' custom_wine_data as 13.50.
        Assert.Equal({"13.50", "19.24", "19.24", "4.80", "10.00"}, prices.Select(Function(name) rows(3)(Array.IndexOf(header, name))))
        Assert.Equal(Of Integer)(ADODB.ObjectStateEnum.adStateClosed, frm._conn.State)

        ' The connection was closed: the next run asks for the login, and cancelled makes no workbook.
        File.Delete("DRADAZO Sales Tax Report.csv")
        ' The answer is registered first because the dialog opens during the click, and cancelling
        ' it must leave the folder empty.
        WhenLoginShows(Sub(dialog) dialog.cmdCancel.PerformClick())
        RunReport(frm)
        Assert.Empty(Directory.GetFiles(_folder))
    End Sub

    <Fact>
    Public Sub IncludeChannelPutsChannelAfterBrand()
        RunMarchReport(True)
        Dim rows = ReadReport()
        Dim brand = Array.IndexOf(rows(0), "BRAND")
        Assert.Equal({"BRAND", "CHANNEL", "PRODUCT_DESCRIPTION"}, rows(0).Skip(brand).Take(3))
        Assert.Equal({"Melra Cellars", "Web"}, rows(1).Skip(brand).Take(2))
    End Sub

    <Fact>
    Public Sub FailedRunStillShowsMainFormAndClosesGeneratingDialog()
        Dim frm = Start()
        ' The server drops a connection that has been idle longer than wait_timeout.
        frm._conn.Execute("SET SESSION wait_timeout = 1", 0)
        ' Two seconds outlast the one-second timeout, so the server has dropped the session before
        ' Run is clicked.
        Thread.Sleep(2000)
        Assert.ThrowsAny(Of Exception)(Sub() RunReport(frm))
        Assert.False(frm.BackgroundWorker1.IsBusy)
        Assert.True(frm.Visible)
    End Sub

    <Fact>
    Public Sub CloseEndsTheProgram()
        Dim frm = Start()
        frm.cmdClose.PerformClick()
        ' Closing a form that was shown with Show disposes it.
        Assert.True(frm.IsDisposed)
    End Sub

    Private Shared Function ReadReport() As String()()
        Return File.ReadAllLines("DRADAZO Sales Tax Report.csv").Select(Function(line) line.Split(","c)).ToArray()
    End Function

    ' Two shipments in March 2020: order 9001 ships two units of one item and one of another, order 9002
    ' three units of one item, on the last day, with cents, a promotion and two adjustment rows, all to a
    ' contact in OR.
    Private Shared Sub MakeShipments()
        Using conn As New MySqlConnection($"Server=localhost;Database=zenrolix;User ID={USER};Password={PASSWORD}")
            conn.Open()
            ' This builds one batch with a DELETE per table, keyed by the column after the space,
            ' then the INSERTs. For example, "order_data order_num" gives DELETE FROM order_data
            ' WHERE order_num BETWEEN 9000 AND 9999. A rerun therefore replaces the last run's
            ' rows instead of colliding with their keys.
            Dim sSql = String.Join(";", From key In {"shipments id", "order_data order_num", "contacts id", "states id",
                "shipment_boxes id", "shipment_box_inventory shipment_box_id", "inventory id", "order_items id",
                "channels id", "models id", "manufacturers id", "order_item_shipping_details ordered_item_id",
                "order_shipping_details id", "custom_wine_data model_id", "accounting_summary_item assoc_entity_id",
                "order_item_adjustments order_item_id"} Let part = key.Split(" "c)
                Select $"DELETE FROM {part(0)} WHERE {part(1)} BETWEEN 9000 AND 9999") & ";
                INSERT INTO states VALUES (9001, 'CA'), (9002, 'OR');
                INSERT INTO contacts VALUES (9001, 'Shop Co', 'Ann', 'Lee', '1 Main St', 'Napa', 9001, '94558', '1980-01-02'),
                    (9002, NULL, 'Bob', 'Ray', '2 Oak Ave', 'Portland', 9002, '97201', '1975-05-06');
                INSERT INTO order_data VALUES (9001, '2020-03-02 10:00', 9001, 10, 'n'), (9002, '2020-03-03 11:00', 9001, 10, 'n');
                INSERT INTO channels VALUES (9001, 'Web');
                INSERT INTO manufacturers VALUES (9001, 'Melra Cellars');
                INSERT INTO models VALUES (9001, 'Pinot Noir', 'PN18', '1', 9001), (9002, 'Chardonnay', 'CH19', '1', 9001);
                INSERT INTO order_items VALUES (9101, 9001, 9001, 9001, 20, 2, 1.6), (9102, 9001, 9002, 9001, 30, 1, 2.4),
                    (9103, 9002, 9001, 9001, 19.99, 3, 4.8);
                INSERT INTO inventory VALUES (9201, 9201, 1, 9101, 1.5), (9202, 9202, 1, 9101, 1.5), (9203, 9203, 1, 9102, 1.5),
                    (9204, 9204, 1, 9103, 1.5), (9205, 9205, 1, 9103, 1.5), (9206, 9206, 1, 9103, 1.5);
                INSERT INTO shipments VALUES (9301, 'order', 9001, 'warehouse', 'shipping address', 'shipped', '2020-03-05 12:00', 'TRK1', NULL),
                    (9302, 'order', 9002, 'warehouse', 'shipping address', 'shipped', '2020-03-31 12:00', 'TRK2', NULL);
                INSERT INTO custom_wine_data VALUES (9001, '13.5', '1', NULL, NULL, NULL);
                INSERT INTO accounting_summary_item VALUES ('order item', 9103, 3, 1.50, 0.75);
                INSERT INTO order_item_adjustments VALUES (9103), (9103);
                INSERT INTO shipment_boxes VALUES (9401, 9301), (9402, 9302);
                INSERT INTO shipment_box_inventory VALUES (9401, 9201), (9401, 9202), (9401, 9203), (9402, 9204), (9402, 9205), (9402, 9206);
                INSERT INTO order_shipping_details VALUES (9501, 9002);
                INSERT INTO order_item_shipping_details VALUES (9101, 9501), (9102, 9501), (9103, 9501)"
            ' Call is needed to run a method on a New expression as a statement, and
            ' MySqlConnector accepts the semicolon-separated statements as one command.
            Call New MySqlCommand(sSql, conn).ExecuteNonQuery()
        End Using
    End Sub

End Class
