' Stand-in for Excel's Worksheet (no COM and no Excel on this machine).
Public Class Worksheet
    Private ReadOnly mobjBook As Workbook

    Friend Sub New(objBook As Workbook, strName As String)
        mobjBook = objBook
        Name = strName
    End Sub

    Public ReadOnly Property Name As String

    Public ReadOnly Property PageSetup As New PageSetup

    ' Stands in for the printer: one line on standard output for each copy, with the workbook,
    ' the sheet and the header and footer texts as they are now.
    Public Sub PrintOut(Optional Copies As Integer = 1, Optional Collate As Boolean = True)
        For intCopy As Integer = 1 To Copies
            Console.WriteLine("PrintOut book=""{0}"" sheet=""{1}"" LeftHeader=""{2}"" CenterHeader=""{3}"" RightHeader=""{4}"" LeftFooter=""{5}"" CenterFooter=""{6}"" RightFooter=""{7}""",
                              mobjBook.Name, Name, PageSetup.LeftHeader, PageSetup.CenterHeader, PageSetup.RightHeader,
                              PageSetup.LeftFooter, PageSetup.CenterFooter, PageSetup.RightFooter)
        Next
    End Sub
End Class
