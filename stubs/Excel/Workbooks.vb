' Stand-in for Excel's Workbooks collection (no COM and no Excel on this machine).
Public Class Workbooks
    Private ReadOnly mobjApp As Application

    Friend Sub New(objApp As Application)
        mobjApp = objApp
    End Sub

    ' Reads the file; a missing or unreadable file throws, as Excel does. Nothing is ever written
    ' back, so every workbook is read-only here and the write password is not needed.
    Public Function Open(Filename As String, Optional [ReadOnly] As Boolean = False, Optional Password As String = "",
                         Optional WriteResPassword As String = "") As Workbook
        mobjApp.ActiveWorkbook = New Workbook(mobjApp, Filename, Password)
        Return mobjApp.ActiveWorkbook
    End Function
End Class
