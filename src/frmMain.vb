Imports Microsoft.Office.Interop
Imports System.ComponentModel
Public Class frmMain
    Public _sUser As String
    Public _sPassword As String
    Public _conn As New ADODB.Connection
    Private formGenerating As New frmGenerating
    Public Shared Event StatusChange As StatusChangeHandler

    Const SEQUENCE_COLUMN As Integer = 2

    Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRun.Click
        Me.Hide()
        BackgroundWorker1.RunWorkerAsync()
        ' begin tasks
        Try
            Generate()
        Finally
            ' Raised after Generate returns or fails, including when it exits early without a connection.
            RaiseEvent StatusChange(True)
            Me.Show()
        End Try

    End Sub

    Private Sub Generate()

        Dim rs As ADODB.Recordset
        Dim iCount As Long

        Dim StartDate As Date = dtpStartDate.Value
        ' The end date counts to its last second, so the shipments of that day are in the report.
        Dim EndDate As Date = dtpEndDate.Value.Date.AddDays(1).AddSeconds(-1)
        Dim IncludeChannel As Boolean = chkIncludeChannel.Checked

        Dim sSql As New sSqlStatement(StartDate, EndDate, IncludeChannel)

        Dim objExcel As Excel.Application
        Dim objExcelBook As Excel.Workbook
        Dim objExcelWorksheet, objOriginalWorksheet As Excel.Worksheet
        ' Try to open the database connection.
        If _conn.State <> ADODB.ObjectStateEnum.adStateOpen Then
            frmLogin.ShowDialog()
            ' If the login dialog did not open the connection, no workbook is created.
            If _conn.State <> ADODB.ObjectStateEnum.adStateOpen Then Exit Sub
        End If

        ' kick off the SQL command and return a recordset.

        rs = _conn.Execute(sSql.SqlStatement, iCount)
        objExcel = New Excel.Application
        objExcelBook = objExcel.Workbooks.Add
        objExcelWorksheet = objExcelBook.Worksheets.Item("Sheet1")
        objExcelWorksheet.Name = "DRADAZO Sales Tax Report"
        ' get rid of the rest of worksheets to keep them out of out object image
        For Each objOriginalWorksheet In objExcelBook.Worksheets
            ' Must match the name set above, or the report sheet itself is deleted.
            If objOriginalWorksheet.Name <> "DRADAZO Sales Tax Report" Then
                objOriginalWorksheet.Delete()
            End If

        Next

        Dim column As Long = 1
        Dim rdf As ADODB.Field

        ' paste in column headers

        For Each rdf In rs.Fields
            ' Headers in row 1 let the table below treat the first row as its header.
            objExcelWorksheet.Cells(1, column).value = rdf.Name
            column += 1
        Next
        ' now insert the recordset values starting in column 1 and row 2
        objExcelWorksheet.Cells(2, 1).CopyFromRecordset(rs)
        objExcelWorksheet.Columns.AutoFit()
        ' create the range for the list (I'm trying to make it a table object)
        objExcelWorksheet.ListObjects.AddEx(Excel.XlListObjectSourceType.xlSrcRange, _
                                                objExcelWorksheet.UsedRange, , _
                                                Excel.XlYesNoGuess.xlYes).Name = "Data"
        ' Seeding 1 and 2 lets AutoFill continue the series 3, 4, ... down to the last used row,
        ' overwriting whatever the query returned in this column. Only rows that the query filled
        ' are numbered.
        If objExcelWorksheet.UsedRange.Rows.Count > 1 Then objExcelWorksheet.Cells(2, SEQUENCE_COLUMN).value = 1
        If objExcelWorksheet.UsedRange.Rows.Count > 2 Then objExcelWorksheet.Cells(3, SEQUENCE_COLUMN).value = 2
        If objExcelWorksheet.UsedRange.Rows.Count > 2 Then objExcelWorksheet.Range( _
                    objExcelWorksheet.Cells(2, SEQUENCE_COLUMN).address & ":" & _
                    objExcelWorksheet.Cells(3, SEQUENCE_COLUMN).address _
                ).AutoFill( _
                    objExcelWorksheet.Range( _
                    objExcelWorksheet.Cells(2, SEQUENCE_COLUMN).address & ":" & _
                    objExcelWorksheet.Cells(objExcelWorksheet.UsedRange.Rows.Count, SEQUENCE_COLUMN).address _
                ), Excel.XlAutoFillType.xlFillDefault)

        ' Because the connection is closed here, every later run goes back through the login
        ' dialog.
        _conn.Close()
        objExcel.Visible = True
        ' Hands Excel to the user so it stays open after this code drops its references.
        objExcel.UserControl = True
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        frmLogin.ShowDialog()
        ' In January, month 0 rolls back to December of the previous year.
        dtpStartDate.Value = DateSerial(Now.Year, Now.Month - 1, 1)
        ' Day 0 rolls back to the last day of the previous month, so together with the start date
        ' the defaults cover all of last month.
        dtpEndDate.Value = DateSerial(Now.Year, Now.Month, 0)

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub lblUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblUser.Click
        frmLogin.ShowDialog()

    End Sub


    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        formGenerating._frmMain = Me
        formGenerating.ShowDialog()

    End Sub

    Private Sub lblEndDate_Click(sender As System.Object, e As System.EventArgs) Handles lblEndDate.Click

    End Sub
End Class
