''' <summary>
''' Shared helpers for a Windows Forms program: placing a message label, enabling buttons, filling
''' list and combo boxes, reading the program's version and folders, checking and joining paths,
''' converting values, and opening Excel workbooks or Explorer windows. The list-box and combo-box
''' adders both go through one private routine, so uniqueness, insertion at the top and the returned
''' index behave the same for both. Checks return eRetCode rather than Boolean. The settings-folder
''' helper builds its path from the user's application-data folder and the executable's name, and
''' creates the folder on first use. Nothing in this module sets pRetVal.
''' </summary>
Module basCommNet
    Public Enum eRetCode
        ok
        failed
    End Enum

    Public Enum eGetSave
        eGet
        eSave
    End Enum

    '共通の戻り値
    Public pRetVal As eRetCode

    'メッセージラベルの表示
    'intPosition: 1 上, 2 中央, 3 下
    Public Sub pShowMessageLabel(frm As Form, lbl As Label, bolShow As Boolean, strMessage As String, intPosition As Integer)
        lbl.Text = strMessage
        ' Left centres the label using its current width, so the text has to be set first, as the
        ' line above does.
        lbl.Left = (frm.ClientSize.Width - lbl.Width) \ 2
        ' Because * binds tighter than \, the free height is multiplied by (intPosition - 1) and
        ' then integer-divided by 2: with a client height of 300 and a label of 20, positions 1, 2
        ' and 3 give 0, 140 and 280.
        lbl.Top = (frm.ClientSize.Height - lbl.Height) * (intPosition - 1) \ 2
        lbl.Visible = bolShow
        lbl.BringToFront()
        ' 長い処理の前に描画しておく
        frm.Refresh()
    End Sub

    'ボタンの使用可否
    'bolTextBox, bolComboBox: テキストボックス, コンボボックスも含める
    Public Sub pEnabledCommandBoutton(frm As Form, bolEnabled As Boolean, bolTextBox As Boolean, bolComboBox As Boolean)
        ' Only the form's direct children are visited, so buttons or boxes inside a panel or group
        ' box keep their state.
        For Each objControl As Control In frm.Controls
            If TypeOf objControl Is Button OrElse (bolTextBox AndAlso TypeOf objControl Is TextBox) OrElse
                (bolComboBox AndAlso TypeOf objControl Is ComboBox) Then
                objControl.Enabled = bolEnabled
            End If
        Next
    End Sub

    'バージョン (bolFull: 4桁, 以外は2桁)
    Public Function pGetAppVersion(bolFull As Boolean) As String
        Dim objVersion As Version = Reflection.Assembly.GetExecutingAssembly().GetName().Version
        Return objVersion.ToString(If(bolFull, 4, 2))
    End Function

    'リストボックスへ追加
    Public Sub pAddListBoxItem(strItem As String, lst As ListBox, bolUnique As Boolean, bolIgnoreCase As Boolean, bolTop As Boolean,
                               bolSelect As Boolean, bolAddEmpty As Boolean, bolClear As Boolean, bolTrim As Boolean)
        Dim intIndex As Integer

        ' Clearing happens before the empty-item check, so a call with bolClear and an empty item
        ' still empties the list.
        If bolClear Then lst.Items.Clear()
        If bolTrim Then strItem = Trim(strItem)
        If strItem = "" AndAlso Not bolAddEmpty Then Exit Sub
        ' With bolSelect the returned index is selected, so under bolUnique a duplicate selects
        ' the existing entry.
        intIndex = pAddItem(lst.Items, strItem, bolUnique, bolIgnoreCase, bolTop)
        If bolSelect Then lst.SelectedIndex = intIndex
    End Sub

    'コンボボックスへ追加
    Public Sub pAddComboBoxItem(strItem As String, cmb As ComboBox, bolUnique As Boolean, bolIgnoreCase As Boolean, bolTop As Boolean)
        Call pAddItem(cmb.Items, strItem, bolUnique, bolIgnoreCase, bolTop)
    End Sub

    '項目の追加 (bolUnique: 同じ項目があれば追加しない) 戻り値: 項目の位置
    Private Function pAddItem(objItems As IList, strItem As String, bolUnique As Boolean, bolIgnoreCase As Boolean, bolTop As Boolean) As Integer
        If bolUnique Then
            For intIndex As Integer = 0 To objItems.Count - 1
                ' String.Compare returns 0 for equal strings, ignoring case when bolIgnoreCase is
                ' set; the first match's index is returned and nothing is added.
                If String.Compare(objItems(intIndex).ToString, strItem, bolIgnoreCase) = 0 Then Return intIndex
            Next
        End If
        If bolTop Then
            objItems.Insert(0, strItem)
            ' The item just inserted at 0 is the first equal entry, so IndexOf returns 0 here.
            Return objItems.IndexOf(strItem)
        End If
        Return objItems.Add(strItem)
    End Function

    'ファイルを開くダイアログ 戻り値: ファイル名 (キャンセル時は "")
    Public Function pOpenFileDialog(strInitDir As String, strExtension As String, strTitle As String) As String
        Using objDialog As New OpenFileDialog
            objDialog.InitialDirectory = strInitDir
            ' One filter entry whose label and pattern are both *.ext, e.g. *.xlsx|*.xlsx for
            ' "xlsx", so the extension is passed without a dot.
            objDialog.Filter = "*." & strExtension & "|*." & strExtension
            If strTitle <> "" Then objDialog.Title = strTitle
            If objDialog.ShowDialog() = DialogResult.OK Then Return objDialog.FileName
        End Using
        Return ""
    End Function

    'ファイルの存在チェック
    Public Function pChk_File(strFile As String) As eRetCode
        Return If(IO.File.Exists(strFile), eRetCode.ok, eRetCode.failed)
    End Function

    'フォルダの存在チェック
    Public Function pChk_Folder(strPath As String) As eRetCode
        Return If(IO.Directory.Exists(strPath), eRetCode.ok, eRetCode.failed)
    End Function

    'フルパスからフォルダ名
    Public Function pGetFilePathName2PathNameNet(strPathFile As String) As String
        Return IO.Path.GetDirectoryName(strPathFile)
    End Function

    'フルパスからファイル名 (拡張子付き)
    Public Function pGetFilePathName2FileNameNet(strPathFile As String) As String
        Return IO.Path.GetFileName(strPathFile)
    End Function

    '文字列を数値へ (数値でなければ 0)
    Public Function pIn2Number(strText As String) As Double
        ' Val reads the leading number and stops at the first character it can't use, so "12abc"
        ' gives 12 and "abc" gives 0, without throwing.
        Return Val(strText)
    End Function

    '値を文字列へ (空の場合は strDefault)
    Public Function pIn2String(objValue As Object, bolTrim As Boolean, strDefault As String, bolUpper As Boolean) As String
        Dim strText As String = ""

        If Not IsNothing(objValue) AndAlso Not IsDBNull(objValue) Then strText = objValue.ToString
        If bolTrim Then strText = Trim(strText)
        If bolUpper Then strText = UCase(strText)
        ' The default is applied after trimming and upper-casing and is itself left as passed, so
        ' "  " with bolTrim yields strDefault unchanged.
        If strText = "" Then strText = strDefault
        Return strText
    End Function

    'プログラムのフォルダ
    Public Function pGetAppPath() As String
        Return IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    'プログラムのファイル名 (拡張子なし)
    Public Function pGetApp2RouteExecuteName() As String
        Return IO.Path.GetFileNameWithoutExtension(Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    '設定ファイルのフォルダ (ユーザーのアプリケーションデータ\プログラム名) 無ければ作成
    Public Function pGetPath2GalratecAppSettingExeRoute() As String
        Dim strPath As String = pAdd_PathFileNet(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), pGetApp2RouteExecuteName())

        Call pCreateFolder(strPath)
        Return strPath
    End Function

    'フォルダとファイル名の結合
    Public Function pAdd_PathFile(strPath As String, strFile As String) As String
        ' Adds a separator only when strPath lacks a trailing one; unlike Path.Combine, a rooted
        ' strFile is still appended after strPath.
        If strPath.EndsWith(IO.Path.DirectorySeparatorChar) Then Return strPath & strFile
        Return strPath & IO.Path.DirectorySeparatorChar & strFile
    End Function

    'フォルダとファイル名の結合
    Public Function pAdd_PathFileNet(strPath As String, strFile As String) As String
        Return IO.Path.Combine(strPath, strFile)
    End Function

    'フォルダ作成 (無い場合)
    Public Sub pCreateFolder(strPath As String)
        If Not IO.Directory.Exists(strPath) Then IO.Directory.CreateDirectory(strPath)
    End Sub

    'フォルダの隠し属性
    Public Sub pFolderHidden(strPath As String, bolHidden As Boolean)
        Dim objFolder As New IO.DirectoryInfo(strPath)

        If bolHidden Then
            objFolder.Attributes = objFolder.Attributes Or IO.FileAttributes.Hidden
        Else
            objFolder.Attributes = objFolder.Attributes And Not IO.FileAttributes.Hidden
        End If
    End Sub

    'Excelファイルを開く (警告なし)
    Public Function pOpenExcel(objExcel As Microsoft.Office.Interop.Excel.Application, strFile As String, bolReadOnly As Boolean,
                               strPassword As String, bolVisible As Boolean, strWritePassword As String) As eRetCode
        ' Alerts are turned off before Open so that prompts during opening don't wait on the user.
        objExcel.DisplayAlerts = False
        objExcel.Visible = bolVisible
        Try
            ' The opened workbook isn't returned, so callers reach it through the application,
            ' e.g. its ActiveWorkbook; the application stays owned by the caller and isn't quit
            ' here.
            objExcel.Workbooks.Open(strFile, [ReadOnly]:=bolReadOnly, Password:=strPassword, WriteResPassword:=strWritePassword)
        Catch ex As Exception
            ' Any failure to open, such as a missing file, a wrong password or an unreadable
            ' format, is reported only as failed, and the exception is dropped.
            Return eRetCode.failed
        End Try
        Return eRetCode.ok
    End Function

    'エクスプローラーで開く (ファイルは関連付けのアプリケーション, フォルダはウィンドウ)
    Public Sub pOpenExplorer(strPath As String)
        ' The path is wrapped in double quotes so that a path with spaces reaches explorer as one
        ' argument.
        Process.Start("explorer", """" & strPath & """")
    End Sub

End Module
