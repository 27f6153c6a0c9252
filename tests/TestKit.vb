Imports System.Reflection
Imports NPOI.SS.UserModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test gets a temporary folder, setting folders of its own and the real main window.
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "obsaDexTest" & Guid.NewGuid.ToString("N"))
    Protected Frm As frmExcelPrintCount
    Private mobjTimer As Timer
    Private ReadOnly mlstText As New List(Of String)
    Private mResult As DialogResult = DialogResult.OK
    Private mstrFile As String

    Protected Sub New()
        Directory.CreateDirectory(Dir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Dir, "config"))
        If Directory.Exists(SettingDir) Then Directory.Delete(SettingDir, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Frm IsNot Nothing AndAlso Not Frm.IsDisposed Then Frm.Close() : Frm.Dispose()
        Directory.Delete(Dir, True)
        If Directory.Exists(SettingDir) Then Directory.Delete(SettingDir, True)
        mobjTimer?.Dispose()
        Assert.Empty(mlstText)
    End Sub

    ' The per-workbook settings folder beside the program.
    Protected Shared ReadOnly Property SettingDir As String
        Get
            Return Path.Combine(Path.GetDirectoryName(GetType(frmExcelPrintCount).Assembly.Location), "Setting")
        End Get
    End Property

    ' The folder of the last-name and recent-list files and the sheet lists.
    Protected ReadOnly Property ConfigDir As String
        Get
            Return Path.Combine(Dir, "config", "obsaDex")
        End Get
    End Property

    ' Opens a new main window as the program does, and lets its start-up run.
    Protected Function Open() As frmExcelPrintCount
        If Frm IsNot Nothing AndAlso Not Frm.IsDisposed Then Frm.Close() : Frm.Dispose()
        If mobjTimer Is Nothing Then
            mobjTimer = New Timer With {.Interval = 20}
            AddHandler mobjTimer.Tick, AddressOf AnswerModal
            mobjTimer.Start()
        End If
        Frm = New frmExcelPrintCount
        Frm.Show()
        Pump()
        Return Frm
    End Function

    Protected Shared Sub Pump()
        For intCount As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Next
    End Sub

    ' Names a workbook, reads its sheets, and sets the sheet, the bottom right corner and 3 copies.
    Protected Sub Ready(strBook As String, Optional intSheet As Integer = 0)
        Frm.TxtFileExcel.Text = strBook
        Frm.CmdGetSheet.PerformClick()
        Frm.CmbSheet.SelectedIndex = intSheet
        Frm.rdoBottomRight.Checked = True
        Frm.TxtNum.Text = "3"
    End Sub

    ' Writes a workbook in the test folder: its sheets, the active one, and a right footer on each.
    Protected Function Book(strName As String, intActive As Integer, strFooter As String, ParamArray strSheets() As String) As String
        Dim strFile As String = Path.Combine(Dir, strName)
        Dim objBook As IWorkbook = If(strName.EndsWith(".xls"), New NPOI.HSSF.UserModel.HSSFWorkbook(), CType(New NPOI.XSSF.UserModel.XSSFWorkbook(), IWorkbook))

        For Each strSheet As String In strSheets
            objBook.CreateSheet(strSheet).Footer.Right = strFooter
        Next
        objBook.SetActiveSheet(intActive)
        Using objStream As New FileStream(strFile, FileMode.Create)
            objBook.Write(objStream)
        End Using
        Return strFile
    End Function

    ' Answers each modal window while the main window is open: a message box is closed with
    ' mResult and its text kept; a file dialog is given mstrFile, or cancelled when that is Nothing.
    Private Sub AnswerModal(sender As Object, e As EventArgs)
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not objForm.Modal Then Continue For
            Dim objText As FieldInfo = objForm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            If objText IsNot Nothing Then
                mlstText.Add(CStr(objText.GetValue(objForm)))
                objForm.DialogResult = mResult
            ElseIf mstrFile Is Nothing Then
                objForm.CancelButton.PerformClick()
            Else
                Dim objName As ComboBox = AllControls(objForm).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox))
                ' Into the file's folder first: Mono refuses a file while the folder shown doesn't exist.
                For Each strName As String In {Path.GetDirectoryName(mstrFile), mstrFile}
                    objName.Text = strName
                    objForm.AcceptButton.PerformClick()
                Next
            End If
        Next
    End Sub

    ' Runs act and returns the texts of the message boxes it showed, answered with result; a file
    ' dialog it opens is given strFile.
    Protected Function Answer(act As Action, Optional result As DialogResult = DialogResult.OK,
                              Optional strFile As String = Nothing) As List(Of String)
        mResult = result
        mstrFile = strFile
        act()
        Dim lstText As List(Of String) = mlstText.ToList()
        mlstText.Clear()
        mResult = DialogResult.OK
        mstrFile = Nothing
        Return lstText
    End Function

    Private Shared Function AllControls(objParent As Control) As IEnumerable(Of Control)
        Return objParent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ' Runs act and returns the lines the printer stand-in wrote, one a copy.
    Protected Shared Function Printed(act As Action, Optional objOut As StringWriter = Nothing) As List(Of String)
        Dim objOld As TextWriter = Console.Out
        If objOut Is Nothing Then objOut = New StringWriter()
        Console.SetOut(objOut)
        Try
            act()
        Finally
            Console.SetOut(objOld)
        End Try
        Return objOut.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("PrintOut")).ToList()
    End Function

    ' Raises a control's protected event method, as a drop or a double click would.
    Protected Shared Sub Raise(objControl As Control, strMethod As String, objArgs As EventArgs)
        GetType(Control).GetMethod(strMethod, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objControl, {objArgs})
    End Sub

    Protected Sub Drop(ParamArray strFiles() As String)
        Raise(Frm.TxtFileExcel, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, strFiles), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub
End Class
