' Stand-in for Excel's PageSetup (no COM and no Excel on this machine): the six header and
' footer texts.
Public Class PageSetup
    Public Property LeftHeader As String = ""
    Public Property CenterHeader As String = ""
    Public Property RightHeader As String = ""
    Public Property LeftFooter As String = ""
    Public Property CenterFooter As String = ""
    Public Property RightFooter As String = ""
End Class
