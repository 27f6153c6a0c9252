' Stand-in for Excel's Workbook (no COM and no Excel on this machine).
Imports NPOI.SS.UserModel

Public Class Workbook
    Private ReadOnly mobjApp As Application

    Friend Sub New(objApp As Application, strFile As String, strPassword As String)
        Dim objBook As IWorkbook
        Dim objSheet As ISheet

        mobjApp = objApp
        Name = System.IO.Path.GetFileName(strFile)
        Using objStream As New System.IO.FileStream(strFile, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
            objBook = WorkbookFactory.Create(objStream, If(strPassword = "", Nothing, strPassword), True)
        End Using
        For intIndex As Integer = 0 To objBook.NumberOfSheets - 1
            objSheet = objBook.GetSheetAt(intIndex)
            Dim objWsheet As New Worksheet(Me, objSheet.SheetName)
            objWsheet.PageSetup.LeftHeader = objSheet.Header.Left
            objWsheet.PageSetup.CenterHeader = objSheet.Header.Center
            objWsheet.PageSetup.RightHeader = objSheet.Header.Right
            objWsheet.PageSetup.LeftFooter = objSheet.Footer.Left
            objWsheet.PageSetup.CenterFooter = objSheet.Footer.Center
            objWsheet.PageSetup.RightFooter = objSheet.Footer.Right
            Sheets.Add(objWsheet)
        Next
        ActiveSheet = Sheets(objBook.ActiveSheetIndex)
    End Sub

    ' The file name, with its extension, for PrintOut.
    Friend ReadOnly Property Name As String

    ' The sheets in the workbook's order.
    Public ReadOnly Property Sheets As New List(Of Worksheet)

    Public ReadOnly Property ActiveSheet As Worksheet

    Public Property Saved As Boolean

    ' Changes are dropped: nothing is written back to the file.
    Public Sub Close()
        If mobjApp.ActiveWorkbook Is Me Then mobjApp.ActiveWorkbook = Nothing
    End Sub
End Class
