' Stand-in for Excel's Application object (no COM and no Excel on this machine).
' Workbooks are read from the real files with NPOI; every change stays in memory.
Public Class Application
    Private mobjActiveWorkbook As Workbook

    Public Sub New()
        Workbooks = New Workbooks(Me)
    End Sub

    Public ReadOnly Property Workbooks As Workbooks

    Public Property DisplayAlerts As Boolean = True

    Public Property Visible As Boolean

    ' The workbook opened last, until it is closed.
    Public Property ActiveWorkbook As Workbook
        Get
            Return mobjActiveWorkbook
        End Get
        Friend Set(value As Workbook)
            mobjActiveWorkbook = value
        End Set
    End Property

    ' The stand-in's own assembly version.
    Public ReadOnly Property Version As String
        Get
            Return GetType(Application).Assembly.GetName().Version.ToString()
        End Get
    End Property

    ' Closes what is still open, unsaved.
    Public Sub Quit()
        mobjActiveWorkbook = Nothing
    End Sub
End Class
