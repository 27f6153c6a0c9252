<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmExcelPrintCount
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExcelPrintCount))
        Me.rdoTopLeft = New System.Windows.Forms.RadioButton()
        Me.rdoTopRight = New System.Windows.Forms.RadioButton()
        Me.rdoTopCenter = New System.Windows.Forms.RadioButton()
        Me.rdoBottomCenter = New System.Windows.Forms.RadioButton()
        Me.rdoBottomRight = New System.Windows.Forms.RadioButton()
        Me.rdoBottomLeft = New System.Windows.Forms.RadioButton()
        Me.PanView = New System.Windows.Forms.Panel()
        Me.PictureExcel = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CmdPrint = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtNum = New System.Windows.Forms.TextBox()
        Me.TxtFileExcel = New System.Windows.Forms.TextBox()
        Me.objStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.objProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblMessageStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmdRef = New System.Windows.Forms.Button()
        Me.CmbSheet = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CmdList = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CmbFontSize = New System.Windows.Forms.ComboBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.LstFileExcel = New System.Windows.Forms.ListBox()
        Me.objMenuPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuDelSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuDelAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblGetInfo = New System.Windows.Forms.Label()
        Me.CmdGetSheet = New System.Windows.Forms.Button()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdClear = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmbPagePut = New System.Windows.Forms.ComboBox()
        Me.CmdOpenExcel = New System.Windows.Forms.Button()
        Me.CmdOpenFolder = New System.Windows.Forms.Button()
        Me.lblMessageWarrnig = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblDefaultPrinterName = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PanView.SuspendLayout()
        CType(Me.PictureExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.objStatusStrip.SuspendLayout()
        Me.objMenuPopUp.SuspendLayout()
        Me.SuspendLayout()
        '
        'rdoTopLeft
        '
        Me.rdoTopLeft.AutoSize = True
        Me.rdoTopLeft.Location = New System.Drawing.Point(14, 7)
        Me.rdoTopLeft.Name = "rdoTopLeft"
        Me.rdoTopLeft.Size = New System.Drawing.Size(47, 16)
        Me.rdoTopLeft.TabIndex = 0
        Me.rdoTopLeft.Text = "左上"
        Me.rdoTopLeft.UseVisualStyleBackColor = True
        '
        'rdoTopRight
        '
        Me.rdoTopRight.AutoSize = True
        Me.rdoTopRight.Location = New System.Drawing.Point(120, 7)
        Me.rdoTopRight.Name = "rdoTopRight"
        Me.rdoTopRight.Size = New System.Drawing.Size(47, 16)
        Me.rdoTopRight.TabIndex = 1
        Me.rdoTopRight.Text = "右上"
        Me.rdoTopRight.UseVisualStyleBackColor = True
        '
        'rdoTopCenter
        '
        Me.rdoTopCenter.AutoSize = True
        Me.rdoTopCenter.Location = New System.Drawing.Point(67, 7)
        Me.rdoTopCenter.Name = "rdoTopCenter"
        Me.rdoTopCenter.Size = New System.Drawing.Size(47, 16)
        Me.rdoTopCenter.TabIndex = 2
        Me.rdoTopCenter.Text = "中央"
        Me.rdoTopCenter.UseVisualStyleBackColor = True
        '
        'rdoBottomCenter
        '
        Me.rdoBottomCenter.AutoSize = True
        Me.rdoBottomCenter.Location = New System.Drawing.Point(67, 90)
        Me.rdoBottomCenter.Name = "rdoBottomCenter"
        Me.rdoBottomCenter.Size = New System.Drawing.Size(47, 16)
        Me.rdoBottomCenter.TabIndex = 5
        Me.rdoBottomCenter.Text = "中央"
        Me.rdoBottomCenter.UseVisualStyleBackColor = True
        '
        'rdoBottomRight
        '
        Me.rdoBottomRight.AutoSize = True
        Me.rdoBottomRight.Location = New System.Drawing.Point(120, 90)
        Me.rdoBottomRight.Name = "rdoBottomRight"
        Me.rdoBottomRight.Size = New System.Drawing.Size(47, 16)
        Me.rdoBottomRight.TabIndex = 4
        Me.rdoBottomRight.Text = "右上"
        Me.rdoBottomRight.UseVisualStyleBackColor = True
        '
        'rdoBottomLeft
        '
        Me.rdoBottomLeft.AutoSize = True
        Me.rdoBottomLeft.Location = New System.Drawing.Point(14, 90)
        Me.rdoBottomLeft.Name = "rdoBottomLeft"
        Me.rdoBottomLeft.Size = New System.Drawing.Size(47, 16)
        Me.rdoBottomLeft.TabIndex = 3
        Me.rdoBottomLeft.Text = "左上"
        Me.rdoBottomLeft.UseVisualStyleBackColor = True
        '
        'PanView
        '
        Me.PanView.BackColor = System.Drawing.Color.White
        Me.PanView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanView.Controls.Add(Me.PictureExcel)
        Me.PanView.Controls.Add(Me.PictureBox2)
        Me.PanView.Controls.Add(Me.PictureBox1)
        Me.PanView.Controls.Add(Me.rdoTopCenter)
        Me.PanView.Controls.Add(Me.rdoBottomCenter)
        Me.PanView.Controls.Add(Me.rdoTopLeft)
        Me.PanView.Controls.Add(Me.rdoBottomRight)
        Me.PanView.Controls.Add(Me.rdoTopRight)
        Me.PanView.Controls.Add(Me.rdoBottomLeft)
        Me.PanView.Location = New System.Drawing.Point(12, 28)
        Me.PanView.Name = "PanView"
        Me.PanView.Size = New System.Drawing.Size(185, 113)
        Me.PanView.TabIndex = 7
        Me.objToolTip.SetToolTip(Me.PanView, "ページ出力位置を設定します")
        '
        'PictureExcel
        '
        Me.PictureExcel.Image = Global.obsaDex.My.Resources.Resources.Excel
        Me.PictureExcel.Location = New System.Drawing.Point(14, 31)
        Me.PictureExcel.Name = "PictureExcel"
        Me.PictureExcel.Size = New System.Drawing.Size(147, 50)
        Me.PictureExcel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureExcel.TabIndex = 8
        Me.PictureExcel.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Gray
        Me.PictureBox2.Location = New System.Drawing.Point(2, 84)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(173, 4)
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Gray
        Me.PictureBox1.Location = New System.Drawing.Point(3, 25)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(173, 4)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'CmdPrint
        '
        Me.CmdPrint.Image = Global.obsaDex.My.Resources.Resources.DDORes_53
        Me.CmdPrint.Location = New System.Drawing.Point(392, 28)
        Me.CmdPrint.Name = "CmdPrint"
        Me.CmdPrint.Size = New System.Drawing.Size(71, 71)
        Me.CmdPrint.TabIndex = 6
        Me.CmdPrint.TabStop = False
        Me.objToolTip.SetToolTip(Me.CmdPrint, "印刷を開始します")
        Me.CmdPrint.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 12)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "ページ出力位置"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(203, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "印刷数"
        '
        'TxtNum
        '
        Me.TxtNum.Location = New System.Drawing.Point(223, 43)
        Me.TxtNum.MaxLength = 4
        Me.TxtNum.Name = "TxtNum"
        Me.TxtNum.Size = New System.Drawing.Size(59, 19)
        Me.TxtNum.TabIndex = 10
        Me.TxtNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.objToolTip.SetToolTip(Me.TxtNum, "印刷数を設定します")
        '
        'TxtFileExcel
        '
        Me.TxtFileExcel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtFileExcel.ForeColor = System.Drawing.Color.White
        Me.TxtFileExcel.Location = New System.Drawing.Point(12, 211)
        Me.TxtFileExcel.Multiline = True
        Me.TxtFileExcel.Name = "TxtFileExcel"
        Me.TxtFileExcel.ReadOnly = True
        Me.TxtFileExcel.Size = New System.Drawing.Size(415, 42)
        Me.TxtFileExcel.TabIndex = 11
        Me.TxtFileExcel.TabStop = False
        Me.objToolTip.SetToolTip(Me.TxtFileExcel, "印刷するExcelファイル名を登録します")
        '
        'objStatusStrip
        '
        Me.objStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objProgressBar, Me.lblMessageStatus})
        Me.objStatusStrip.Location = New System.Drawing.Point(0, 286)
        Me.objStatusStrip.Name = "objStatusStrip"
        Me.objStatusStrip.Size = New System.Drawing.Size(471, 22)
        Me.objStatusStrip.TabIndex = 12
        Me.objStatusStrip.Text = "StatusStrip1"
        '
        'objProgressBar
        '
        Me.objProgressBar.Name = "objProgressBar"
        Me.objProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'lblMessageStatus
        '
        Me.lblMessageStatus.BackColor = System.Drawing.Color.Navy
        Me.lblMessageStatus.ForeColor = System.Drawing.Color.White
        Me.lblMessageStatus.Name = "lblMessageStatus"
        Me.lblMessageStatus.Size = New System.Drawing.Size(12, 17)
        Me.lblMessageStatus.Text = "-"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 194)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 12)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Excelファイル名"
        '
        'CmdRef
        '
        Me.CmdRef.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdRef.Location = New System.Drawing.Point(428, 212)
        Me.CmdRef.Name = "CmdRef"
        Me.CmdRef.Size = New System.Drawing.Size(35, 20)
        Me.CmdRef.TabIndex = 14
        Me.CmdRef.TabStop = False
        Me.CmdRef.Text = "参照"
        Me.objToolTip.SetToolTip(Me.CmdRef, "Excelファイルを参照し、決定します")
        Me.CmdRef.UseVisualStyleBackColor = True
        '
        'CmbSheet
        '
        Me.CmbSheet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSheet.FormattingEnabled = True
        Me.CmbSheet.Location = New System.Drawing.Point(223, 124)
        Me.CmbSheet.Name = "CmbSheet"
        Me.CmbSheet.Size = New System.Drawing.Size(240, 20)
        Me.CmbSheet.TabIndex = 15
        Me.CmbSheet.TabStop = False
        Me.objToolTip.SetToolTip(Me.CmbSheet, "印刷対象のシートを設定します")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(203, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(244, 12)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "印刷シート ( シート固定の場合は選択してください)"
        '
        'CmdList
        '
        Me.CmdList.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdList.Location = New System.Drawing.Point(428, 231)
        Me.CmdList.Name = "CmdList"
        Me.CmdList.Size = New System.Drawing.Size(35, 20)
        Me.CmdList.TabIndex = 17
        Me.CmdList.TabStop = False
        Me.CmdList.Text = "一覧"
        Me.objToolTip.SetToolTip(Me.CmdList, "設定済みのExcelファイル名の一覧を表示します")
        Me.CmdList.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(203, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(141, 12)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "フォントサイズ(上書き時のみ)"
        '
        'CmbFontSize
        '
        Me.CmbFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFontSize.FormattingEnabled = True
        Me.CmbFontSize.Location = New System.Drawing.Point(223, 82)
        Me.CmbFontSize.Name = "CmbFontSize"
        Me.CmbFontSize.Size = New System.Drawing.Size(59, 20)
        Me.CmbFontSize.TabIndex = 19
        Me.CmbFontSize.TabStop = False
        Me.objToolTip.SetToolTip(Me.CmbFontSize, "フォントサイズを指定します")
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Location = New System.Drawing.Point(81, 228)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(282, 23)
        Me.lblMessage.TabIndex = 20
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdStop
        '
        Me.CmdStop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CmdStop.ForeColor = System.Drawing.Color.Black
        Me.CmdStop.Location = New System.Drawing.Point(315, 28)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(71, 31)
        Me.CmdStop.TabIndex = 21
        Me.CmdStop.TabStop = False
        Me.CmdStop.Text = "中止"
        Me.objToolTip.SetToolTip(Me.CmdStop, "印刷処理を中止します")
        Me.CmdStop.UseVisualStyleBackColor = False
        '
        'LstFileExcel
        '
        Me.LstFileExcel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LstFileExcel.ContextMenuStrip = Me.objMenuPopUp
        Me.LstFileExcel.FormattingEnabled = True
        Me.LstFileExcel.ItemHeight = 12
        Me.LstFileExcel.Location = New System.Drawing.Point(134, 286)
        Me.LstFileExcel.Name = "LstFileExcel"
        Me.LstFileExcel.Size = New System.Drawing.Size(394, 112)
        Me.LstFileExcel.TabIndex = 22
        Me.objToolTip.SetToolTip(Me.LstFileExcel, "ダブルクリックで選択。[一覧]ボタンで非表示")
        '
        'objMenuPopUp
        '
        Me.objMenuPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuDelSelect, Me.objMenuDelAll})
        Me.objMenuPopUp.Name = "objMenuPopUp"
        Me.objMenuPopUp.Size = New System.Drawing.Size(123, 48)
        '
        'objMenuDelSelect
        '
        Me.objMenuDelSelect.Name = "objMenuDelSelect"
        Me.objMenuDelSelect.Size = New System.Drawing.Size(122, 22)
        Me.objMenuDelSelect.Text = "選択削除"
        '
        'objMenuDelAll
        '
        Me.objMenuDelAll.Name = "objMenuDelAll"
        Me.objMenuDelAll.Size = New System.Drawing.Size(122, 22)
        Me.objMenuDelAll.Text = "全て削除"
        '
        'lblGetInfo
        '
        Me.lblGetInfo.BackColor = System.Drawing.Color.Blue
        Me.lblGetInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGetInfo.ForeColor = System.Drawing.Color.White
        Me.lblGetInfo.Location = New System.Drawing.Point(12, 144)
        Me.lblGetInfo.Name = "lblGetInfo"
        Me.lblGetInfo.Size = New System.Drawing.Size(71, 38)
        Me.lblGetInfo.TabIndex = 23
        Me.lblGetInfo.Text = "取得済み"
        Me.lblGetInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdGetSheet
        '
        Me.CmdGetSheet.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdGetSheet.Location = New System.Drawing.Point(93, 190)
        Me.CmdGetSheet.Name = "CmdGetSheet"
        Me.CmdGetSheet.Size = New System.Drawing.Size(114, 20)
        Me.CmdGetSheet.TabIndex = 24
        Me.CmdGetSheet.TabStop = False
        Me.CmdGetSheet.Text = "シート一覧の再取得"
        Me.objToolTip.SetToolTip(Me.CmdGetSheet, "シート情報を再取得します")
        Me.CmdGetSheet.UseVisualStyleBackColor = True
        '
        'CmdClear
        '
        Me.CmdClear.BackColor = System.Drawing.Color.Silver
        Me.CmdClear.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClear.Location = New System.Drawing.Point(423, 165)
        Me.CmdClear.Name = "CmdClear"
        Me.CmdClear.Size = New System.Drawing.Size(40, 40)
        Me.CmdClear.TabIndex = 26
        Me.CmdClear.TabStop = False
        Me.CmdClear.Text = "設定クリア"
        Me.objToolTip.SetToolTip(Me.CmdClear, "設定をクリアします")
        Me.CmdClear.UseVisualStyleBackColor = False
        '
        'CmdSave
        '
        Me.CmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSave.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSave.Location = New System.Drawing.Point(377, 165)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(40, 40)
        Me.CmdSave.TabIndex = 27
        Me.CmdSave.TabStop = False
        Me.CmdSave.Text = "設定保存"
        Me.objToolTip.SetToolTip(Me.CmdSave, "設定した内容を保存します")
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'CmbPagePut
        '
        Me.CmbPagePut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPagePut.FormattingEnabled = True
        Me.CmbPagePut.Location = New System.Drawing.Point(223, 165)
        Me.CmbPagePut.Name = "CmbPagePut"
        Me.CmbPagePut.Size = New System.Drawing.Size(148, 20)
        Me.CmbPagePut.TabIndex = 32
        Me.CmbPagePut.TabStop = False
        Me.objToolTip.SetToolTip(Me.CmbPagePut, "フォントサイズを指定します")
        '
        'CmdOpenExcel
        '
        Me.CmdOpenExcel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdOpenExcel.Location = New System.Drawing.Point(223, 190)
        Me.CmdOpenExcel.Name = "CmdOpenExcel"
        Me.CmdOpenExcel.Size = New System.Drawing.Size(63, 20)
        Me.CmdOpenExcel.TabIndex = 33
        Me.CmdOpenExcel.TabStop = False
        Me.CmdOpenExcel.Text = "Excel開く"
        Me.objToolTip.SetToolTip(Me.CmdOpenExcel, "Excelファイルを開く")
        Me.CmdOpenExcel.UseVisualStyleBackColor = True
        '
        'CmdOpenFolder
        '
        Me.CmdOpenFolder.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdOpenFolder.Location = New System.Drawing.Point(292, 190)
        Me.CmdOpenFolder.Name = "CmdOpenFolder"
        Me.CmdOpenFolder.Size = New System.Drawing.Size(79, 20)
        Me.CmdOpenFolder.TabIndex = 34
        Me.CmdOpenFolder.TabStop = False
        Me.CmdOpenFolder.Text = "フォルダ開く"
        Me.objToolTip.SetToolTip(Me.CmdOpenFolder, "フォルダを開く")
        Me.CmdOpenFolder.UseVisualStyleBackColor = True
        '
        'lblMessageWarrnig
        '
        Me.lblMessageWarrnig.BackColor = System.Drawing.Color.Red
        Me.lblMessageWarrnig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMessageWarrnig.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessageWarrnig.ForeColor = System.Drawing.Color.White
        Me.lblMessageWarrnig.Location = New System.Drawing.Point(107, 5)
        Me.lblMessageWarrnig.Name = "lblMessageWarrnig"
        Me.lblMessageWarrnig.Size = New System.Drawing.Size(279, 20)
        Me.lblMessageWarrnig.TabIndex = 28
        Me.lblMessageWarrnig.Text = "印刷中は、Excel操作はしないでください"
        Me.lblMessageWarrnig.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 261)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 12)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "出力先プリンター名"
        '
        'lblDefaultPrinterName
        '
        Me.lblDefaultPrinterName.BackColor = System.Drawing.Color.Navy
        Me.lblDefaultPrinterName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDefaultPrinterName.ForeColor = System.Drawing.Color.White
        Me.lblDefaultPrinterName.Location = New System.Drawing.Point(107, 256)
        Me.lblDefaultPrinterName.Name = "lblDefaultPrinterName"
        Me.lblDefaultPrinterName.Size = New System.Drawing.Size(356, 23)
        Me.lblDefaultPrinterName.TabIndex = 30
        Me.lblDefaultPrinterName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(203, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(117, 12)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "ページ番号の出力方法"
        '
        'frmExcelPrintCount
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(471, 308)
        Me.Controls.Add(Me.CmdOpenFolder)
        Me.Controls.Add(Me.CmdOpenExcel)
        Me.Controls.Add(Me.CmbPagePut)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblDefaultPrinterName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblMessageWarrnig)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdClear)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.CmdGetSheet)
        Me.Controls.Add(Me.lblGetInfo)
        Me.Controls.Add(Me.LstFileExcel)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.CmbFontSize)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CmdList)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CmbSheet)
        Me.Controls.Add(Me.CmdRef)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.objStatusStrip)
        Me.Controls.Add(Me.TxtFileExcel)
        Me.Controls.Add(Me.TxtNum)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdPrint)
        Me.Controls.Add(Me.PanView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExcelPrintCount"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Excel PrintCount"
        Me.PanView.ResumeLayout(False)
        Me.PanView.PerformLayout()
        CType(Me.PictureExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.objStatusStrip.ResumeLayout(False)
        Me.objStatusStrip.PerformLayout()
        Me.objMenuPopUp.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rdoTopLeft As RadioButton
    Friend WithEvents rdoTopRight As RadioButton
    Friend WithEvents rdoTopCenter As RadioButton
    Friend WithEvents rdoBottomCenter As RadioButton
    Friend WithEvents rdoBottomRight As RadioButton
    Friend WithEvents rdoBottomLeft As RadioButton
    Friend WithEvents CmdPrint As Button
    Friend WithEvents PanView As Panel
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureExcel As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TxtNum As TextBox
    Friend WithEvents TxtFileExcel As TextBox
    Friend WithEvents objStatusStrip As StatusStrip
    Friend WithEvents objProgressBar As ToolStripProgressBar
    Friend WithEvents Label3 As Label
    Friend WithEvents CmdRef As Button
    Friend WithEvents CmbSheet As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents CmdList As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents CmbFontSize As ComboBox
    Friend WithEvents lblMessage As Label
    Friend WithEvents CmdStop As Button
    Friend WithEvents LstFileExcel As ListBox
    Friend WithEvents lblGetInfo As Label
    Friend WithEvents CmdGetSheet As Button
    Friend WithEvents objToolTip As ToolTip
    Friend WithEvents objMenuPopUp As ContextMenuStrip
    Friend WithEvents objMenuDelSelect As ToolStripMenuItem
    Friend WithEvents objMenuDelAll As ToolStripMenuItem
    Friend WithEvents CmdClear As Button
    Friend WithEvents CmdSave As Button
    Friend WithEvents lblMessageWarrnig As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents lblDefaultPrinterName As Label
    Friend WithEvents lblMessageStatus As ToolStripStatusLabel
    Friend WithEvents Label7 As Label
    Friend WithEvents CmbPagePut As ComboBox
    Friend WithEvents CmdOpenExcel As Button
    Friend WithEvents CmdOpenFolder As Button
End Class
