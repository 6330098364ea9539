<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmH0315MH
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.lbl処理区分 = New System.Windows.Forms.Label()
        Me.pnlKey = New System.Windows.Forms.Panel()
        Me.lblMakerNM = New System.Windows.Forms.Label()
        Me.cboMaker = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt値引率 = New NnsTextBox.NnsTextBox()
        Me.lbl値引率CD = New System.Windows.Forms.Label()
        Me.lblPersent = New System.Windows.Forms.Label()
        Me.txt掛率 = New NnsTextBox.NnsTextBox()
        Me.lbl掛率CD = New System.Windows.Forms.Label()
        Me.cboTanto = New System.Windows.Forms.ComboBox()
        Me.txtTanto = New NnsTextBox.NnsTextBox()
        Me.txtMaker = New NnsTextBox.NnsTextBox()
        Me.txtHinban = New NnsTextBox.NnsTextBox()
        Me.txtSDate = New NnsTextBox.NnsTextBox()
        Me.lblHinbanCD = New System.Windows.Forms.Label()
        Me.lblSDate = New System.Windows.Forms.Label()
        Me.lblBiko = New System.Windows.Forms.Label()
        Me.txtBiko = New NnsTextBox.NnsTextBox()
        Me.lblTantoNM = New System.Windows.Forms.Label()
        Me.lblTantoCD = New System.Windows.Forms.Label()
        Me.lblMakerCD = New System.Windows.Forms.Label()
        Me.lblKOSU = New System.Windows.Forms.Label()
        Me.lblDKEI = New System.Windows.Forms.Label()
        Me.lblUKEI = New System.Windows.Forms.Label()
        Me.pnlTAIL = New System.Windows.Forms.Panel()
        Me.lblTUkei = New System.Windows.Forms.Label()
        Me.lblTDkei = New System.Windows.Forms.Label()
        Me.lblTkosu = New System.Windows.Forms.Label()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.lblPrnTitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mrsMeisai = New GrapeCity.Win.MultiRow.GcMultiRow()
        Me.Template_F0314F1 = New Template_F0314F()
        Me.pnlKey.SuspendLayout()
        Me.pnlTAIL.SuspendLayout()
        CType(Me.mrsMeisai, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 4
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, -4)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 3
        Me.CntHP.TabStop = False
        '
        'lbl処理区分
        '
        Me.lbl処理区分.BackColor = System.Drawing.Color.LightGreen
        Me.lbl処理区分.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl処理区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl処理区分.Location = New System.Drawing.Point(4, 62)
        Me.lbl処理区分.Name = "lbl処理区分"
        Me.lbl処理区分.Size = New System.Drawing.Size(256, 28)
        Me.lbl処理区分.TabIndex = 0
        Me.lbl処理区分.Text = "処理区分"
        '
        'pnlKey
        '
        Me.pnlKey.BackColor = System.Drawing.SystemColors.Control
        Me.pnlKey.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlKey.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlKey.Controls.Add(Me.lblMakerNM)
        Me.pnlKey.Controls.Add(Me.cboMaker)
        Me.pnlKey.Controls.Add(Me.Label2)
        Me.pnlKey.Controls.Add(Me.txt値引率)
        Me.pnlKey.Controls.Add(Me.lbl値引率CD)
        Me.pnlKey.Controls.Add(Me.lblPersent)
        Me.pnlKey.Controls.Add(Me.txt掛率)
        Me.pnlKey.Controls.Add(Me.lbl掛率CD)
        Me.pnlKey.Controls.Add(Me.cboTanto)
        Me.pnlKey.Controls.Add(Me.txtTanto)
        Me.pnlKey.Controls.Add(Me.txtMaker)
        Me.pnlKey.Controls.Add(Me.txtHinban)
        Me.pnlKey.Controls.Add(Me.txtSDate)
        Me.pnlKey.Controls.Add(Me.lblHinbanCD)
        Me.pnlKey.Controls.Add(Me.lblSDate)
        Me.pnlKey.Controls.Add(Me.lblBiko)
        Me.pnlKey.Controls.Add(Me.txtBiko)
        Me.pnlKey.Controls.Add(Me.lblTantoNM)
        Me.pnlKey.Controls.Add(Me.lblTantoCD)
        Me.pnlKey.Controls.Add(Me.lblMakerCD)
        Me.pnlKey.Enabled = False
        Me.pnlKey.Location = New System.Drawing.Point(4, 96)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1004, 84)
        Me.pnlKey.TabIndex = 0
        Me.pnlKey.TabStop = True
        '
        'lblMakerNM
        '
        Me.lblMakerNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblMakerNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMakerNM.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMakerNM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMakerNM.Location = New System.Drawing.Point(816, 26)
        Me.lblMakerNM.Name = "lblMakerNM"
        Me.lblMakerNM.Size = New System.Drawing.Size(180, 21)
        Me.lblMakerNM.TabIndex = 29
        Me.lblMakerNM.Text = "123456789A123456789B"
        Me.lblMakerNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMaker
        '
        Me.cboMaker.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboMaker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboMaker.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMaker.FormattingEnabled = True
        Me.cboMaker.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboMaker.Location = New System.Drawing.Point(932, 4)
        Me.cboMaker.MaxDropDownItems = 10
        Me.cboMaker.Name = "cboMaker"
        Me.cboMaker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboMaker.Size = New System.Drawing.Size(20, 21)
        Me.cboMaker.TabIndex = 28
        Me.cboMaker.TabStop = False
        Me.cboMaker.Tag = "1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(692, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 15)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "％"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt値引率
        '
        Me.txt値引率.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt値引率.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt値引率.Location = New System.Drawing.Point(628, 4)
        Me.txt値引率.MaxLength = 6
        Me.txt値引率.Name = "txt値引率"
        Me.txt値引率.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txt値引率.NnsDecimal = 2
        Me.txt値引率.NnsDefault = "0"
        Me.txt値引率.NnsErrValue = False
        Me.txt値引率.NnsExitCheck = True
        Me.txt値引率.NnsFormat = "#0.00"
        Me.txt値引率.NnsMaxByte = 32767
        Me.txt値引率.NnsMaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.txt値引率.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt値引率.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.数値
        Me.txt値引率.NnsMsg = "入力の値が正しくありません"
        Me.txt値引率.NnsNextFocus = True
        Me.txt値引率.NnsOnlyChar = ""
        Me.txt値引率.NnsSelAll = True
        Me.txt値引率.Nnsﾏｲﾅｽ = False
        Me.txt値引率.Size = New System.Drawing.Size(64, 22)
        Me.txt値引率.TabIndex = 3
        Me.txt値引率.Tag = "8"
        Me.txt値引率.Text = "123.45"
        Me.txt値引率.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txt値引率, "新売価　= 旧売価 － 値引額")
        '
        'lbl値引率CD
        '
        Me.lbl値引率CD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl値引率CD.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl値引率CD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl値引率CD.Location = New System.Drawing.Point(560, 4)
        Me.lbl値引率CD.Name = "lbl値引率CD"
        Me.lbl値引率CD.Size = New System.Drawing.Size(68, 22)
        Me.lbl値引率CD.TabIndex = 26
        Me.lbl値引率CD.Text = "値引率:"
        Me.lbl値引率CD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPersent
        '
        Me.lblPersent.AutoSize = True
        Me.lblPersent.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPersent.Location = New System.Drawing.Point(692, 32)
        Me.lblPersent.Name = "lblPersent"
        Me.lblPersent.Size = New System.Drawing.Size(23, 15)
        Me.lblPersent.TabIndex = 20
        Me.lblPersent.Text = "％"
        Me.lblPersent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt掛率
        '
        Me.txt掛率.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt掛率.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt掛率.Location = New System.Drawing.Point(628, 28)
        Me.txt掛率.MaxLength = 6
        Me.txt掛率.Name = "txt掛率"
        Me.txt掛率.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txt掛率.NnsDecimal = 2
        Me.txt掛率.NnsDefault = "0"
        Me.txt掛率.NnsErrValue = False
        Me.txt掛率.NnsExitCheck = True
        Me.txt掛率.NnsFormat = "#0.00"
        Me.txt掛率.NnsMaxByte = 32767
        Me.txt掛率.NnsMaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.txt掛率.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt掛率.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.数値
        Me.txt掛率.NnsMsg = "入力の値が正しくありません"
        Me.txt掛率.NnsNextFocus = True
        Me.txt掛率.NnsOnlyChar = ""
        Me.txt掛率.NnsSelAll = True
        Me.txt掛率.Nnsﾏｲﾅｽ = False
        Me.txt掛率.Size = New System.Drawing.Size(64, 22)
        Me.txt掛率.TabIndex = 4
        Me.txt掛率.Tag = "8"
        Me.txt掛率.Text = "123.45"
        Me.txt掛率.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txt掛率, "新原価 = 旧売価 × 掛率")
        '
        'lbl掛率CD
        '
        Me.lbl掛率CD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl掛率CD.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl掛率CD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl掛率CD.Location = New System.Drawing.Point(560, 28)
        Me.lbl掛率CD.Name = "lbl掛率CD"
        Me.lbl掛率CD.Size = New System.Drawing.Size(68, 22)
        Me.lbl掛率CD.TabIndex = 16
        Me.lbl掛率CD.Text = "掛　率:"
        Me.lbl掛率CD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTanto
        '
        Me.cboTanto.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboTanto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTanto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTanto.FormattingEnabled = True
        Me.cboTanto.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTanto.Location = New System.Drawing.Point(348, 4)
        Me.cboTanto.MaxDropDownItems = 10
        Me.cboTanto.Name = "cboTanto"
        Me.cboTanto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTanto.Size = New System.Drawing.Size(20, 21)
        Me.cboTanto.TabIndex = 11
        Me.cboTanto.TabStop = False
        Me.cboTanto.Tag = "1"
        '
        'txtTanto
        '
        Me.txtTanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTanto.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTanto.Location = New System.Drawing.Point(276, 4)
        Me.txtTanto.MaxLength = 5
        Me.txtTanto.Name = "txtTanto"
        Me.txtTanto.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txtTanto.NnsDecimal = 0
        Me.txtTanto.NnsDefault = "0"
        Me.txtTanto.NnsErrValue = False
        Me.txtTanto.NnsExitCheck = True
        Me.txtTanto.NnsFormat = ""
        Me.txtTanto.NnsMaxByte = 32767
        Me.txtTanto.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtTanto.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTanto.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.数値
        Me.txtTanto.NnsMsg = "入力の値が正しくありません"
        Me.txtTanto.NnsNextFocus = True
        Me.txtTanto.NnsOnlyChar = ""
        Me.txtTanto.NnsSelAll = True
        Me.txtTanto.Nnsﾏｲﾅｽ = False
        Me.txtTanto.Size = New System.Drawing.Size(72, 22)
        Me.txtTanto.TabIndex = 1
        Me.txtTanto.Tag = "6"
        Me.txtTanto.Text = "12345"
        Me.txtTanto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMaker
        '
        Me.txtMaker.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMaker.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtMaker.Location = New System.Drawing.Point(816, 4)
        Me.txtMaker.MaxLength = 9
        Me.txtMaker.Name = "txtMaker"
        Me.txtMaker.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txtMaker.NnsDecimal = 0
        Me.txtMaker.NnsDefault = "0"
        Me.txtMaker.NnsErrValue = False
        Me.txtMaker.NnsExitCheck = True
        Me.txtMaker.NnsFormat = ""
        Me.txtMaker.NnsMaxByte = 32767
        Me.txtMaker.NnsMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtMaker.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtMaker.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.数値
        Me.txtMaker.NnsMsg = "入力の値が正しくありません"
        Me.txtMaker.NnsNextFocus = True
        Me.txtMaker.NnsOnlyChar = ""
        Me.txtMaker.NnsSelAll = True
        Me.txtMaker.Nnsﾏｲﾅｽ = False
        Me.txtMaker.Size = New System.Drawing.Size(116, 22)
        Me.txtMaker.TabIndex = 5
        Me.txtMaker.Tag = "4"
        Me.txtMaker.Text = "123456789"
        Me.txtMaker.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtHinban
        '
        Me.txtHinban.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtHinban.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinban.Location = New System.Drawing.Point(816, 52)
        Me.txtHinban.MaxLength = 15
        Me.txtHinban.Name = "txtHinban"
        Me.txtHinban.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txtHinban.NnsDecimal = 0
        Me.txtHinban.NnsDefault = ""
        Me.txtHinban.NnsErrValue = False
        Me.txtHinban.NnsExitCheck = True
        Me.txtHinban.NnsFormat = ""
        Me.txtHinban.NnsMaxByte = 32767
        Me.txtHinban.NnsMaxValue = New Decimal(New Integer() {1215752191, 23, 0, 0})
        Me.txtHinban.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtHinban.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.全て
        Me.txtHinban.NnsMsg = ""
        Me.txtHinban.NnsNextFocus = False
        Me.txtHinban.NnsOnlyChar = ""
        Me.txtHinban.NnsSelAll = True
        Me.txtHinban.Nnsﾏｲﾅｽ = False
        Me.txtHinban.Size = New System.Drawing.Size(136, 22)
        Me.txtHinban.TabIndex = 6
        Me.txtHinban.Tag = "11"
        Me.txtHinban.Text = "123456789A12345"
        '
        'txtSDate
        '
        Me.txtSDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSDate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSDate.Location = New System.Drawing.Point(92, 4)
        Me.txtSDate.MaxLength = 10
        Me.txtSDate.Name = "txtSDate"
        Me.txtSDate.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txtSDate.NnsDecimal = 0
        Me.txtSDate.NnsDefault = ""
        Me.txtSDate.NnsErrValue = False
        Me.txtSDate.NnsExitCheck = True
        Me.txtSDate.NnsFormat = "0000/00/00"
        Me.txtSDate.NnsMaxByte = 32767
        Me.txtSDate.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtSDate.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtSDate.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.日付
        Me.txtSDate.NnsMsg = "入力の日付が正しくありません"
        Me.txtSDate.NnsNextFocus = True
        Me.txtSDate.NnsOnlyChar = ""
        Me.txtSDate.NnsSelAll = True
        Me.txtSDate.Nnsﾏｲﾅｽ = False
        Me.txtSDate.Size = New System.Drawing.Size(100, 22)
        Me.txtSDate.TabIndex = 0
        Me.txtSDate.Tag = "9"
        Me.txtSDate.Text = "9999/99/99"
        Me.txtSDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblHinbanCD
        '
        Me.lblHinbanCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHinbanCD.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinbanCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblHinbanCD.Location = New System.Drawing.Point(728, 52)
        Me.lblHinbanCD.Name = "lblHinbanCD"
        Me.lblHinbanCD.Size = New System.Drawing.Size(88, 22)
        Me.lblHinbanCD.TabIndex = 19
        Me.lblHinbanCD.Text = "品　番 :"
        Me.lblHinbanCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSDate
        '
        Me.lblSDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSDate.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSDate.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSDate.Location = New System.Drawing.Point(4, 4)
        Me.lblSDate.Name = "lblSDate"
        Me.lblSDate.Size = New System.Drawing.Size(88, 22)
        Me.lblSDate.TabIndex = 17
        Me.lblSDate.Text = "処理日付*:"
        Me.lblSDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBiko
        '
        Me.lblBiko.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBiko.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBiko.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblBiko.Location = New System.Drawing.Point(4, 28)
        Me.lblBiko.Name = "lblBiko"
        Me.lblBiko.Size = New System.Drawing.Size(88, 22)
        Me.lblBiko.TabIndex = 15
        Me.lblBiko.Text = "備　考 :"
        Me.lblBiko.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBiko
        '
        Me.txtBiko.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBiko.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBiko.Location = New System.Drawing.Point(92, 28)
        Me.txtBiko.MaxLength = 50
        Me.txtBiko.Name = "txtBiko"
        Me.txtBiko.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txtBiko.NnsDecimal = 0
        Me.txtBiko.NnsDefault = ""
        Me.txtBiko.NnsErrValue = False
        Me.txtBiko.NnsExitCheck = True
        Me.txtBiko.NnsFormat = ""
        Me.txtBiko.NnsMaxByte = 40
        Me.txtBiko.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtBiko.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtBiko.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.全て
        Me.txtBiko.NnsMsg = ""
        Me.txtBiko.NnsNextFocus = True
        Me.txtBiko.NnsOnlyChar = ""
        Me.txtBiko.NnsSelAll = True
        Me.txtBiko.Nnsﾏｲﾅｽ = False
        Me.txtBiko.Size = New System.Drawing.Size(460, 22)
        Me.txtBiko.TabIndex = 2
        Me.txtBiko.Tag = "7"
        Me.txtBiko.Text = "1234567890"
        '
        'lblTantoNM
        '
        Me.lblTantoNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTantoNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTantoNM.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTantoNM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTantoNM.Location = New System.Drawing.Point(368, 4)
        Me.lblTantoNM.Name = "lblTantoNM"
        Me.lblTantoNM.Size = New System.Drawing.Size(184, 21)
        Me.lblTantoNM.TabIndex = 24
        Me.lblTantoNM.Text = "123456789A123456789B"
        Me.lblTantoNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTantoCD
        '
        Me.lblTantoCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTantoCD.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTantoCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTantoCD.Location = New System.Drawing.Point(204, 4)
        Me.lblTantoCD.Name = "lblTantoCD"
        Me.lblTantoCD.Size = New System.Drawing.Size(72, 22)
        Me.lblTantoCD.TabIndex = 14
        Me.lblTantoCD.Text = "担当者*:"
        Me.lblTantoCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMakerCD
        '
        Me.lblMakerCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMakerCD.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMakerCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMakerCD.Location = New System.Drawing.Point(728, 4)
        Me.lblMakerCD.Name = "lblMakerCD"
        Me.lblMakerCD.Size = New System.Drawing.Size(88, 22)
        Me.lblMakerCD.TabIndex = 12
        Me.lblMakerCD.Text = "メーカー *:"
        Me.lblMakerCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblKOSU
        '
        Me.lblKOSU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKOSU.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKOSU.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblKOSU.Location = New System.Drawing.Point(276, 4)
        Me.lblKOSU.Name = "lblKOSU"
        Me.lblKOSU.Size = New System.Drawing.Size(100, 22)
        Me.lblKOSU.TabIndex = 9
        Me.lblKOSU.Text = "数量計"
        Me.lblKOSU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDKEI
        '
        Me.lblDKEI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDKEI.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDKEI.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDKEI.Location = New System.Drawing.Point(680, 28)
        Me.lblDKEI.Name = "lblDKEI"
        Me.lblDKEI.Size = New System.Drawing.Size(100, 22)
        Me.lblDKEI.TabIndex = 10
        Me.lblDKEI.Text = "原価 値引計"
        Me.lblDKEI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUKEI
        '
        Me.lblUKEI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUKEI.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUKEI.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUKEI.Location = New System.Drawing.Point(680, 4)
        Me.lblUKEI.Name = "lblUKEI"
        Me.lblUKEI.Size = New System.Drawing.Size(100, 22)
        Me.lblUKEI.TabIndex = 13
        Me.lblUKEI.Text = "売価 値引計"
        Me.lblUKEI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlTAIL
        '
        Me.pnlTAIL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTAIL.Controls.Add(Me.lblTUkei)
        Me.pnlTAIL.Controls.Add(Me.lblTDkei)
        Me.pnlTAIL.Controls.Add(Me.lblTkosu)
        Me.pnlTAIL.Controls.Add(Me.lblKOSU)
        Me.pnlTAIL.Controls.Add(Me.lblDKEI)
        Me.pnlTAIL.Controls.Add(Me.lblUKEI)
        Me.pnlTAIL.Location = New System.Drawing.Point(4, 552)
        Me.pnlTAIL.Name = "pnlTAIL"
        Me.pnlTAIL.Size = New System.Drawing.Size(1004, 60)
        Me.pnlTAIL.TabIndex = 3
        '
        'lblTUkei
        '
        Me.lblTUkei.BackColor = System.Drawing.Color.White
        Me.lblTUkei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTUkei.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTUkei.ForeColor = System.Drawing.Color.Red
        Me.lblTUkei.Location = New System.Drawing.Point(780, 4)
        Me.lblTUkei.Name = "lblTUkei"
        Me.lblTUkei.Size = New System.Drawing.Size(120, 22)
        Me.lblTUkei.TabIndex = 6
        Me.lblTUkei.Text = "123,456,789"
        Me.lblTUkei.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTDkei
        '
        Me.lblTDkei.BackColor = System.Drawing.Color.White
        Me.lblTDkei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTDkei.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTDkei.ForeColor = System.Drawing.Color.Red
        Me.lblTDkei.Location = New System.Drawing.Point(780, 28)
        Me.lblTDkei.Name = "lblTDkei"
        Me.lblTDkei.Size = New System.Drawing.Size(120, 22)
        Me.lblTDkei.TabIndex = 5
        Me.lblTDkei.Text = "123,456,789"
        Me.lblTDkei.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTkosu
        '
        Me.lblTkosu.BackColor = System.Drawing.Color.White
        Me.lblTkosu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTkosu.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTkosu.Location = New System.Drawing.Point(376, 4)
        Me.lblTkosu.Name = "lblTkosu"
        Me.lblTkosu.Size = New System.Drawing.Size(120, 22)
        Me.lblTkosu.TabIndex = 4
        Me.lblTkosu.Text = "123,456,789"
        Me.lblTkosu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.Color.LightGreen
        Me.lblPrinter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinter.Location = New System.Drawing.Point(68, 44)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(192, 16)
        Me.lblPrinter.TabIndex = 28
        Me.lblPrinter.Text = "NowPrinterName"
        '
        'lblPrnTitle
        '
        Me.lblPrnTitle.BackColor = System.Drawing.Color.LightGreen
        Me.lblPrnTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrnTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrnTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrnTitle.Location = New System.Drawing.Point(8, 44)
        Me.lblPrnTitle.Name = "lblPrnTitle"
        Me.lblPrnTitle.Size = New System.Drawing.Size(68, 16)
        Me.lblPrnTitle.TabIndex = 29
        Me.lblPrnTitle.Text = "ﾌﾟﾘﾝﾀｰ:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label1.Location = New System.Drawing.Point(608, 164)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 12)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "価格は税抜額"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.ReshowDelay = 100
        '
        'mrsMeisai
        '
        Me.mrsMeisai.AllowUserToAddRows = False
        Me.mrsMeisai.AllowUserToDeleteRows = False
        Me.mrsMeisai.AllowUserToResize = False
        Me.mrsMeisai.AllowUserToZoom = False
        Me.mrsMeisai.EditMode = GrapeCity.Win.MultiRow.EditMode.EditOnKeystrokeOrShortcutKey
        Me.mrsMeisai.Location = New System.Drawing.Point(4, 180)
        Me.mrsMeisai.Name = "mrsMeisai"
        Me.mrsMeisai.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.mrsMeisai.Size = New System.Drawing.Size(1004, 372)
        Me.mrsMeisai.TabIndex = 4
        Me.mrsMeisai.Template = Me.Template_F0314F1
        Me.mrsMeisai.Text = "GcMultiRow1"
        '
        'frmH0315MH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.mrsMeisai)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.lblPrnTitle)
        Me.Controls.Add(Me.lbl処理区分)
        Me.Controls.Add(Me.pnlKey)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.pnlTAIL)
        Me.KeyPreview = True
        Me.Name = "frmH0315MH"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "F0315MT 格下入力"
        Me.pnlKey.ResumeLayout(False)
        Me.pnlKey.PerformLayout()
        Me.pnlTAIL.ResumeLayout(False)
        CType(Me.mrsMeisai, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lbl処理区分 As System.Windows.Forms.Label
    Friend WithEvents pnlKey As System.Windows.Forms.Panel
    Friend WithEvents lblMakerCD As System.Windows.Forms.Label
    Friend WithEvents lblTantoCD As System.Windows.Forms.Label
    Friend WithEvents lblTantoNM As System.Windows.Forms.Label
    Friend WithEvents lblSDate As System.Windows.Forms.Label
    Friend WithEvents lblBiko As System.Windows.Forms.Label
    Friend WithEvents txtBiko As NnsTextBox.NnsTextBox
    Friend WithEvents lblHinbanCD As System.Windows.Forms.Label
    Friend WithEvents txtSDate As NnsTextBox.NnsTextBox
    Friend WithEvents txtHinban As NnsTextBox.NnsTextBox
    Friend WithEvents txtMaker As NnsTextBox.NnsTextBox
    Friend WithEvents txtTanto As NnsTextBox.NnsTextBox
    Friend WithEvents lblKOSU As System.Windows.Forms.Label
    Friend WithEvents lblDKEI As System.Windows.Forms.Label
    Friend WithEvents lblUKEI As System.Windows.Forms.Label
    Friend WithEvents pnlTAIL As System.Windows.Forms.Panel
    Friend WithEvents lblTkosu As System.Windows.Forms.Label
    Friend WithEvents lblTUkei As System.Windows.Forms.Label
    Friend WithEvents lblTDkei As System.Windows.Forms.Label
    Friend WithEvents cboTanto As System.Windows.Forms.ComboBox
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents lblPrnTitle As System.Windows.Forms.Label
    Friend WithEvents txt掛率 As NnsTextBox.NnsTextBox
    Friend WithEvents lbl掛率CD As System.Windows.Forms.Label
    Friend WithEvents lblPersent As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mrsMeisai As GrapeCity.Win.MultiRow.GcMultiRow
    Friend WithEvents Template_F0314F1 As Template_F0314F
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt値引率 As NnsTextBox.NnsTextBox
    Friend WithEvents lbl値引率CD As System.Windows.Forms.Label
    Friend WithEvents lblMakerNM As System.Windows.Forms.Label
    Friend WithEvents cboMaker As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
