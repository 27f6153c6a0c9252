Imports System.Drawing
Imports System.Text

' One test for each job of the main window, through the real form, helpers and Excel stand-in.
Public Class JobTests
    Inherits FormTest

    ''' <summary>
    ''' The settings and sheet-list files hold Japanese text in Shift-JIS, and the tests write and
    ''' read them with it so the values compare equal.
    ''' </summary>
    Private Shared ReadOnly SJis As Encoding = Encoding.GetEncoding("Shift-JIS")
    ''' <summary>
    ''' The first entry of the sheet combo box and of a saved sheet list, standing for whichever
    ''' sheet the workbook marks active; the trailing tab is part of the text.
    ''' </summary>
    Private Const ACTIVE As String = "<アクティブシート>" & vbTab

    Private Function Sheets() As String()
        Return Frm.CmbSheet.Items.Cast(Of String).ToArray()
    End Function

    <Fact>
    Public Sub Start_ShowsVersionsRecentListLastWorkbookAndItsSettings()
        ' Seeds what a previous run would leave: the last-name file (a header line, then
        ' EXCEL_FILE:), a recent list that includes a file that no longer exists, the sheet list,
        ' and the per-workbook settings named after the workbook's file name.
        Dim strBook As String = Book("a.xlsx", 0, "", "A", "B")
        Directory.CreateDirectory(ConfigDir)
        Directory.CreateDirectory(SettingDir)
        File.WriteAllText(Path.Combine(ConfigDir, "obsaDex_frmExcelPrintCount.ini"), "---" & vbLf & "EXCEL_FILE:" & strBook & vbLf, SJis)
        File.WriteAllText(Path.Combine(ConfigDir, "frmExcelPrintCount_ExcelFiles.lst"), "/z.xlsx" & vbLf & strBook & vbLf)
        File.WriteAllLines(Path.Combine(ConfigDir, "a.xlsx.lst"), {ACTIVE, "A", "B"}, SJis)
        File.WriteAllLines(Path.Combine(SettingDir, "a.xlsx.ini"), {"TopLeft:False", "TopRight:True", "NUM:5", "FONTSIZE:12",
                           "SEET_NAME:B", "PAGEPUT:追加(改行)", "CHKEXCELFILE:True"}, SJis)
        Open()

        Assert.Equal("Excel PrintCount ver." & GetType(frmExcelPrintCount).Assembly.GetName().Version.ToString(), Frm.Text)
        Assert.Equal("Excel ver:" & GetType(Microsoft.Office.Interop.Excel.Application).Assembly.GetName().Version.ToString(), Frm.lblMessageStatus.Text)
        Assert.NotNull(Frm.PictureExcel.Image)
        Assert.NotNull(Frm.CmdPrint.Image)
        Assert.Equal(New Printing.PrinterSettings().PrinterName, Frm.lblDefaultPrinterName.Text)
        ' The workbook named as last comes first even though the list file has it second, and the
        ' missing /z.xlsx is still listed.
        Assert.Equal({strBook, "/z.xlsx"}, Frm.LstFileExcel.Items.Cast(Of String).ToArray())
        Assert.Equal(strBook, Frm.TxtFileExcel.Text)
        Assert.Equal({ACTIVE, "A", "B"}, Sheets())
        Assert.Equal("B", Frm.CmbSheet.Text)
        ' The stored count 5 is shown padded to two digits, and the size 12 right-aligned to four
        ' characters as the combo items are written.
        Assert.Equal("05", Frm.TxtNum.Text)
        Assert.Equal("  12", Frm.CmbFontSize.Text)
        Assert.Equal("追加(改行)", Frm.CmbPagePut.Text)
        Assert.True(Frm.rdoTopRight.Checked)
        Assert.Equal(Color.LightGreen, Frm.rdoTopRight.BackColor)
        Assert.True(Frm.lblGetInfo.Visible)
        Assert.False(Frm.lblMessage.Visible)
    End Sub

    <Fact>
    Public Sub Ref_ListsTheChosenWorkbooksSheets_CancelChangesNothing()
        Dim strBook As String = Book("b.xls", 0, "", "S1", "S2")
        Open()

        ' With no file given the dialog is cancelled: no message box appears, and the name and
        ' sheet list stay empty.
        Assert.Empty(Answer(Sub() Frm.CmdRef.PerformClick()))
        Assert.Equal("", Frm.TxtFileExcel.Text)
        Assert.Equal({ACTIVE}, Sheets())

        ' An .xls file is read too: the chosen name fills the text box and its sheets follow the
        ' active-sheet entry.
        Answer(Sub() Frm.CmdRef.PerformClick(), strFile:=strBook)
        Assert.Equal(strBook, Frm.TxtFileExcel.Text)
        Assert.Equal({ACTIVE, "S1", "S2"}, Sheets())
        Assert.True(Frm.lblGetInfo.Visible)
    End Sub

    <Fact>
    Public Sub Drop_ResetsThenReadsSheets_RefusesFolderAndSeveralFiles()
        Dim strBook As String = Book("a.xlsx", 0, "", "A")
        Open()
        Frm.TxtNum.Text = "7"

        ' A drop resets the form first, which empties the count set above, and then takes the name
        ' and reads the sheets.
        Drop(strBook)
        Assert.Equal("", Frm.TxtNum.Text)
        Assert.Equal(strBook, Frm.TxtFileExcel.Text)
        Assert.Equal({ACTIVE, "A"}, Sheets())

        ' A folder, or several files at once, is refused with a message and leaves the previous
        ' name in place.
        Assert.Equal({"フォルダは追加できません."}, Answer(Sub() Drop(Dir)))
        Assert.Equal({"複数のファイルは追加できません."}, Answer(Sub() Drop(strBook, strBook)))
        Assert.Equal(strBook, Frm.TxtFileExcel.Text)
    End Sub

    <Fact>
    Public Sub GetSheet_RereadsSheets_NothingWithoutName_MessageWhenUnopenable()
        Dim strBook As String = Book("a.xlsx", 0, "", "A", "B")
        Open()

        ' Without a name, reading sheets is skipped silently.
        Assert.Empty(Answer(Sub() Frm.CmdGetSheet.PerformClick()))
        Assert.Equal({ACTIVE}, Sheets())

        Frm.TxtFileExcel.Text = strBook
        Frm.CmdGetSheet.PerformClick()
        Assert.Equal({ACTIVE, "A", "B"}, Sheets())
        Assert.True(Frm.lblGetInfo.Visible)

        ' Plain text makes the file unreadable, so the sheet list falls back to the active-sheet
        ' entry alone and the info label hides.
        File.WriteAllText(strBook, "not a workbook")
        Assert.Equal({"指定のファイルを開けませんでした."}, Answer(Sub() Frm.CmdGetSheet.PerformClick()))
        Assert.Equal({ACTIVE}, Sheets())
        Assert.False(Frm.lblGetInfo.Visible)
    End Sub

    <Fact>
    Public Sub Print_PrintsNCopiesCountingInTheCorner_SavesSettingsAndRecentListOnce()
        Dim strBook As String = Book("a.xlsx", 0, "", "A", "B")
        Dim bytBefore As Byte() = File.ReadAllBytes(strBook)
        Open()
        ' Sheet index 2 is B, since index 0 is the active-sheet entry; Ready also picks the bottom
        ' right corner and 3 copies.
        Ready(strBook, 2)

        Dim lstLines As List(Of String) = Printed(Sub() Frm.CmdPrint.PerformClick())
        Assert.Equal(3, lstLines.Count)
        For intCopy As Integer = 1 To 3
            Assert.Contains("sheet=""B""", lstLines(intCopy - 1))
            ' Each copy carries its own number over the total, after the size code &10 of the
            ' default size: copies 1 to 3 read 1 / 3, 2 / 3 and 3 / 3.
            Assert.EndsWith("RightFooter=""&10 " & intCopy & " / 3""", lstLines(intCopy - 1))
        Next
        ' The workbook's bytes stay unchanged, so the counter exists only in the printed copies.
        Assert.Equal(bytBefore, File.ReadAllBytes(strBook))
        Assert.True(File.Exists(Path.Combine(SettingDir, "a.xlsx.ini")))
        Assert.Equal({strBook}, File.ReadAllLines(Path.Combine(ConfigDir, "frmExcelPrintCount_ExcelFiles.lst")))

        Printed(Sub() Frm.CmdPrint.PerformClick())
        ' A second print doesn't add the workbook to the recent list again, and afterwards Stop is
        ' hidden and Print enabled again.
        Assert.Equal({strBook}, Frm.LstFileExcel.Items.Cast(Of String).ToArray())
        Assert.False(Frm.CmdStop.Visible)
        Assert.True(Frm.CmdPrint.Enabled)
    End Sub

    ' Clicks Stop while the printer stand-in sends the first copy.
    Private Class StopAtFirstCopy
        Inherits StringWriter
        Public Button As Button
        Public Overrides Sub WriteLine(value As String)
            MyBase.WriteLine(value)
            ' Clicking from inside WriteLine lands while the first copy is still being written,
            ' before the form moves on to the second.
            Button.PerformClick()
        End Sub
    End Class

    <Fact>
    Public Sub Stop_LetsTheCopyBeingSentFinishAndNoMoreFollow()
        Open()
        Ready(Book("a.xlsx", 0, "", "A"))
        Frm.TxtNum.Text = "5"

        Dim lstLines As List(Of String) = Printed(Sub() Frm.CmdPrint.PerformClick(), New StopAtFirstCopy With {.Button = Frm.CmdStop})
        ' Only the copy already being written comes out, and it still shows the full total of 5.
        Assert.Equal(1, lstLines.Count)
        Assert.Contains("1 / 5", lstLines(0))
    End Sub

    <Fact>
    Public Sub Save_WritesSettingsSheetListAndRecentList_RestoredOnNextStart()
        Dim strBook As String = Book("a.xlsx", 0, "", "A", "B")
        Open()
        Ready(strBook, 1)
        ' Index 2 of the size box is "  12", and index 2 of the page-put box is the mode that
        ' appends after one space, as the saved lines below show.
        Frm.CmbFontSize.SelectedIndex = 2
        Frm.CmbPagePut.SelectedIndex = 2

        Frm.CmdSave.PerformClick()
        Dim strIni As String() = File.ReadAllLines(Path.Combine(SettingDir, "a.xlsx.ini"), SJis)
        ' The first three lines are skipped; the rest hold each corner flag, the count without
        ' padding, the size with its padding, the sheet under the key SEET_NAME, the mode text and
        ' a final flag.
        Assert.Equal({"TopLeft:False", "TopCenter:False", "TopRight:False", "BottomLeft:False", "BottomCenter:False", "BottomRight:True",
                     "NUM:3", "FONTSIZE:  12", "SEET_NAME:A", "PAGEPUT:追加(空白1文字)", "CHKEXCELFILE:True"}, strIni.Skip(3).ToArray())
        Assert.Equal({ACTIVE, "A", "B"}, File.ReadAllLines(Path.Combine(ConfigDir, "a.xlsx.lst"), SJis))
        Assert.Equal({strBook}, File.ReadAllLines(Path.Combine(ConfigDir, "frmExcelPrintCount_ExcelFiles.lst")))

        Open()
        Assert.Equal(strBook, Frm.TxtFileExcel.Text)
        Assert.Equal("A", Frm.CmbSheet.Text)
        Assert.Equal("03", Frm.TxtNum.Text)
        Assert.Equal("  12", Frm.CmbFontSize.Text)
        Assert.Equal("追加(空白1文字)", Frm.CmbPagePut.Text)
        Assert.True(Frm.rdoBottomRight.Checked)
    End Sub

    <Fact>
    Public Sub Clear_ResetsCountSizeSheetsCornerAndName()
        Open()
        Ready(Book("a.xlsx", 0, "", "A"), 1)
        Frm.CmbFontSize.SelectedIndex = 3
        Frm.CmbPagePut.SelectedIndex = 1

        ' Clear empties the count, the name and the sheet list and resets the size and corner, but
        ' leaves the page-put mode at the index chosen above.
        Frm.CmdClear.PerformClick()
        Assert.Equal("", Frm.TxtNum.Text)
        Assert.Equal(0, Frm.CmbFontSize.SelectedIndex)
        Assert.Equal({ACTIVE}, Sheets())
        Assert.False(Frm.rdoBottomRight.Checked)
        Assert.Equal("", Frm.TxtFileExcel.Text)
        Assert.Equal(1, Frm.CmbPagePut.SelectedIndex)
    End Sub

    <Fact>
    Public Sub RecentList_ShowsPicksLoadsAndDeletes()
        Dim strBook As String = Book("a.xlsx", 0, "", "A", "B")
        Dim strList As String = Path.Combine(ConfigDir, "frmExcelPrintCount_ExcelFiles.lst")
        Open()
        Ready(strBook, 2)
        Frm.CmdSave.PerformClick()
        ' This entry is added to the list box only, not to the file.
        Frm.LstFileExcel.Items.Add("/other.xlsx")
        Frm.CmdClear.PerformClick()

        Frm.CmdList.PerformClick()
        Assert.True(Frm.LstFileExcel.Visible)
        Frm.CmdList.PerformClick()
        Assert.False(Frm.LstFileExcel.Visible)

        ' Picking an entry fills the name and shows the bare file name in the status label; a
        ' double click then loads that workbook's saved sheet and count.
        Frm.LstFileExcel.SelectedItem = strBook
        Assert.Equal(strBook, Frm.TxtFileExcel.Text)
        Assert.Equal("a.xlsx", Frm.lblMessageStatus.Text)
        Raise(Frm.LstFileExcel, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("B", Frm.CmbSheet.Text)
        Assert.Equal("03", Frm.TxtNum.Text)

        ' Deleting the selected entry rewrites the file from what remains in the box, which is why
        ' /other.xlsx now appears in it.
        Frm.objMenuDelSelect.PerformClick()
        Assert.Equal({"/other.xlsx"}, File.ReadAllLines(strList))
        ' Deleting all asks first: No keeps the list, and Yes empties both the box and the file.
        Assert.Equal({"ファイルリストを全て削除します."}, Answer(Sub() Frm.objMenuDelAll.PerformClick(), DialogResult.No))
        Assert.Equal(1, Frm.LstFileExcel.Items.Count)
        Answer(Sub() Frm.objMenuDelAll.PerformClick(), DialogResult.Yes)
        Assert.Equal(0, Frm.LstFileExcel.Items.Count)
        Assert.Empty(File.ReadAllLines(strList))
    End Sub

    ' Puts a recording explorer first on the PATH and returns what it was asked to open.
    Private Function Explored(objButton As Button) As String
        Dim strLog As String = Path.Combine(Dir, "explored")
        ' A shell script named explorer that writes its arguments to the log; with Dir first on
        ' PATH, Process.Start("explorer", …) runs it.
        File.WriteAllText(Path.Combine(Dir, "explorer"), "#!/bin/sh" & vbLf & "echo ""$*"" > '" & strLog & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(Dir, "explorer")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Dir & ":" & Environment.GetEnvironmentVariable("PATH"))
        objButton.PerformClick()
        ' Polls up to 500 times at 10 ms, about five seconds, since the script runs as a separate
        ' process; Nothing means it never wrote.
        For intWait As Integer = 1 To 500
            If File.Exists(strLog) AndAlso File.ReadAllText(strLog) <> "" Then Return File.ReadAllText(strLog).TrimEnd()
            Threading.Thread.Sleep(10)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub OpenExcel_OpensTheWorkbookThroughExplorer_MessagesWithoutNameOrFile()
        Open()
        Assert.Equal({"Excelファイル名が未設定です."}, Answer(Sub() Frm.CmdOpenExcel.PerformClick()))
        Frm.TxtFileExcel.Text = Path.Combine(Dir, "none.xlsx")
        Assert.Equal({"Excelファイルが存在しません."}, Answer(Sub() Frm.CmdOpenExcel.PerformClick()))

        Frm.TxtFileExcel.Text = Book("a b.xlsx", 0, "", "A")
        ' The name contains a space, and the logged argument equals it without quotes, so it
        ' arrived as one argument.
        Assert.Equal(Frm.TxtFileExcel.Text, Explored(Frm.CmdOpenExcel))
    End Sub

    <Fact>
    Public Sub OpenFolder_OpensTheWorkbooksFolder_MessagesWithoutNameOrFolder()
        Open()
        Assert.Equal({"Excelファイル名が未設定です."}, Answer(Sub() Frm.CmdOpenFolder.PerformClick()))
        Frm.TxtFileExcel.Text = Path.Combine(Dir, "gone", "a.xlsx")
        Assert.Equal({"指定のフォルダが存在しません."}, Answer(Sub() Frm.CmdOpenFolder.PerformClick()))

        Frm.TxtFileExcel.Text = Path.Combine(Dir, "a.xlsx")
        ' Only the folder is checked: a.xlsx was never created, yet its folder opens.
        Assert.Equal(Dir, Explored(Frm.CmdOpenFolder))
    End Sub

    <Fact>
    Public Sub Corner_ChosenShowsLightGreen_OthersThePanelsColour()
        Open()
        Frm.rdoTopCenter.Checked = True
        ' Checking a second corner unchecks the first, and only the checked one turns light green.
        Frm.rdoBottomLeft.Checked = True

        Assert.Equal(Color.LightGreen, Frm.rdoBottomLeft.BackColor)
        For Each objRadio As RadioButton In {Frm.rdoTopLeft, Frm.rdoTopCenter, Frm.rdoTopRight, Frm.rdoBottomCenter, Frm.rdoBottomRight}
            Assert.Equal(Frm.PanView.BackColor, objRadio.BackColor)
        Next
    End Sub

    <Fact>
    Public Sub Close_SavesTheLastWorkbookName_ShownOnNextStart()
        Dim strBook As String = Book("c.xlsx", 0, "", "A")
        Open()
        Frm.TxtFileExcel.Text = strBook
        ' Closing saves the typed name even without printing or saving.
        Frm.Close()

        Open()
        Assert.Equal(strBook, Frm.TxtFileExcel.Text)
    End Sub

    <Fact>
    Public Sub CommNet4_SleepKeepsTheWindowLive_UrlDecodeDecodes()
        Dim intTicks As Integer = 0
        Using objTimer As New Timer With {.Interval = 1}
            AddHandler objTimer.Tick, Sub() intTicks += 1
            objTimer.Start()
            Dim objWatch As Stopwatch = Stopwatch.StartNew()
            ' The wait lasts at least 60 ms, and the timer's ticks show that window messages were
            ' processed during it.
            pSleepDoEvents(60)
            Assert.InRange(objWatch.ElapsedMilliseconds, 60, 5000)
        End Using
        Assert.True(intTicks > 0)

        ' Plus becomes a space and percent sequences decode as UTF-8; a lone % with no hex digits
        ' after it is kept as it is.
        Assert.Equal("a b/日本", pURLDecode("a+b%2F%E6%97%A5%E6%9C%AC"))
        Assert.Equal("100%", pURLDecode("100%"))
    End Sub
End Class
