' The rules and error paths that printing rests on.
Public Class RuleTests
    Inherits FormTest

    <Fact>
    Public Sub Check_ReportsTheFirstMissingFieldInOrder_NothingSavedOrPrintedTillAllAreSet()
        Dim strBook As String = Book("a.xlsx", 0, "", "A")
        Dim lstLines As List(Of String) = Nothing
        Open()
        ' Each step fills in one more field and expects the message for the next one still
        ' missing, so the checks run in the order name, file existence, corner, count, sheet; at
        ' start no corner is checked and no sheet is selected.
        Dim objSteps As (Action, String)() = {
            (Sub() Frm.TxtFileExcel.Text = "", "Excelファイルが未設定です."),
            (Sub() Frm.TxtFileExcel.Text = strBook & ".gone", "指定されたExcelファイルは存在しません."),
            (Sub() Frm.TxtFileExcel.Text = strBook, "ページ出力位置が未設定です."),
            (Sub() Frm.rdoTopLeft.Checked = True, "印刷数が未設定です."),
            (Sub() Frm.TxtNum.Text = "2", "シート名が見設定です.")}

        For Each objStep As (Action, String) In objSteps
            objStep.Item1()
            ' Each refused print writes no copy and saves no settings file.
            Assert.Equal({objStep.Item2}, Answer(Sub() lstLines = Printed(Sub() Frm.CmdPrint.PerformClick())))
            Assert.Empty(lstLines)
            Assert.False(File.Exists(Path.Combine(SettingDir, "a.xlsx.ini")))
        Next
        ' With the active-sheet entry chosen every check passes, and both copies print.
        Frm.CmbSheet.SelectedIndex = 0
        Assert.Equal(2, Printed(Sub() Frm.CmdPrint.PerformClick()).Count)
    End Sub

    ''' <summary>
    ''' Mode 0 replaces the footer with the size code and counter, size index 2 giving &amp;12; mode
    ''' 1 appends after a carriage return and mode 2 after a space; mode 3 puts the counter in place
    ''' of @@@@@ and leaves a footer without it unchanged.
    ''' </summary>
    <Theory>
    <InlineData(0, 2, "Report", "&12 2 / 2")>
    <InlineData(1, 0, "Report", "Report" & vbCr & "2 / 2")>
    <InlineData(2, 0, "Report", "Report 2 / 2")>
    <InlineData(3, 0, "p.@@@@@.q", "p.2 / 2.q")>
    <InlineData(3, 0, "Report", "Report")>
    Public Sub Print_WritesTheCounterAsTheModeSays(intMode As Integer, intSize As Integer, strFooter As String, strLast As String)
        Open()
        Ready(Book("a.xlsx", 0, strFooter, "A"))
        ' Overrides the 3 copies Ready set, so the second line is the last copy, 2 / 2.
        Frm.TxtNum.Text = "2"
        Frm.CmbPagePut.SelectedIndex = intMode
        Frm.CmbFontSize.SelectedIndex = intSize

        Dim lstLines As List(Of String) = Printed(Sub() Frm.CmdPrint.PerformClick())
        Assert.Equal(2, lstLines.Count)
        Assert.EndsWith("RightFooter=""" & strLast & """", lstLines(1))
    End Sub

    <Fact>
    Public Sub Print_WritesIntoTheChosenCornerOnly()
        Open()
        Ready(Book("a.xlsx", 0, "", "A"))
        Frm.TxtNum.Text = "1"
        Dim objCorners As (RadioButton, String)() = {(Frm.rdoTopLeft, "LeftHeader"), (Frm.rdoTopCenter, "CenterHeader"),
            (Frm.rdoTopRight, "RightHeader"), (Frm.rdoBottomLeft, "LeftFooter"), (Frm.rdoBottomCenter, "CenterFooter"),
            (Frm.rdoBottomRight, "RightFooter")}

        For Each objCorner As (RadioButton, String) In objCorners
            objCorner.Item1.Checked = True
            Dim strLine As String = Printed(Sub() Frm.CmdPrint.PerformClick()).Single()
            Assert.Contains(objCorner.Item2 & "=""&10 1 / 1""", strLine)
            ' Splitting on ="" counts the empty fields; there are five, so the previous corner's
            ' counter doesn't carry into the next print.
            Assert.Equal(5, strLine.Split({"="""""}, StringSplitOptions.None).Length - 1)
        Next
    End Sub

    <Fact>
    Public Sub Print_AfterARecentPick_PrintsTheWorkbookNamedSince()
        Dim strPicked As String = Book("p.xlsx", 0, "", "A")
        Dim strChosen As String = Book("c.xlsx", 0, "", "A")
        Open()
        Frm.LstFileExcel.Items.Add(strPicked)
        Frm.LstFileExcel.SelectedItem = strPicked

        Ready(strChosen)
        ' All three copies come from the workbook named after the pick, not from the picked one.
        Assert.Equal(3, Printed(Sub() Frm.CmdPrint.PerformClick()).Where(Function(l) l.Contains("book=""c.xlsx""")).Count)
        Assert.Equal(strChosen, Frm.TxtFileExcel.Text)
    End Sub

    <Fact>
    Public Sub Print_UsesTheActiveOrNamedSheet_MessagesForMissingSheetOrUnopenableFile()
        Dim strBook As String = Book("a.xlsx", 1, "", "A", "B")
        Dim lstLines As List(Of String) = Nothing
        Open()
        Ready(strBook, 0)
        ' The workbook marks B active, so the active-sheet entry prints B, while index 1 names A.
        Assert.All(Printed(Sub() Frm.CmdPrint.PerformClick()), Sub(l) Assert.Contains("sheet=""B""", l))
        Frm.CmbSheet.SelectedIndex = 1
        Assert.All(Printed(Sub() Frm.CmdPrint.PerformClick()), Sub(l) Assert.Contains("sheet=""A""", l))

        ' Rewriting the file with A alone leaves B in the combo box, so choosing it reaches the
        ' missing-sheet message.
        Book("a.xlsx", 0, "", "A")
        Frm.CmbSheet.SelectedIndex = 2
        Assert.Equal({"指定のシートが存在しませんでした."}, Answer(Sub() lstLines = Printed(Sub() Frm.CmdPrint.PerformClick())))
        Assert.Empty(lstLines)

        File.WriteAllText(strBook, "not a workbook")
        Assert.Equal({"指定のファイルを開けませんでした."}, Answer(Sub() lstLines = Printed(Sub() Frm.CmdPrint.PerformClick())))
        Assert.Empty(lstLines)
    End Sub
End Class
