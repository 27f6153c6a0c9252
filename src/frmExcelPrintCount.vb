' Windows form that writes a running page count such as "3 / 10" into a chosen header or footer
' slot of an Excel worksheet and prints the sheet once per count, driving Excel through COM
' interop. The user picks a workbook by browsing, dropping a file or choosing from a history list;
' ChkFileExcel then opens it to fill the sheet combo, and CmdPrint validates with ChkForm, saves
' settings and calls PrintExcel. State is kept in text files: a form ini holding the last workbook
' path, a per-workbook ini plus sheet list named after the workbook, and a history list of
' workbooks. mbolEvents marks a busy or loading state that makes some handlers return early, and
' mbolStop is set by the Stop button and polled between printouts. Each Excel instance the form
' starts is quit before its method ends, and an opened workbook is closed with Saved set to True,
' so header edits are not written back.
Imports Microsoft.Office.Interop
Imports System.IO

Public Class frmExcelPrintCount
    ''' <summary>
    ''' Set once the first Shown event has run, so the one-time loading in the Shown handler does
    ''' not repeat.
    ''' </summary>
    Private mbolShown As Boolean = False
    ''' <summary>
    ''' True while a load, file check, save or print is in progress; CmdClear, the radio handler and
    ''' the list's selection handler return early while it is set, so changes made in code during
    ''' loading do not trigger them.
    ''' </summary>
    Private mbolEvents As Boolean = False
    ''' <summary>
    ''' Cleared when printing starts and set by CmdStop_Click; PrintExcel checks it after each
    ''' printout and leaves its loop when it is True.
    ''' </summary>
    Private mbolStop As Boolean = False

    ''' <summary>
    ''' First entry of the sheet combo, meaning the workbook's active sheet; PrintExcel compares
    ''' CmbSheet.Text to this exact string, tab included, to decide whether to use the active sheet
    ''' instead of searching by name.
    ''' </summary>
    Private Const mMSG_SHEET_ACTIVE As String = "<アクティブシート>" & vbTab
    ''' <summary>
    ''' Prefix on every font-size entry; GetSaveSettingExcelFile rebuilds the same prefixed form
    ''' when restoring, so the restored text matches the list items.
    ''' </summary>
    Private Const mMSG_FONT_SIZE_SPACE2 As String = "  "

    ''' <summary>
    ''' Placeholder that the replace mode swaps for the page count inside the existing header or
    ''' footer text; for example an existing footer "Page @@@@@" becomes "Page 3 / 10".
    ''' </summary>
    Private Const mMSG_置換文字 As String = "@@@@@"

    ''' <summary>
    ''' The four page-put modes; PrintExcel compares CmbPagePut.Text with these exact strings, so
    ''' changing one changes which branch runs and can leave previously saved PAGEPUT values
    ''' matching no mode.
    ''' </summary>
    Private Const mMSG_上書き As String = "上書き(書き換え)"
    Private Const mMSG_追加改行 As String = "追加(改行)"
    Private Const mMSG_追加空白 As String = "追加(空白1文字)"
    Private Const mMSG_置換 As String = mMSG_置換文字 & "の文字と置換"

    ''' <summary>
    ''' Only the last workbook path is written at closing; per-workbook settings are saved when
    ''' Print or Save is pressed.
    ''' </summary>
    Private Sub frmExcelPrintCount_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call GetSaveFormSetting(eGetSave.eSave)
    End Sub

    ''' <summary>
    ''' Runs before Shown: the combos are filled first because SetDefault selects index 0 of the
    ''' font-size combo, which needs its items; the history list is then placed over the file box
    ''' and the status controls are hidden.
    ''' </summary>
    Private Sub frmExcelPrintCount_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call SetComboBox()
        Call SetDefault()
        Me.Text = Me.Text & " ver." & pGetAppVersion(True)
        LstFileExcel.Top = 100
        LstFileExcel.Left = TxtFileExcel.Left
        LstFileExcel.Width = TxtFileExcel.Width
        LstFileExcel.Visible = False
        lblMessage.Visible = False
        objProgressBar.Visible = False
        CmdStop.Visible = False
        lblGetInfo.Visible = False
        lblMessageWarrnig.Visible = False
        lblMessageStatus.Text = ""

        ' Needed for TxtFileExcel_DragEnter and DragDrop to fire.
        TxtFileExcel.AllowDrop = True
    End Sub

    Private Sub frmExcelPrintCount_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shown can fire again; the flag limits the loading below to the first time.
        If mbolShown Then
        Else
            mbolShown = True
            mbolEvents = True

            Call pShowMessageLabel(Me, lblMessage, True, "準備中です...", 3)

            ' Loading order matters: the history list and the last workbook path are read first,
            ' and the per-workbook settings can only be found once TxtFileExcel holds that path.
            Call pEnabledCommandBoutton(Me, False, False, True)

            ' ファイルリストの読み込み
            Call GetSaveFileList(eGetSave.eGet)

            ' 設定を取得
            Call GetSaveFormSetting(eGetSave.eGet)

            ' Excelファイル名が取得できている場合
            If TxtFileExcel.Text.Length = 0 Then
            Else
                ' Excelファイルの設定を取得
                Call GetSaveSettingExcelFile(eGetSave.eGet)
            End If

            ' デフォルトプリンター名
            Call SetDefaultPrinterName()
            ' Excelバージョン
            Call SetExcelVersion()

            ' mbolEvents stays True until here so radio CheckedChanged events raised while
            ' settings load do not recolor; GetSaveSettingExcelFile recolors once itself.
            Call pShowMessageLabel(Me, lblMessage, False, "準備中です...", 3)
            Call pEnabledCommandBoutton(Me, True, False, True)
            mbolEvents = False
        End If
    End Sub

    ''' <summary>
    ''' Validates, then records the per-workbook settings, the history entry and the history file
    ''' before printing, so they are kept even when PrintExcel later fails.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        pRetVal = ChkForm()
        If pRetVal = eRetCode.failed Then Exit Sub

        mbolEvents = True
        Call pShowMessageLabel(Me, lblMessage, True, "印刷中です...", 3)
        Call pEnabledCommandBoutton(Me, False, False, True)
        CmdStop.Visible = True
        CmdStop.Enabled = True
        ' Reset before each run so a stop left over from a previous print does not end this one
        ' after its first page.
        mbolStop = False
        lblMessageWarrnig.Visible = True
        TxtNum.Focus()

        ' デフォルトプリンター名
        Call SetDefaultPrinterName()

        ' Lets the form repaint the message label and buttons before the blocking Excel work
        ' starts.
        Application.DoEvents()

        Call GetSaveSettingExcelFile(eGetSave.eSave)
        ' The current path is put into the history list, and the whole list is then written out.
        Call pAddListBoxItem(TxtFileExcel.Text, LstFileExcel, True, False, False, False, False, False, True)
        Call GetSaveFileList(eGetSave.eSave)

        '----------------------------------------------------------
        '        ◎関数 : Excelの印刷
        '----------------------------------------------------------
        Call PrintExcel()

        Call pShowMessageLabel(Me, lblMessage, False, "印刷中です...", 3)
        Call pEnabledCommandBoutton(Me, True, False, True)
        CmdStop.Visible = False
        lblMessageWarrnig.Visible = False
        mbolEvents = False
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Browses for a workbook and reloads its sheet list from Excel; unlike a history double-click
    ''' it does not read the per-workbook ini, so the other options keep their current values.
    ''' </summary>
    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        Dim strResult As String

        strResult = pOpenFileDialog("", "xls;*.xlsx", "")
        ' An empty result leaves the current path and sheet list as they were.
        If strResult.Length = 0 Then Exit Sub

        mbolEvents = True

        TxtFileExcel.Text = strResult

        Call pShowMessageLabel(Me, lblMessage, True, "Excelファイル情報を取得中です...", 3)
        Call pEnabledCommandBoutton(Me, False, False, True)


        ' Excelのシートチェック
        Call ChkFileExcel(TxtFileExcel.Text)
        Call pShowMessageLabel(Me, lblMessage, False, "印刷中です...", 3)
        Call pEnabledCommandBoutton(Me, True, False, True)
        mbolEvents = False
    End Sub


    ''' <summary>
    ''' Toggles the history list shown over the form; a double-click on it also hides it.
    ''' </summary>
    Private Sub CmdList_Click(sender As Object, e As EventArgs) Handles CmdList.Click
        LstFileExcel.Visible = Not LstFileExcel.Visible
        If LstFileExcel.Visible Then
            LstFileExcel.BringToFront()
            LstFileExcel.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Ignored while a load or print holds mbolEvents; otherwise resets all options and the path,
    ''' leaving the history list and saved files untouched.
    ''' </summary>
    Private Sub CmdClear_Click(sender As Object, e As EventArgs) Handles CmdClear.Click
        If mbolEvents Then Exit Sub
        mbolEvents = True

        ' デフォルト設定
        Call SetDefault()

        TxtFileExcel.Text = ""

        TxtNum.Focus()
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Same validation and saving as Print without opening Excel; the busy message reuses the
    ''' printing text.
    ''' </summary>
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        pRetVal = ChkForm()
        If pRetVal = eRetCode.failed Then Exit Sub

        mbolEvents = True

        Call pShowMessageLabel(Me, lblMessage, True, "印刷中です...", 3)
        Call pEnabledCommandBoutton(Me, False, False, True)
        TxtNum.Focus()

        Call GetSaveSettingExcelFile(eGetSave.eSave)
        Call pAddListBoxItem(TxtFileExcel.Text, LstFileExcel, True, False, False, False, False, False, True)
        Call GetSaveFileList(eGetSave.eSave)


        Call pShowMessageLabel(Me, lblMessage, False, "印刷中です...", 3)
        Call pEnabledCommandBoutton(Me, True, False, True)
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Re-reads sheet names from the current workbook; nothing happens for an empty path.
    ''' </summary>
    Private Sub CmdGetSheet_Click(sender As Object, e As EventArgs) Handles CmdGetSheet.Click
        If TxtFileExcel.Text.Length = 0 Then Exit Sub

        mbolEvents = True

        Call pShowMessageLabel(Me, lblMessage, True, "Excelファイル情報を取得中です...", 3)
        Call pEnabledCommandBoutton(Me, False, False, True)

        ' Excelのシートチェック
        Call ChkFileExcel(TxtFileExcel.Text)

        Call pShowMessageLabel(Me, lblMessage, False, "印刷中です...", 3)
        Call pEnabledCommandBoutton(Me, True, False, True)
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Checks the path first so pOpenExplorer is only called for an existing file.
    ''' </summary>
    Private Sub CmdOpenExcel_Click(sender As Object, e As EventArgs) Handles CmdOpenExcel.Click
        Dim strMessage As String = ""

        If TxtFileExcel.Text.Length = 0 Then
            strMessage = "Excelファイル名が未設定です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            If pChk_File(TxtFileExcel.Text) = eRetCode.failed Then
                strMessage = "Excelファイルが存在しません."
                Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                Call pOpenExplorer(TxtFileExcel.Text)
            End If
        End If
        TxtFileExcel.Focus()
    End Sub

    ''' <summary>
    ''' The folder part from pGetFilePathName2PathNameNet is used both for the existence check and
    ''' as the folder opened.
    ''' </summary>
    Private Sub CmdOpenFolder_Click(sender As Object, e As EventArgs) Handles CmdOpenFolder.Click
        Dim strMessage As String = ""

        If TxtFileExcel.Text.Length = 0 Then
            strMessage = "Excelファイル名が未設定です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            If pChk_Folder(pGetFilePathName2PathNameNet(TxtFileExcel.Text)) = eRetCode.failed Then
                strMessage = "指定のフォルダが存在しません."
                Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                Call pOpenExplorer(pGetFilePathName2PathNameNet(TxtFileExcel.Text))
            End If
        End If
        TxtFileExcel.Focus()
    End Sub

    ''' <summary>
    ''' Only raises mbolStop; PrintExcel sees it after the printout it is sending, so that page
    ''' still prints before the loop exits.
    ''' </summary>
    Private Sub CmdStop_Click(sender As Object, e As EventArgs) Handles CmdStop.Click
        TxtNum.Focus()
        mbolStop = True
        CmdStop.Enabled = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Recolors the position radios on user changes; during loading mbolEvents is set and
    ''' GetSaveSettingExcelFile or SetDefault recolors instead.
    ''' </summary>
    Private Sub rdoCheck_CheckedChanged(sender As Object, e As EventArgs) Handles rdoTopLeft.CheckedChanged,
        rdoTopCenter.CheckedChanged, rdoTopRight.CheckedChanged,
        rdoBottomLeft.CheckedChanged, rdoBottomCenter.CheckedChanged, rdoBottomRight.CheckedChanged
        If mbolEvents Then Exit Sub
        Call SetrdoCheckColor()
    End Sub

    ''' <summary>
    ''' Accepts exactly one dropped item that is not a folder, resets the options with SetDefault
    ''' and loads the sheet list from Excel, without reading the per-workbook ini.
    ''' </summary>
    Private Sub TxtFileExcel_DragDrop(sender As Object, e As DragEventArgs) Handles TxtFileExcel.DragDrop
        Dim strFile() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        ' This starting value only gives Attr a value; it is replaced by the dropped item's
        ' attributes before it is tested.
        Dim Attr As FileAttributes = System.IO.File.GetAttributes(Path.GetPathRoot(pGetAppPath()))
        Dim strMessage As String = "フォルダは追加できません."
        Dim intFile As Integer = 0

        Application.DoEvents()

        ' With more than one item the drop is refused and the path is left as it was.
        If strFile.Length > 1 Then
            strMessage = "複数のファイルは追加できません."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Attr = System.IO.File.GetAttributes(strFile(0))
            ' A folder leaves intFile at 0, which shows the folder message strMessage has held
            ' since its declaration.
            If (Attr And FileAttributes.Directory) = FileAttributes.Directory Then
            Else
                TxtFileExcel.Text = strFile(0)
                intFile = 1
            End If

            If intFile = 0 Then
                Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                Call pShowMessageLabel(Me, lblMessage, True, "Excelファイル情報を取得中です...", 3)

                Call pEnabledCommandBoutton(Me, False, False, True)

                ' SetDefault clears the previous workbook's options before the new sheet list is
                ' read.
                Call SetDefault()

                ' Excelのシートチェック
                Call ChkFileExcel(TxtFileExcel.Text)
                Call pShowMessageLabel(Me, lblMessage, False, "印刷中です...", 3)
                Call pEnabledCommandBoutton(Me, True, False, True)
            End If
        End If

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Only file drops get the Copy effect; anything else keeps the default effect, so DragDrop is
    ''' not raised for it.
    ''' </summary>
    Private Sub TxtFileExcel_DragEnter(sender As Object, e As DragEventArgs) Handles TxtFileExcel.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected workbook's saved options without opening Excel; the list is hidden
    ''' whether or not an item was chosen.
    ''' </summary>
    Private Sub LstFileExcel_DoubleClick(sender As Object, e As EventArgs) Handles LstFileExcel.DoubleClick
        If LstFileExcel.Items.Count = 0 Then GoTo EndPro
        If LstFileExcel.SelectedIndex = -1 Then GoTo EndPro

        TxtFileExcel.Text = LstFileExcel.Text

        ' Set before GetSaveSettingExcelFile so its radio changes skip rdoCheck_CheckedChanged.
        mbolEvents = True

        Call pShowMessageLabel(Me, lblMessage, True, "設定を取得中です...", 3)

        ' 設定を取得
        Call GetSaveSettingExcelFile(eGetSave.eGet)

        Call pShowMessageLabel(Me, lblMessage, False, "Excelファイルをチェック中です...", 3)

        mbolEvents = False

EndPro:
        LstFileExcel.Visible = False
    End Sub

    ''' <summary>
    ''' A single selection previews the path: it fills TxtFileExcel and shows the name from
    ''' pGetFilePathName2FileNameNet in the status label, without loading settings.
    ''' </summary>
    Private Sub LstFileExcel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstFileExcel.SelectedIndexChanged
        If mbolEvents Then Exit Sub
        If LstFileExcel.Items.Count = 0 Then Exit Sub
        If LstFileExcel.SelectedIndex = -1 Then Exit Sub

        TxtFileExcel.Text = LstFileExcel.Text
        lblMessageStatus.Text = pGetFilePathName2FileNameNet(LstFileExcel.Text)
    End Sub

    ''' <summary>
    ''' Removes the selected history entry and rewrites the history file at once.
    ''' </summary>
    Private Sub objMenuDelSelect_Click(sender As Object, e As EventArgs) Handles objMenuDelSelect.Click
        If LstFileExcel.Items.Count = 0 Then GoTo EndPro
        If LstFileExcel.SelectedIndex = -1 Then GoTo EndPro

        LstFileExcel.Items.RemoveAt(LstFileExcel.SelectedIndex)
        Call GetSaveFileList(eGetSave.eSave)

EndPro:
        LstFileExcel.Focus()
    End Sub

    ''' <summary>
    ''' Asks before clearing; on Yes the list is emptied and the history file is rewritten with no
    ''' lines.
    ''' </summary>
    Private Sub objMenuDelAll_Click(sender As Object, e As EventArgs) Handles objMenuDelAll.Click
        Dim MsgResult As MsgBoxResult = MsgBoxResult.No
        Dim strMessage As String = ""

        If LstFileExcel.Items.Count = 0 Then GoTo EndPro

        strMessage = "ファイルリストを全て削除します."
        ' MessageBox.Show returns a DialogResult; Yes has the same underlying value in
        ' DialogResult and MsgBoxResult, so the comparison holds.
        MsgResult = MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If MsgResult = MsgBoxResult.Yes Then
            LstFileExcel.Items.Clear()
            Call GetSaveFileList(eGetSave.eSave)
        End If

EndPro:
        LstFileExcel.Focus()
    End Sub

    ''' <summary>
    ''' Checks in a fixed order and reports only the first problem: empty path, missing file, no
    ''' position radio checked, zero count, empty sheet text. Focus moves to the control involved
    ''' and failed is returned; ok otherwise.
    ''' </summary>
    Private Function ChkForm() As eRetCode
        Dim strMessage As String = ""
        Dim bolEx As Boolean = False

        ' bolEx is True when at least one of the six position radios is checked.
        If rdoTopLeft.Checked Then bolEx = True
        If rdoTopCenter.Checked Then bolEx = True
        If rdoTopRight.Checked Then bolEx = True
        If rdoBottomLeft.Checked Then bolEx = True
        If rdoBottomCenter.Checked Then bolEx = True
        If rdoBottomRight.Checked Then bolEx = True

        If TxtFileExcel.Text.Length = 0 Then
            strMessage = "Excelファイルが未設定です."
            TxtFileExcel.Focus()
        ElseIf pChk_File(TxtFileExcel.Text) = eRetCode.failed Then
            strMessage &= "指定されたExcelファイルは存在しません."
            TxtFileExcel.Focus()
        ElseIf Not bolEx Then
            strMessage = "ページ出力位置が未設定です."
            PictureExcel.Focus()

        ElseIf pIn2Number(TxtNum.Text) = 0 Then
            strMessage = "印刷数が未設定です."
            TxtNum.Focus()
        ElseIf pIn2String(CmbSheet.Text, False, "", False) = "" Then
            strMessage = "シート名が見設定です."
            CmbSheet.Focus()
        End If

        If strMessage.Length > 0 Then
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return eRetCode.failed
        End If

        Return eRetCode.ok
    End Function

    ''' <summary>
    ''' Opens the workbook in a new Excel instance only to list its sheet names into CmbSheet after
    ''' the active-sheet marker, using the path in TxtFileExcel. lblGetInfo becomes visible only
    ''' when listing succeeded, and that flag is later saved as CHKEXCELFILE.
    ''' </summary>
    Private Sub ChkFileExcel(ByVal strFileExcel As String)
        Dim pRetVal As eRetCode = eRetCode.failed
        Dim strFileCahce As String = TxtFileExcel.Text

        Dim objExcel As Excel.Application = New Excel.Application
        Dim objWbook As Excel.Workbook = Nothing
        Dim objWsheet As Excel.Worksheet = Nothing
        Dim strMessageName As String = ""

        Dim bolRetBook As Boolean = False
        Dim bolRetSheet As Boolean = False

        '-----------------------------------------------------
        '       ▽シート項目生成
        '-----------------------------------------------------
        CmbSheet.Items.Clear()
        ' The marker is added before Excel is started, so even when opening fails the combo still
        ' holds the active-sheet entry.
        CmbSheet.Items.Add(mMSG_SHEET_ACTIVE)

        Try

            ' On failure the GoTo skips the listing; bolRetBook stays False and the message is
            ' shown after cleanup.
            pRetVal = pOpenExcel(objExcel, strFileCahce, True, "", False, "")
            If pRetVal = eRetCode.failed Then
                strMessageName = "指定のファイルを開けませんでした."
                GoTo endPro
            End If

            objWbook = objExcel.ActiveWorkbook
            ' This is set only once a workbook is obtained, so Close below runs only when there is
            ' a workbook to close. Quit runs either way.
            bolRetSheet = True


            ' Names are added in workbook order, after the marker.
            For Each objWsheet In objWbook.Sheets
                CmbSheet.Items.Add(objWsheet.Name)
            Next
            ' Reached only when every name was added without an exception.
            bolRetBook = True

endPro:

        Catch e As Exception
            ' An exception leaves bolRetBook False, so its text is shown in the warning after
            ' Excel is shut down.
            strMessageName = "ChkFileExcel.でエラーがありました."
            strMessageName &= vbNewLine & " " & e.Message
            strMessageName &= vbNewLine & "のエラーがありました."
        End Try

        If bolRetSheet Then
            bolRetSheet = False
            ' Marking the workbook saved lets Close run without a save prompt and without writing
            ' to the file.
            objWbook.Saved = True
            objWbook.Close()
        End If
        objExcel.DisplayAlerts = True
        objExcel.Quit()

        ' Follows the success flag, so a failed read hides the indicator even if an earlier read
        ' had shown it.
        lblGetInfo.Visible = bolRetBook

        If bolRetBook Then
            '        ▲シート項目生成
        Else
            Call MessageBox.Show(Me, strMessageName, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If


    End Sub

    ''' <summary>
    ''' Reads or writes the form ini in the str_nas_path folder, named from pGetApp2RouteExecuteName
    ''' plus the form name. Only the EXCEL_FILE key is used: reading fills TxtFileExcel, which is
    ''' blanked first so a missing file or key leaves it empty.
    ''' </summary>
    Private Sub GetSaveFormSetting(ByVal bolGet As eGetSave)
        Dim str_nas_path As String = pGetPath2GalratecAppSettingExeRoute()
        Dim intLen As Integer
        Dim strFileName As String
        Dim strText As String
        Dim strKey As String
        Dim strValue As String = ""
        Dim dblValue As Double = 0
        Dim bolValue As Boolean = False

        strFileName = pAdd_PathFile(str_nas_path, pGetApp2RouteExecuteName() & "_" & Me.Name & ".ini")
        If bolGet = eGetSave.eGet Then
            TxtFileExcel.Text = ""
            If File.Exists(strFileName) Then
                ' The ini files are read and written as Shift-JIS on both sides, so non-ASCII
                ' paths round-trip.
                Dim objRead As New StreamReader(strFileName, System.Text.Encoding.GetEncoding("Shift-JIS"))
                ' Read errors are swallowed by the empty Catch; values parsed before the error
                ' stay in place.
                Try
                    '       ファイルの最後まで取得する
                    Do
                        ' ReadLine returns Nothing at end of file; VB's <> treats Nothing like an
                        ' empty string, so that last pass skips parsing and the Loop While
                        ' condition ends the loop.
                        strText = objRead.ReadLine()
                        If strText <> "" Then
                            ' Splits at the first colon only and keeps the colon in the key. For
                            ' "EXCEL_FILE:D:\x.xlsx" InStr gives 11, the key is "EXCEL_FILE:" and
                            ' the value is "D:\x.xlsx", drive colon included.
                            intLen = InStr(strText, ":")
                            If intLen > 0 Then
                                strKey = Mid(strText, 1, intLen)
                                strValue = Mid(strText, intLen + 1)
                                If UCase(strValue) = "TRUE" Then
                                    bolValue = True
                                Else
                                    bolValue = False
                                End If
                                dblValue = pIn2Number(strValue)
                                Select Case strKey
                                    Case "EXCEL_FILE:" : TxtFileExcel.Text = strValue
                                End Select
                            End If
                        End If
                    Loop While strText IsNot Nothing
                    objRead.Close()
                Catch oExcept As Exception

                End Try
            End If
        Else
            ' The old file is deleted first; if it still exists afterwards the save is abandoned
            ' instead of overwritten.
            If File.Exists(strFileName) Then
                Try
                    File.Delete(strFileName)
                Catch oExcept As Exception

                End Try
                If File.Exists(strFileName) Then Exit Sub
            End If
            ' Separator lines have no colon and are skipped on read; the date line does split, but
            ' its key matches no Case.
            Dim objWrite As New IO.StreamWriter(strFileName, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                objWrite.WriteLine("------------------------------------------------------")
                objWrite.WriteLine("# File Make Date:" & Format(Now(), "yyyy/MM/dd HH:mm:ss"))
                objWrite.WriteLine("------------------------------------------------------")
                objWrite.WriteLine("EXCEL_FILE:" & TxtFileExcel.Text)

                objWrite.Close()
            Catch oExcept As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Keeps one workbook's options in an ini inside a hidden Setting folder under the application
    ''' path, named from what pGetFilePathName2FileNameNet returns plus ".ini". Reading restores
    ''' radios, count, font size, sheet, page-put mode and the sheet-read flag; saving writes them
    ''' and then the sheet list.
    ''' </summary>
    Private Sub GetSaveSettingExcelFile(ByVal bolGet As eGetSave)
        Dim ConfigPath As String '設定ファイルへのパス
        Dim ConfigFile As String '設定（文字列取得用）
        Dim intLen As Integer
        Dim strFileName As String
        Dim strText As String = ""
        Dim strKey As String
        Dim strValue As String = ""
        Dim dblValue As Double = 0
        Dim bolValue As Boolean = False

        ConfigPath = pAdd_PathFileNet(pGetAppPath(), "Setting")
        ConfigFile = pGetFilePathName2FileNameNet(TxtFileExcel.Text) & ".ini"

        ' The folder is created and hidden on every call, for reads as well as writes.
        pCreateFolder(ConfigPath)
        pFolderHidden(ConfigPath, True)

        strFileName = pAdd_PathFileNet(ConfigPath, ConfigFile)
        If bolGet = eGetSave.eGet Then
            If File.Exists(strFileName) Then
                ' The sheet list is loaded before the ini so CmbSheet already has its items when
                ' SEET_NAME sets its text.
                Call GetSaveSettingExcelFileSheetList(bolGet)

                Dim objRead As New StreamReader(strFileName, System.Text.Encoding.GetEncoding("Shift-JIS"))

                '       ファイルの最後まで取得する

                Do

                    strText = objRead.ReadLine()
                    If strText <> "" Then
                        ' Same first-colon split as the form ini, with the colon kept in the key.
                        intLen = InStr(strText, ":")
                        If intLen > 0 Then
                            strKey = Mid(strText, 1, intLen)
                            strValue = Mid(strText, intLen + 1)
                            dblValue = pIn2Number(strValue)
                            ' Booleans were written with Boolean.ToString as "True" or "False";
                            ' the upper-case compare accepts any casing and treats all other text
                            ' as False.
                            If UCase(strValue) = "TRUE" Then
                                bolValue = True
                            Else
                                bolValue = False
                            End If

                            Select Case strKey
                                Case "TopLeft:" : rdoTopLeft.Checked = bolValue
                                Case "TopCenter:" : rdoTopCenter.Checked = bolValue
                                Case "TopRight:" : rdoTopRight.Checked = bolValue
                                Case "BottomLeft:" : rdoBottomLeft.Checked = bolValue
                                Case "BottomCenter:" : rdoBottomCenter.Checked = bolValue
                                Case "BottomRight:" : rdoBottomRight.Checked = bolValue

                                ' Numbers are padded to two digits, so a stored 5 comes back as
                                ' "05".
                                Case "NUM:" : TxtNum.Text = dblValue.ToString("00")
                                ' Re-adds the two-space prefix so "12" from the file reads back as
                                ' the list's "  12".
                                Case "FONTSIZE:" : CmbFontSize.Text = mMSG_FONT_SIZE_SPACE2 & dblValue.ToString("00")
                                Case "SEET_NAME:" : CmbSheet.Text = strValue
                                Case "PAGEPUT:" : CmbPagePut.Text = strValue
                                ' Restores whether the sheet list came from a successful Excel
                                ' read.
                                Case "CHKEXCELFILE:" : lblGetInfo.Visible = bolValue

                                Case Else
                                    ' 該当なし
                            End Select
                        End If
                    End If

                Loop While strText IsNot Nothing
                objRead.Close()

                ' Radio changes above ran with mbolEvents set by the callers, so colors are
                ' refreshed once here.
                Call SetrdoCheckColor()
            End If
        Else
            ' Same delete-then-write rule as the form ini.
            If File.Exists(strFileName) Then
                Try
                    File.Delete(strFileName)
                Catch oExcept As Exception

                End Try
                If File.Exists(strFileName) Then Exit Sub
            End If
            Dim objWrite As New IO.StreamWriter(strFileName, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                objWrite.WriteLine("------------------------------------------------------")
                objWrite.WriteLine("# File Make Date:" & Format(Now(), "yyyy/MM/dd HH:mm:ss"))
                objWrite.WriteLine("------------------------------------------------------")
                objWrite.WriteLine("TopLeft:" & rdoTopLeft.Checked.ToString)
                objWrite.WriteLine("TopCenter:" & rdoTopCenter.Checked.ToString)
                objWrite.WriteLine("TopRight:" & rdoTopRight.Checked.ToString)
                objWrite.WriteLine("BottomLeft:" & rdoBottomLeft.Checked.ToString)
                objWrite.WriteLine("BottomCenter:" & rdoBottomCenter.Checked.ToString)
                objWrite.WriteLine("BottomRight:" & rdoBottomRight.Checked.ToString)
                objWrite.WriteLine("NUM:" & TxtNum.Text)
                objWrite.WriteLine("FONTSIZE:" & CmbFontSize.Text)
                objWrite.WriteLine("SEET_NAME:" & CmbSheet.Text)
                objWrite.WriteLine("PAGEPUT:" & CmbPagePut.Text)
                ' Keys written here must match the Case labels in the read branch exactly,
                ' including the SEET_NAME spelling and the colon.
                objWrite.WriteLine("CHKEXCELFILE:" & lblGetInfo.Visible.ToString)

                objWrite.Close()

                ' The sheet list is written only after the ini was written and closed without an
                ' exception.
                Call GetSaveSettingExcelFileSheetList(bolGet)
            Catch oExcept As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stores CmbSheet's items, active-sheet marker included, one per line in a .lst named after
    ''' the workbook in the str_nas_path folder; reading clears the combo and refills it through
    ''' pAddComboBoxItem with sorting turned off.
    ''' </summary>
    Private Sub GetSaveSettingExcelFileSheetList(ByVal bolGet As eGetSave)
        Dim str_nas_path As String = pGetPath2GalratecAppSettingExeRoute()
        Dim intCount As Integer
        Dim strFileName As String
        Dim strText As String
        Dim strMessage As String = ""

        strFileName = pGetFilePathName2FileNameNet(TxtFileExcel.Text) & ".lst"
        strFileName = pAdd_PathFile(str_nas_path, strFileName)

        If bolGet = eGetSave.eGet Then
            ' Cleared even when no list file exists, which leaves the combo empty.
            CmbSheet.Items.Clear()
            CmbSheet.Sorted = False
            If File.Exists(strFileName) Then
                Dim objRead As New StreamReader(strFileName, System.Text.Encoding.GetEncoding("Shift-JIS"))
                '       ファイルの最後まで取得する
                Try
                    Do
                        strText = objRead.ReadLine()
                        If strText <> "" Then
                            Call pAddComboBoxItem(strText, CmbSheet, True, False, False)
                        End If
                    Loop While strText IsNot Nothing
                    objRead.Close()
                Catch e As Exception
                    strMessage = "GetSaveSettingExcelFileSheetList.読み込みでエラーがありました."
                    strMessage &= vbNewLine & " " & e.Message
                    strMessage &= vbNewLine & "のエラーがありました."
                    MsgBox(strMessage, MsgBoxStyle.Critical, "確認")
                End Try
            End If
        Else
            If File.Exists(strFileName) Then
                Try
                    File.Delete(strFileName)
                Catch oExcept As Exception

                End Try
                If File.Exists(strFileName) Then Exit Sub
            End If
            Dim objWrite As New IO.StreamWriter(strFileName, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                ' Items are written in combo order, so a reload restores the same order.
                For intCount = 0 To CmbSheet.Items.Count - 1
                    objWrite.WriteLine(CmbSheet.Items(intCount).ToString)
                Next
                objWrite.Close()
            Catch e As Exception
                strMessage = "GetSaveSettingExcelFileSheetList.保存でエラーがありました."
                strMessage &= vbNewLine & " " & e.Message
                strMessage &= vbNewLine & "のエラーがありました."
                MsgBox(strMessage, MsgBoxStyle.Critical, "確認")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' History of workbook paths, one per line, in "&lt;form name&gt;_ExcelFiles.lst" in the
    ''' str_nas_path folder.
    ''' </summary>
    Private Sub GetSaveFileList(ByVal bolGet As eGetSave)
        Dim str_nas_path As String = pGetPath2GalratecAppSettingExeRoute()
        Dim intCount As Integer
        Dim strFileName As String
        Dim strText As String
        Dim strMessage As String = ""

        strFileName = pAdd_PathFile(str_nas_path, Me.Name & "_ExcelFiles.lst")

        If bolGet = eGetSave.eGet Then
            LstFileExcel.Items.Clear()
            ' Sorting is off while loading and switched on afterwards, so the list ends up
            ' alphabetical whatever the file order.
            LstFileExcel.Sorted = False
            If File.Exists(strFileName) Then
                ' Reader and writer both use the default encoding rather than Shift-JIS; the two
                ' sides must stay matched for non-ASCII paths to round-trip.
                Dim objRead As New StreamReader(strFileName)
                '       ファイルの最後まで取得する
                Try
                    Do
                        strText = objRead.ReadLine()
                        If strText <> "" Then
                            Call pAddListBoxItem(strText, LstFileExcel, True, False, False, False, False, False, True)
                        End If
                    Loop While strText IsNot Nothing
                    objRead.Close()
                Catch e As Exception
                    strMessage = "GetSaveFileList、読み込みでエラーがありました."
                    strMessage &= vbNewLine & " " & e.Message
                    strMessage &= vbNewLine & "のエラーがありました."
                    MsgBox(strMessage, MsgBoxStyle.Critical, "確認")
                End Try
            End If
            LstFileExcel.Sorted = True
        Else
            If File.Exists(strFileName) Then
                Try
                    File.Delete(strFileName)
                Catch oExcept As Exception

                End Try
                ' A file that could not be deleted ends the save, keeping the old history.
                If File.Exists(strFileName) Then Exit Sub
            End If
            Dim objWrite As New IO.StreamWriter(strFileName)
            Try
                ' Items are written in their sorted display order.
                For intCount = 0 To LstFileExcel.Items.Count - 1
                    objWrite.WriteLine(LstFileExcel.Items(intCount).ToString)
                Next
                objWrite.Close()
            Catch e As Exception
                strMessage = "GetSaveFileList、保存でエラーがありました."
                strMessage &= vbNewLine & " " & e.Message
                strMessage &= vbNewLine & "のエラーがありました."
                MsgBox(strMessage, MsgBoxStyle.Critical, "確認")
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Fills fixed choices once at load: font sizes 10 to 14 with the shared prefix, and the four
    ''' page-put modes; the first of each is selected.
    ''' </summary>
    Private Sub SetComboBox()
        CmbFontSize.Items.Add(mMSG_FONT_SIZE_SPACE2 & "10")
        CmbFontSize.Items.Add(mMSG_FONT_SIZE_SPACE2 & "11")
        CmbFontSize.Items.Add(mMSG_FONT_SIZE_SPACE2 & "12")
        CmbFontSize.Items.Add(mMSG_FONT_SIZE_SPACE2 & "13")
        CmbFontSize.Items.Add(mMSG_FONT_SIZE_SPACE2 & "14")
        CmbFontSize.SelectedIndex = 0

        CmbPagePut.Items.Add(mMSG_上書き)
        CmbPagePut.Items.Add(mMSG_追加改行)
        CmbPagePut.Items.Add(mMSG_追加空白)
        CmbPagePut.Items.Add(mMSG_置換)
        CmbPagePut.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' Resets print options without touching TxtFileExcel: blank count, first font size, a sheet
    ''' combo holding only the active-sheet marker, no position chosen and Stop hidden.
    ''' </summary>
    Private Sub SetDefault()
        ' 印刷数
        TxtNum.Text = ""
        ' フォントサイズ
        CmbFontSize.SelectedIndex = 0
        ' シート
        CmbSheet.Items.Clear()
        CmbSheet.Items.Add(mMSG_SHEET_ACTIVE)

        ' 初期値
        rdoTopLeft.Checked = False
        rdoTopCenter.Checked = False
        rdoTopRight.Checked = False
        rdoBottomLeft.Checked = False
        rdoBottomCenter.Checked = False
        rdoBottomRight.Checked = False

        ' Hidden because the sheet list now holds only the marker, not names read from a workbook.
        lblGetInfo.Visible = False

        CmdStop.Visible = False

        ' Called directly since the radio events may be suppressed by mbolEvents.
        Call SetrdoCheckColor()
    End Sub

    ''' <summary>
    ''' Shows the chosen position: a checked radio turns light green, the rest take PanView's back
    ''' color.
    ''' </summary>
    Private Sub SetrdoCheckColor()
        If rdoTopLeft.Checked Then
            rdoTopLeft.BackColor = Color.LightGreen
        Else
            rdoTopLeft.BackColor = PanView.BackColor
        End If
        If rdoTopCenter.Checked Then
            rdoTopCenter.BackColor = Color.LightGreen
        Else
            rdoTopCenter.BackColor = PanView.BackColor
        End If
        If rdoTopRight.Checked Then
            rdoTopRight.BackColor = Color.LightGreen
        Else
            rdoTopRight.BackColor = PanView.BackColor
        End If
        If rdoBottomLeft.Checked Then
            rdoBottomLeft.BackColor = Color.LightGreen
        Else
            rdoBottomLeft.BackColor = PanView.BackColor
        End If
        If rdoBottomCenter.Checked Then
            rdoBottomCenter.BackColor = Color.LightGreen
        Else
            rdoBottomCenter.BackColor = PanView.BackColor
        End If
        If rdoBottomRight.Checked Then
            rdoBottomRight.BackColor = Color.LightGreen
        Else
            rdoBottomRight.BackColor = PanView.BackColor
        End If
    End Sub

    ''' <summary>
    ''' Prints the chosen sheet intNum times, one copy per pass, writing "n / N" into the selected
    ''' header or footer slot before each printout. The slot text depends on the page-put mode, the
    ''' original slot text read once before the loop, and the font size. The workbook is closed
    ''' unsaved at the end, and a warning appears only when the loop was not completed or stopped.
    ''' </summary>
    Private Sub PrintExcel()
        Dim eRet As eRetCode = eRetCode.failed
        Dim strFileCahce As String = TxtFileExcel.Text

        Dim objExcel As Excel.Application = New Excel.Application
        Dim objWbook As Excel.Workbook = Nothing
        Dim objWsheet As Excel.Worksheet = Nothing
        Dim strMessage As String = ""
        Dim strSheetName As String = CmbSheet.Text
        Dim bolSheetOk As Boolean = False

        Dim bolRetSheet As Boolean = False

        Dim intCount As Integer = 0
        ' ChkForm has already refused a zero count before this runs.
        Dim intNum As Integer = pIn2Number(TxtNum.Text)

        ' pIn2Number gets the prefixed combo text such as "  12"; results below 10, including 0,
        ' are raised to 10, the smallest listed size.
        Dim intFontSize As Integer = pIn2Number(CmbFontSize.Text)
        Dim intHeadFoot As Integer = 0
        Dim strText As String = ""
        Dim strPageNumPut As String = CmbPagePut.Text
        Dim strBefText As String = ""

        If intFontSize < 10 Then intFontSize = 10


        Try

            pRetVal = pOpenExcel(objExcel, strFileCahce, True, "", False, "")
            If pRetVal = eRetCode.failed Then
                strMessage = "指定のファイルを開けませんでした."
                GoTo endPro
            End If

            objWbook = objExcel.ActiveWorkbook
            bolRetSheet = True

            ' The active sheet is the default target; the search below replaces it only when a
            ' name was chosen.
            objWsheet = objWbook.ActiveSheet


            '       ▽シートのチェック
            If strSheetName = mMSG_SHEET_ACTIVE Then
                bolSheetOk = True
            Else
                ' After Exit For, objWsheet is the matching sheet; without a match the method
                ' leaves through endPro.
                For Each objWsheet In objWbook.Sheets
                    If objWsheet.Name = strSheetName Then
                        bolSheetOk = True
                        Exit For
                    End If
                Next
            End If
            '       ▲シートのチェック

            If Not bolSheetOk Then
                strMessage = "指定のシートが存在しませんでした."
                GoTo endPro
            End If

            ' Slots 1 to 3 are the left, center and right header and 4 to 6 the footers; if
            ' several radios were checked, the last true line wins.
            If rdoTopLeft.Checked Then intHeadFoot = 1
            If rdoTopCenter.Checked Then intHeadFoot = 2
            If rdoTopRight.Checked Then intHeadFoot = 3

            If rdoBottomLeft.Checked Then intHeadFoot = 4
            If rdoBottomCenter.Checked Then intHeadFoot = 5
            If rdoBottomRight.Checked Then intHeadFoot = 6

            ' Maximum is one above the last value set, so the bar never reaches its end during the
            ' loop.
            objProgressBar.Maximum = intNum + 1
            objProgressBar.Minimum = 0
            objProgressBar.Value = 0
            objProgressBar.Visible = True
            Application.DoEvents()

            ' Overwrite mode ignores the existing slot text and jumps past reading it.
            If strPageNumPut = mMSG_上書き Then
                strBefText = ""
                GoTo rtnCount
            End If

            ' Read once before any change, so each pass builds on the original text, not on the
            ' count written by the previous pass.
            Select Case intHeadFoot
                Case 1 : strBefText = objWsheet.PageSetup.LeftHeader
                Case 2 : strBefText = objWsheet.PageSetup.CenterHeader
                Case 3 : strBefText = objWsheet.PageSetup.RightHeader

                Case 4 : strBefText = objWsheet.PageSetup.LeftFooter
                Case 5 : strBefText = objWsheet.PageSetup.CenterFooter
                Case 6 : strBefText = objWsheet.PageSetup.RightFooter
            End Select

rtnCount:
            For intCount = 1 To intNum
                objProgressBar.Value = intCount
                Application.DoEvents()

                ' For pass 3 of 10 this is "3 / 10".
                strText = intCount.ToString & " / " & intNum.ToString

                If strPageNumPut = mMSG_上書き Then
                    ' Adds Excel's &nn font-size code, so with font 12 the slot becomes "&12 3 /
                    ' 10"; the two add modes keep the original text, with a carriage return or a
                    ' space before the count.
                    strText = "&" & intFontSize.ToString & " " & strText
                ElseIf strPageNumPut = mMSG_追加改行 Then
                    strText = strBefText & vbCr & strText
                ElseIf strPageNumPut = mMSG_追加空白 Then
                    strText = strBefText & " " & strText
                ElseIf strPageNumPut = mMSG_置換 Then
                    ' If the original text has no placeholder, Replace returns it unchanged and no
                    ' count appears.
                    strText = strBefText.Replace(mMSG_置換文字, strText)
                End If

                Select Case intHeadFoot
                    Case 1 : objWsheet.PageSetup.LeftHeader = strText
                    Case 2 : objWsheet.PageSetup.CenterHeader = strText
                    Case 3 : objWsheet.PageSetup.RightHeader = strText

                    Case 4 : objWsheet.PageSetup.LeftFooter = strText
                    Case 5 : objWsheet.PageSetup.CenterFooter = strText
                    Case 6 : objWsheet.PageSetup.RightFooter = strText
                End Select

                Application.DoEvents()

                ' One copy is sent per pass; the stop flag is read only afterwards, so pressing
                ' Stop during a printout still lets that page print.
                objWsheet.PrintOut(Copies:=1, Collate:=True)
                If mbolStop Then
                    Exit For
                End If
            Next

            ' Also reached after a stop, so a stopped run shows no warning.
            eRet = eRetCode.ok

endPro:

        Catch e As Exception
            strMessage = "PrintExcel.でエラーがありました."
            strMessage &= vbNewLine & " " & e.Message
            strMessage &= vbNewLine & "のエラーがありました."
        Finally
            ' The bar is reset whether the loop ended normally, by stop or by exception.
            objProgressBar.Value = 0
            objProgressBar.Visible = False
            Application.DoEvents()
        End Try

        If bolRetSheet Then
            bolRetSheet = False
            ' Saved is set so the header changes made for printing are discarded on Close instead
            ' of prompting or being written.
            objWbook.Saved = True
            objWbook.Close()
        End If
        objExcel.DisplayAlerts = True
        objExcel.Quit()

        ' strMessage holds either the open failure, the missing-sheet text or the exception text
        ' at this point.
        If eRet = eRetCode.failed Then
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Reads the default printer name from a new PrintDocument's settings; on an exception the
    ''' label keeps its previous text.
    ''' </summary>
    Private Sub SetDefaultPrinterName()
        Try
            Dim prtDoc As New Printing.PrintDocument
            Dim strPrinterName As String = prtDoc.PrinterSettings.PrinterName

            lblDefaultPrinterName.Text = strPrinterName
        Catch e As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Starts a separate Excel instance only to show its Version in the status label, then quits it
    ''' in Finally.
    ''' </summary>
    Private Sub SetExcelVersion()

        Dim objExcel As Excel.Application = Nothing

        Try
            objExcel = New Excel.Application

            ' バージョン情報
            lblMessageStatus.Text = "Excel ver:" & objExcel.Version

        Catch e As Exception

        Finally
            Call objExcel.Quit()
            objExcel = Nothing
        End Try
    End Sub

End Class
