''' <summary>
''' frmMain.StatusChange: True when the report run is over.
''' </summary>
Public Delegate Sub StatusChangeHandler(ByVal bDone As Boolean)
