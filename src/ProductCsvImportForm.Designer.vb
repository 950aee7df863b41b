Partial Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel
        Me.lblMemo1 = New System.Windows.Forms.Label
        Me.CntHP = New cntHaedPanel.cntHeadPanel
        Me.lbl処理区分 = New System.Windows.Forms.Label
        Me.txtCSV_File = New System.Windows.Forms.TextBox
        Me.lblTiTle = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkUPDATE = New System.Windows.Forms.CheckBox
        Me.chkNEW = New System.Windows.Forms.CheckBox
        Me.lbl種別 = New System.Windows.Forms.Label
        Me.lblヘッド = New System.Windows.Forms.Label
        Me.lblRead_Co = New System.Windows.Forms.Label
        Me.OkCountLabel = New System.Windows.Forms.Label
        Me.NgCountLabel = New System.Windows.Forms.Label
        Me.lblSyori_Co = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblTouroku_ICo = New System.Windows.Forms.Label
        Me.lblTouroku_i = New System.Windows.Forms.Label
        Me.lblTouroku_UCo = New System.Windows.Forms.Label
        Me.lblTouroku_u = New System.Windows.Forms.Label
        Me.CboSIIRE = New System.Windows.Forms.ComboBox
        Me.txtSiire = New NnsTextBox.NnsTextBox
        Me.lblSiireNM = New System.Windows.Forms.Label
        Me.lblSIIRE = New System.Windows.Forms.Label
        Me.OrderCountLabel = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblSyRitu_CO = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 0
        Me.CntFP.TabStop = False
        '
        'lblMemo1
        '
        Me.lblMemo1.BackColor = System.Drawing.Color.Transparent
        Me.lblMemo1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMemo1.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo1.Location = New System.Drawing.Point(8, 592)
        Me.lblMemo1.Name = "lblMemo1"
        Me.lblMemo1.Size = New System.Drawing.Size(996, 24)
        Me.lblMemo1.TabIndex = 0
        Me.lblMemo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, -4)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'lbl処理区分
        '
        Me.lbl処理区分.BackColor = System.Drawing.Color.LightGreen
        Me.lbl処理区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl処理区分.Location = New System.Drawing.Point(4, 60)
        Me.lbl処理区分.Name = "lbl処理区分"
        Me.lbl処理区分.Size = New System.Drawing.Size(256, 32)
        Me.lbl処理区分.TabIndex = 0
        '
        'txtCSV_File
        '
        Me.txtCSV_File.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCSV_File.Location = New System.Drawing.Point(52, 176)
        Me.txtCSV_File.Name = "txtCSV_File"
        Me.txtCSV_File.ReadOnly = True
        Me.txtCSV_File.Size = New System.Drawing.Size(896, 26)
        Me.txtCSV_File.TabIndex = 1
        '
        'lblTiTle
        '
        Me.lblTiTle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTiTle.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTiTle.ForeColor = System.Drawing.Color.Blue
        Me.lblTiTle.Location = New System.Drawing.Point(176, 148)
        Me.lblTiTle.Name = "lblTiTle"
        Me.lblTiTle.Size = New System.Drawing.Size(480, 28)
        Me.lblTiTle.TabIndex = 2
        Me.lblTiTle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(50, 217)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 28)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "データ件数 : "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(276, 217)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 28)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "正常件数 : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(276, 245)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(124, 28)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "エラー件数 : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.chkUPDATE)
        Me.GroupBox1.Controls.Add(Me.chkNEW)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(52, 476)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(776, 72)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "　更新条件"
        '
        'chkUPDATE
        '
        Me.chkUPDATE.AutoSize = True
        Me.chkUPDATE.Location = New System.Drawing.Point(448, 24)
        Me.chkUPDATE.Name = "chkUPDATE"
        Me.chkUPDATE.Size = New System.Drawing.Size(270, 23)
        Me.chkUPDATE.TabIndex = 1
        Me.chkUPDATE.Text = " 　変更のデーターを対象とします"
        Me.chkUPDATE.UseVisualStyleBackColor = True
        '
        'chkNEW
        '
        Me.chkNEW.AutoSize = True
        Me.chkNEW.Location = New System.Drawing.Point(132, 24)
        Me.chkNEW.Name = "chkNEW"
        Me.chkNEW.Size = New System.Drawing.Size(270, 23)
        Me.chkNEW.TabIndex = 0
        Me.chkNEW.Text = " 　新規のデーターを対象とします"
        Me.chkNEW.UseVisualStyleBackColor = True
        '
        'lbl種別
        '
        Me.lbl種別.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl種別.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl種別.ForeColor = System.Drawing.Color.Green
        Me.lbl種別.Location = New System.Drawing.Point(660, 136)
        Me.lbl種別.Name = "lbl種別"
        Me.lbl種別.Size = New System.Drawing.Size(288, 20)
        Me.lbl種別.TabIndex = 12
        Me.lbl種別.Text = "商品CSVファイル"
        Me.lbl種別.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblヘッド
        '
        Me.lblヘッド.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblヘッド.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblヘッド.ForeColor = System.Drawing.Color.Green
        Me.lblヘッド.Location = New System.Drawing.Point(660, 156)
        Me.lblヘッド.Name = "lblヘッド"
        Me.lblヘッド.Size = New System.Drawing.Size(288, 20)
        Me.lblヘッド.TabIndex = 13
        Me.lblヘッド.Text = "商品CSVファイル"
        Me.lblヘッド.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRead_Co
        '
        Me.lblRead_Co.BackColor = System.Drawing.Color.White
        Me.lblRead_Co.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRead_Co.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRead_Co.ForeColor = System.Drawing.Color.Black
        Me.lblRead_Co.Location = New System.Drawing.Point(174, 217)
        Me.lblRead_Co.Name = "lblRead_Co"
        Me.lblRead_Co.Size = New System.Drawing.Size(100, 28)
        Me.lblRead_Co.TabIndex = 14
        Me.lblRead_Co.Text = "0"
        Me.lblRead_Co.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OkCountLabel
        '
        Me.OkCountLabel.BackColor = System.Drawing.Color.White
        Me.OkCountLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.OkCountLabel.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OkCountLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.OkCountLabel.Location = New System.Drawing.Point(400, 217)
        Me.OkCountLabel.Name = "OkCountLabel"
        Me.OkCountLabel.Size = New System.Drawing.Size(100, 28)
        Me.OkCountLabel.TabIndex = 15
        Me.OkCountLabel.Text = "0"
        Me.OkCountLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NgCountLabel
        '
        Me.NgCountLabel.BackColor = System.Drawing.Color.White
        Me.NgCountLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.NgCountLabel.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NgCountLabel.ForeColor = System.Drawing.Color.Red
        Me.NgCountLabel.Location = New System.Drawing.Point(400, 245)
        Me.NgCountLabel.Name = "NgCountLabel"
        Me.NgCountLabel.Size = New System.Drawing.Size(100, 28)
        Me.NgCountLabel.TabIndex = 16
        Me.NgCountLabel.Text = "0"
        Me.NgCountLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSyori_Co
        '
        Me.lblSyori_Co.BackColor = System.Drawing.Color.White
        Me.lblSyori_Co.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSyori_Co.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSyori_Co.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSyori_Co.Location = New System.Drawing.Point(648, 215)
        Me.lblSyori_Co.Name = "lblSyori_Co"
        Me.lblSyori_Co.Size = New System.Drawing.Size(100, 28)
        Me.lblSyori_Co.TabIndex = 18
        Me.lblSyori_Co.Text = "0"
        Me.lblSyori_Co.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(502, 215)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(146, 28)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "処理件数 :"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(52, 148)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 28)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "読込ファイル :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTouroku_ICo
        '
        Me.lblTouroku_ICo.BackColor = System.Drawing.Color.White
        Me.lblTouroku_ICo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTouroku_ICo.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTouroku_ICo.ForeColor = System.Drawing.Color.Blue
        Me.lblTouroku_ICo.Location = New System.Drawing.Point(648, 245)
        Me.lblTouroku_ICo.Name = "lblTouroku_ICo"
        Me.lblTouroku_ICo.Size = New System.Drawing.Size(100, 28)
        Me.lblTouroku_ICo.TabIndex = 21
        Me.lblTouroku_ICo.Text = "0"
        Me.lblTouroku_ICo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTouroku_i
        '
        Me.lblTouroku_i.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTouroku_i.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTouroku_i.Location = New System.Drawing.Point(502, 245)
        Me.lblTouroku_i.Name = "lblTouroku_i"
        Me.lblTouroku_i.Size = New System.Drawing.Size(146, 28)
        Me.lblTouroku_i.TabIndex = 20
        Me.lblTouroku_i.Text = "新規登録件数 :"
        Me.lblTouroku_i.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTouroku_UCo
        '
        Me.lblTouroku_UCo.BackColor = System.Drawing.Color.White
        Me.lblTouroku_UCo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTouroku_UCo.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTouroku_UCo.ForeColor = System.Drawing.Color.Blue
        Me.lblTouroku_UCo.Location = New System.Drawing.Point(648, 271)
        Me.lblTouroku_UCo.Name = "lblTouroku_UCo"
        Me.lblTouroku_UCo.Size = New System.Drawing.Size(100, 28)
        Me.lblTouroku_UCo.TabIndex = 23
        Me.lblTouroku_UCo.Text = "0"
        Me.lblTouroku_UCo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTouroku_u
        '
        Me.lblTouroku_u.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTouroku_u.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTouroku_u.Location = New System.Drawing.Point(502, 271)
        Me.lblTouroku_u.Name = "lblTouroku_u"
        Me.lblTouroku_u.Size = New System.Drawing.Size(146, 28)
        Me.lblTouroku_u.TabIndex = 22
        Me.lblTouroku_u.Text = "変更登録件数 :"
        Me.lblTouroku_u.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CboSIIRE
        '
        Me.CboSIIRE.AccessibleDescription = "'   Ver 2.0.8.0     2013/11/06      店舗・仕入先　検索追加" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CboSIIRE.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CboSIIRE.FormattingEnabled = True
        Me.CboSIIRE.Location = New System.Drawing.Point(274, 315)
        Me.CboSIIRE.Name = "CboSIIRE"
        Me.CboSIIRE.Size = New System.Drawing.Size(18, 28)
        Me.CboSIIRE.TabIndex = 58
        '
        'txtSiire
        '
        Me.txtSiire.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSiire.Location = New System.Drawing.Point(176, 315)
        Me.txtSiire.MaxLength = 6
        Me.txtSiire.Name = "txtSiire"
        Me.txtSiire.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.SuujiOnly
        Me.txtSiire.NnsDecimal = 0
        Me.txtSiire.NnsDefault = ""
        Me.txtSiire.NnsErrValue = False
        Me.txtSiire.NnsExitCheck = True
        Me.txtSiire.NnsFormat = ""
        Me.txtSiire.NnsMaxByte = 6
        Me.txtSiire.NnsMaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.txtSiire.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSiire.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.EISUUJI_ONLY
        Me.txtSiire.NnsMsg = ""
        Me.txtSiire.NnsNextFocus = True
        Me.txtSiire.NnsOnlyChar = ""
        Me.txtSiire.NnsSelAll = True
        Me.txtSiire.Nnsﾏｲﾅｽ = False
        Me.txtSiire.Size = New System.Drawing.Size(98, 28)
        Me.txtSiire.TabIndex = 55
        Me.txtSiire.Tag = "1008"
        Me.txtSiire.Text = "123456"
        Me.txtSiire.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSiireNM
        '
        Me.lblSiireNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblSiireNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSiireNM.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSiireNM.ForeColor = System.Drawing.Color.Black
        Me.lblSiireNM.Location = New System.Drawing.Point(292, 315)
        Me.lblSiireNM.Name = "lblSiireNM"
        Me.lblSiireNM.Size = New System.Drawing.Size(356, 28)
        Me.lblSiireNM.TabIndex = 57
        Me.lblSiireNM.Text = "                "
        Me.lblSiireNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSIIRE
        '
        Me.lblSIIRE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSIIRE.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSIIRE.Location = New System.Drawing.Point(50, 315)
        Me.lblSIIRE.Name = "lblSIIRE"
        Me.lblSIIRE.Size = New System.Drawing.Size(124, 28)
        Me.lblSIIRE.TabIndex = 56
        Me.lblSIIRE.Text = "仕入先 : "
        Me.lblSIIRE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OrderCountLabel
        '
        Me.OrderCountLabel.BackColor = System.Drawing.Color.White
        Me.OrderCountLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.OrderCountLabel.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OrderCountLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.OrderCountLabel.Location = New System.Drawing.Point(901, 245)
        Me.OrderCountLabel.Name = "OrderCountLabel"
        Me.OrderCountLabel.Size = New System.Drawing.Size(100, 28)
        Me.OrderCountLabel.TabIndex = 60
        Me.OrderCountLabel.Text = "0"
        Me.OrderCountLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(755, 245)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(146, 28)
        Me.Label7.TabIndex = 59
        Me.Label7.Text = "発注商品 :"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSyRitu_CO
        '
        Me.lblSyRitu_CO.BackColor = System.Drawing.Color.White
        Me.lblSyRitu_CO.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSyRitu_CO.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSyRitu_CO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSyRitu_CO.Location = New System.Drawing.Point(900, 273)
        Me.lblSyRitu_CO.Name = "lblSyRitu_CO"
        Me.lblSyRitu_CO.Size = New System.Drawing.Size(100, 28)
        Me.lblSyRitu_CO.TabIndex = 62
        Me.lblSyRitu_CO.Text = "0"
        Me.lblSyRitu_CO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(754, 273)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(146, 28)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "商品掛率 :"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ProductCsvImportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(1012, 715)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSyRitu_CO)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.OrderCountLabel)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.CboSIIRE)
        Me.Controls.Add(Me.txtSiire)
        Me.Controls.Add(Me.lblSiireNM)
        Me.Controls.Add(Me.lblSIIRE)
        Me.Controls.Add(Me.lblTouroku_UCo)
        Me.Controls.Add(Me.lblTouroku_u)
        Me.Controls.Add(Me.lblTouroku_ICo)
        Me.Controls.Add(Me.lblTouroku_i)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSyori_Co)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.NgCountLabel)
        Me.Controls.Add(Me.OkCountLabel)
        Me.Controls.Add(Me.lblRead_Co)
        Me.Controls.Add(Me.lblヘッド)
        Me.Controls.Add(Me.lbl種別)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblTiTle)
        Me.Controls.Add(Me.txtCSV_File)
        Me.Controls.Add(Me.lbl処理区分)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.lblMemo1)
        Me.Controls.Add(Me.CntFP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.KeyPreview = True
        Me.Name = "ProductCsvImportForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "H1280QFB商品CSV取込"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
