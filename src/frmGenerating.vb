Public Class frmGenerating
    Public _frmMain As frmMain
    ' Set by StatusChange(True), also when that comes before the dialog has appeared.
    Private _bDone As Boolean

    Public Sub New()
        InitializeComponent()
        AddHandler frmMain.StatusChange, AddressOf frmMain_StatusChange
    End Sub

    ' Raised on frmMain's thread: the dialog is closed on its own thread.
    Private Sub frmMain_StatusChange(ByVal bDone As Boolean)
        _bDone = bDone
        If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf CloseWhenDone))
    End Sub

    Private Sub CloseWhenDone() Handles Me.Shown
        If _bDone AndAlso Visible Then
            _bDone = False
            Me.Close()
        End If
    End Sub

End Class
