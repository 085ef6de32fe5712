Partial Class fmAP401
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmAP401))
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblProgID = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.TabPage = New C1.Win.C1Command.C1DockingTab()
        Me.pag1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgProdSaleChk = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmdProdSaleCheck = New System.Windows.Forms.Button()
        Me.cmdPrintAdjust = New System.Windows.Forms.Button()
        Me.cmdPrintByType = New System.Windows.Forms.Button()
        Me.cmdPrintPriceDiffAmt = New System.Windows.Forms.Button()
        Me.cmdPrintSalesTime = New System.Windows.Forms.Button()
        Me.cmdPrintODQty = New System.Windows.Forms.Button()
        Me.cmdPrint2 = New System.Windows.Forms.Button()
        Me.chkNoCheckDup = New System.Windows.Forms.CheckBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdQryProdData = New System.Windows.Forms.Button()
        Me.cmdEXEC = New System.Windows.Forms.Button()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.txtProdDate = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pag2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUP = New System.Windows.Forms.Button()
        Me.cmdSavefg1 = New System.Windows.Forms.Button()
        Me.cmdPrint1 = New System.Windows.Forms.Button()
        Me.cmdUpdate1 = New System.Windows.Forms.Button()
        Me.txtQryDate = New System.Windows.Forms.TextBox()
        Me.lblSC = New System.Windows.Forms.Label()
        Me.fg1 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pag3 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdFindItem = New System.Windows.Forms.Button()
        Me.txtStr = New System.Windows.Forms.TextBox()
        Me.cmdPrintStock = New System.Windows.Forms.Button()
        Me.cmdResetBBQty = New System.Windows.Forms.Button()
        Me.cmdDispItem = New System.Windows.Forms.Button()
        Me.cmdCalcLastSalesTime = New System.Windows.Forms.Button()
        Me.cmdAdjustAS = New System.Windows.Forms.Button()
        Me.cmdAddNew = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.txtPCAmtTotal = New System.Windows.Forms.TextBox()
        Me.lblProdSum = New System.Windows.Forms.Label()
        Me.cmdItemCode = New System.Windows.Forms.Button()
        Me.cmdQryItem = New System.Windows.Forms.Button()
        Me.fgEdit = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pag4 = New C1.Win.C1Command.C1DockingTabPage()
        Me.chkPrintSalesTime = New System.Windows.Forms.CheckBox()
        Me.chkPrintStockAll = New System.Windows.Forms.CheckBox()
        Me.chkNoUpdate = New System.Windows.Forms.CheckBox()
        Me.chkA4TOreport = New System.Windows.Forms.CheckBox()
        Me.chkAdjustSales = New System.Windows.Forms.CheckBox()
        Me.chkImportOrderInQty = New System.Windows.Forms.CheckBox()
        Me.chkNoKPTypeB = New System.Windows.Forms.CheckBox()
        Me.chkPrintSaleAmt = New System.Windows.Forms.CheckBox()
        Me.chkWithKPTypeK = New System.Windows.Forms.CheckBox()
        Me.chkPrintSkip = New System.Windows.Forms.CheckBox()
        Me.fgTemp = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pag5 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdImportData = New System.Windows.Forms.Button()
        Me.chkWithMatList = New System.Windows.Forms.CheckBox()
        Me.cmdOutputItemBHT = New System.Windows.Forms.Button()
        Me.txtBHTDir = New System.Windows.Forms.TextBox()
        Me.cmdSelectBHTDir = New System.Windows.Forms.Button()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage.SuspendLayout()
        Me.pag1.SuspendLayout()
        CType(Me.fgProdSaleChk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag2.SuspendLayout()
        CType(Me.fg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag3.SuspendLayout()
        CType(Me.fgEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag4.SuspendLayout()
        CType(Me.fgTemp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag5.SuspendLayout()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.lblMsg)
        Me.pnlBottom.Controls.Add(Me.lblMode)
        Me.pnlBottom.Controls.Add(Me.cmdExit)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 697)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(1016, 41)
        Me.pnlBottom.TabIndex = 1
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(207, 2)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(587, 35)
        Me.lblMsg.TabIndex = 9
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblMode.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.Location = New System.Drawing.Point(3, 8)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(146, 26)
        Me.lblMode.TabIndex = 7
        Me.lblMode.Text = "lblMode"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(903, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(108, 35)
        Me.cmdExit.TabIndex = 8
        Me.cmdExit.Text = "結束"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.pnlTop.Controls.Add(Me.lblDate)
        Me.pnlTop.Controls.Add(Me.lblProgID)
        Me.pnlTop.Controls.Add(Me.lblTitle)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(1016, 40)
        Me.pnlTop.TabIndex = 2
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblDate.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(864, 9)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(146, 26)
        Me.lblDate.TabIndex = 2
        Me.lblDate.Text = "2014-09-11"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProgID
        '
        Me.lblProgID.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblProgID.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgID.Location = New System.Drawing.Point(9, 9)
        Me.lblProgID.Name = "lblProgID"
        Me.lblProgID.Size = New System.Drawing.Size(110, 26)
        Me.lblProgID.TabIndex = 1
        Me.lblProgID.Text = "AP401"
        Me.lblProgID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(362, 1)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(291, 35)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "生產日報表"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.TabPage)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 40)
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(1016, 698)
        Me.pnlMain.TabIndex = 3
        '
        'TabPage
        '
        Me.TabPage.Controls.Add(Me.pag1)
        Me.TabPage.Controls.Add(Me.pag2)
        Me.TabPage.Controls.Add(Me.pag3)
        Me.TabPage.Controls.Add(Me.pag4)
        Me.TabPage.Controls.Add(Me.pag5)
        Me.TabPage.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage.ItemSize = New System.Drawing.Size(160, 36)
        Me.TabPage.Location = New System.Drawing.Point(3, 3)
        Me.TabPage.Name = "TabPage"
        Me.TabPage.Size = New System.Drawing.Size(1010, 654)
        Me.TabPage.TabIndex = 2
        Me.TabPage.TabsSpacing = 1
        Me.TabPage.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabPage.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'pag1
        '
        Me.pag1.Controls.Add(Me.fgProdSaleChk)
        Me.pag1.Controls.Add(Me.cmdProdSaleCheck)
        Me.pag1.Controls.Add(Me.cmdPrintAdjust)
        Me.pag1.Controls.Add(Me.cmdPrintByType)
        Me.pag1.Controls.Add(Me.cmdPrintPriceDiffAmt)
        Me.pag1.Controls.Add(Me.cmdPrintSalesTime)
        Me.pag1.Controls.Add(Me.cmdPrintODQty)
        Me.pag1.Controls.Add(Me.cmdPrint2)
        Me.pag1.Controls.Add(Me.chkNoCheckDup)
        Me.pag1.Controls.Add(Me.cmdClear)
        Me.pag1.Controls.Add(Me.cmdQryProdData)
        Me.pag1.Controls.Add(Me.cmdEXEC)
        Me.pag1.Controls.Add(Me.lblNote)
        Me.pag1.Controls.Add(Me.txtProdDate)
        Me.pag1.Controls.Add(Me.Label1)
        Me.pag1.Location = New System.Drawing.Point(1, 39)
        Me.pag1.Name = "pag1"
        Me.pag1.Size = New System.Drawing.Size(1008, 614)
        Me.pag1.TabIndex = 0
        Me.pag1.Text = "作業"
        '
        'fgProdSaleChk
        '
        Me.fgProdSaleChk.ColumnInfo = resources.GetString("fgProdSaleChk.ColumnInfo")
        Me.fgProdSaleChk.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.SortShow
        Me.fgProdSaleChk.ExtendLastCol = True
        Me.fgProdSaleChk.FixedCols = 0
        Me.fgProdSaleChk.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgProdSaleChk.Location = New System.Drawing.Point(9, 84)
        Me.fgProdSaleChk.Name = "fgProdSaleChk"
        Me.fgProdSaleChk.NodeClosedPicture = Nothing
        Me.fgProdSaleChk.NodeOpenPicture = Nothing
        Me.fgProdSaleChk.OutlineCol = -1
        Me.fgProdSaleChk.RowHeightMin = 30
        Me.fgProdSaleChk.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.fgProdSaleChk.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgProdSaleChk.Size = New System.Drawing.Size(550, 524)
        Me.fgProdSaleChk.StyleInfo = resources.GetString("fgProdSaleChk.StyleInfo")
        Me.fgProdSaleChk.TabIndex = 50
        Me.fgProdSaleChk.TreeColor = System.Drawing.Color.DarkGray
        Me.fgProdSaleChk.Visible = False
        Me.fgProdSaleChk.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'cmdProdSaleCheck
        '
        Me.cmdProdSaleCheck.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdProdSaleCheck.Location = New System.Drawing.Point(603, 457)
        Me.cmdProdSaleCheck.Name = "cmdProdSaleCheck"
        Me.cmdProdSaleCheck.Size = New System.Drawing.Size(146, 49)
        Me.cmdProdSaleCheck.TabIndex = 49
        Me.cmdProdSaleCheck.Text = "銷售價差檢查表"
        Me.cmdProdSaleCheck.UseVisualStyleBackColor = True
        '
        'cmdPrintAdjust
        '
        Me.cmdPrintAdjust.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdPrintAdjust.Location = New System.Drawing.Point(755, 280)
        Me.cmdPrintAdjust.Name = "cmdPrintAdjust"
        Me.cmdPrintAdjust.Size = New System.Drawing.Size(146, 49)
        Me.cmdPrintAdjust.TabIndex = 48
        Me.cmdPrintAdjust.Text = "盤差統計表(T88)"
        Me.cmdPrintAdjust.UseVisualStyleBackColor = True
        '
        'cmdPrintByType
        '
        Me.cmdPrintByType.BackColor = System.Drawing.Color.Gray
        Me.cmdPrintByType.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdPrintByType.Location = New System.Drawing.Point(811, 542)
        Me.cmdPrintByType.Name = "cmdPrintByType"
        Me.cmdPrintByType.Size = New System.Drawing.Size(146, 49)
        Me.cmdPrintByType.TabIndex = 47
        Me.cmdPrintByType.Text = "類別日報表"
        Me.cmdPrintByType.UseVisualStyleBackColor = False
        Me.cmdPrintByType.Visible = False
        '
        'cmdPrintPriceDiffAmt
        '
        Me.cmdPrintPriceDiffAmt.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdPrintPriceDiffAmt.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdPrintPriceDiffAmt.Location = New System.Drawing.Point(659, 542)
        Me.cmdPrintPriceDiffAmt.Name = "cmdPrintPriceDiffAmt"
        Me.cmdPrintPriceDiffAmt.Size = New System.Drawing.Size(146, 49)
        Me.cmdPrintPriceDiffAmt.TabIndex = 46
        Me.cmdPrintPriceDiffAmt.Text = "價差金額分析(舊)"
        Me.cmdPrintPriceDiffAmt.UseVisualStyleBackColor = False
        '
        'cmdPrintSalesTime
        '
        Me.cmdPrintSalesTime.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdPrintSalesTime.Location = New System.Drawing.Point(603, 335)
        Me.cmdPrintSalesTime.Name = "cmdPrintSalesTime"
        Me.cmdPrintSalesTime.Size = New System.Drawing.Size(146, 49)
        Me.cmdPrintSalesTime.TabIndex = 45
        Me.cmdPrintSalesTime.Text = "售完時間表"
        Me.cmdPrintSalesTime.UseVisualStyleBackColor = True
        '
        'cmdPrintODQty
        '
        Me.cmdPrintODQty.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdPrintODQty.Location = New System.Drawing.Point(755, 335)
        Me.cmdPrintODQty.Name = "cmdPrintODQty"
        Me.cmdPrintODQty.Size = New System.Drawing.Size(146, 49)
        Me.cmdPrintODQty.TabIndex = 44
        Me.cmdPrintODQty.Text = "下架統計表(T88)"
        Me.cmdPrintODQty.UseVisualStyleBackColor = True
        '
        'cmdPrint2
        '
        Me.cmdPrint2.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdPrint2.Location = New System.Drawing.Point(603, 280)
        Me.cmdPrint2.Name = "cmdPrint2"
        Me.cmdPrint2.Size = New System.Drawing.Size(146, 49)
        Me.cmdPrint2.TabIndex = 43
        Me.cmdPrint2.Text = "生產日報表(橫式)"
        Me.cmdPrint2.UseVisualStyleBackColor = True
        '
        'chkNoCheckDup
        '
        Me.chkNoCheckDup.AutoSize = True
        Me.chkNoCheckDup.Font = New System.Drawing.Font("新細明體", 11.0!)
        Me.chkNoCheckDup.Location = New System.Drawing.Point(603, 151)
        Me.chkNoCheckDup.Name = "chkNoCheckDup"
        Me.chkNoCheckDup.Size = New System.Drawing.Size(146, 19)
        Me.chkNoCheckDup.TabIndex = 42
        Me.chkNoCheckDup.Text = "不作品項重覆檢查"
        Me.chkNoCheckDup.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdClear.Location = New System.Drawing.Point(771, 151)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(135, 60)
        Me.cmdClear.TabIndex = 41
        Me.cmdClear.Text = "清除指定日期記錄"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'cmdQryProdData
        '
        Me.cmdQryProdData.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdQryProdData.Location = New System.Drawing.Point(771, 64)
        Me.cmdQryProdData.Name = "cmdQryProdData"
        Me.cmdQryProdData.Size = New System.Drawing.Size(135, 60)
        Me.cmdQryProdData.TabIndex = 40
        Me.cmdQryProdData.Text = " 日生產進銷存    記錄查詢修改"
        Me.cmdQryProdData.UseVisualStyleBackColor = True
        '
        'cmdEXEC
        '
        Me.cmdEXEC.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdEXEC.Location = New System.Drawing.Point(603, 64)
        Me.cmdEXEC.Name = "cmdEXEC"
        Me.cmdEXEC.Size = New System.Drawing.Size(135, 60)
        Me.cmdEXEC.TabIndex = 39
        Me.cmdEXEC.Text = "日生產銷存計算"
        Me.cmdEXEC.UseVisualStyleBackColor = True
        '
        'lblNote
        '
        Me.lblNote.Font = New System.Drawing.Font("新細明體", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Red
        Me.lblNote.Location = New System.Drawing.Point(28, 113)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(505, 442)
        Me.lblNote.TabIndex = 38
        Me.lblNote.Text = "Label2"
        '
        'txtProdDate
        '
        Me.txtProdDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtProdDate.Font = New System.Drawing.Font("新細明體", 14.0!)
        Me.txtProdDate.Location = New System.Drawing.Point(232, 41)
        Me.txtProdDate.Name = "txtProdDate"
        Me.txtProdDate.Size = New System.Drawing.Size(121, 30)
        Me.txtProdDate.TabIndex = 37
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("新細明體", 14.0!)
        Me.Label1.Location = New System.Drawing.Point(41, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 31)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "生產庫存檢查日期:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pag2
        '
        Me.pag2.Controls.Add(Me.cmdDown)
        Me.pag2.Controls.Add(Me.cmdUP)
        Me.pag2.Controls.Add(Me.cmdSavefg1)
        Me.pag2.Controls.Add(Me.cmdPrint1)
        Me.pag2.Controls.Add(Me.cmdUpdate1)
        Me.pag2.Controls.Add(Me.txtQryDate)
        Me.pag2.Controls.Add(Me.lblSC)
        Me.pag2.Controls.Add(Me.fg1)
        Me.pag2.Location = New System.Drawing.Point(1, 39)
        Me.pag2.Name = "pag2"
        Me.pag2.Size = New System.Drawing.Size(1008, 614)
        Me.pag2.TabIndex = 1
        Me.pag2.Text = "庫存結算查詢"
        '
        'cmdDown
        '
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(943, 20)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(40, 39)
        Me.cmdDown.TabIndex = 36
        Me.cmdDown.UseVisualStyleBackColor = True
        '
        'cmdUP
        '
        Me.cmdUP.Image = CType(resources.GetObject("cmdUP.Image"), System.Drawing.Image)
        Me.cmdUP.Location = New System.Drawing.Point(904, 20)
        Me.cmdUP.Name = "cmdUP"
        Me.cmdUP.Size = New System.Drawing.Size(40, 39)
        Me.cmdUP.TabIndex = 35
        Me.cmdUP.UseVisualStyleBackColor = True
        '
        'cmdSavefg1
        '
        Me.cmdSavefg1.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdSavefg1.Location = New System.Drawing.Point(795, 21)
        Me.cmdSavefg1.Name = "cmdSavefg1"
        Me.cmdSavefg1.Size = New System.Drawing.Size(96, 39)
        Me.cmdSavefg1.TabIndex = 34
        Me.cmdSavefg1.Text = "存文字檔"
        Me.cmdSavefg1.UseVisualStyleBackColor = True
        '
        'cmdPrint1
        '
        Me.cmdPrint1.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdPrint1.Location = New System.Drawing.Point(710, 21)
        Me.cmdPrint1.Name = "cmdPrint1"
        Me.cmdPrint1.Size = New System.Drawing.Size(85, 39)
        Me.cmdPrint1.TabIndex = 33
        Me.cmdPrint1.Text = "&P 列印"
        Me.cmdPrint1.UseVisualStyleBackColor = True
        '
        'cmdUpdate1
        '
        Me.cmdUpdate1.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdUpdate1.Location = New System.Drawing.Point(614, 21)
        Me.cmdUpdate1.Name = "cmdUpdate1"
        Me.cmdUpdate1.Size = New System.Drawing.Size(96, 39)
        Me.cmdUpdate1.TabIndex = 32
        Me.cmdUpdate1.Text = "確認寫入"
        Me.cmdUpdate1.UseVisualStyleBackColor = True
        '
        'txtQryDate
        '
        Me.txtQryDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtQryDate.Font = New System.Drawing.Font("新細明體", 14.0!)
        Me.txtQryDate.Location = New System.Drawing.Point(176, 20)
        Me.txtQryDate.Name = "txtQryDate"
        Me.txtQryDate.Size = New System.Drawing.Size(155, 30)
        Me.txtQryDate.TabIndex = 31
        '
        'lblSC
        '
        Me.lblSC.BackColor = System.Drawing.SystemColors.Control
        Me.lblSC.Font = New System.Drawing.Font("新細明體", 14.0!)
        Me.lblSC.Location = New System.Drawing.Point(31, 21)
        Me.lblSC.Name = "lblSC"
        Me.lblSC.Size = New System.Drawing.Size(149, 23)
        Me.lblSC.TabIndex = 30
        Me.lblSC.Text = "庫存檢查日期:"
        Me.lblSC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'fg1
        '
        Me.fg1.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fg1.ExtendLastCol = True
        Me.fg1.FixedCols = 0
        Me.fg1.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fg1.Location = New System.Drawing.Point(9, 66)
        Me.fg1.Name = "fg1"
        Me.fg1.NodeClosedPicture = Nothing
        Me.fg1.NodeOpenPicture = Nothing
        Me.fg1.OutlineCol = -1
        Me.fg1.RowHeightMin = 30
        Me.fg1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fg1.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fg1.Size = New System.Drawing.Size(988, 542)
        Me.fg1.StyleInfo = resources.GetString("fg1.StyleInfo")
        Me.fg1.TabIndex = 29
        Me.fg1.TreeColor = System.Drawing.Color.DarkGray
        Me.fg1.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'pag3
        '
        Me.pag3.Controls.Add(Me.cmdFindItem)
        Me.pag3.Controls.Add(Me.txtStr)
        Me.pag3.Controls.Add(Me.cmdPrintStock)
        Me.pag3.Controls.Add(Me.cmdResetBBQty)
        Me.pag3.Controls.Add(Me.cmdDispItem)
        Me.pag3.Controls.Add(Me.cmdCalcLastSalesTime)
        Me.pag3.Controls.Add(Me.cmdAdjustAS)
        Me.pag3.Controls.Add(Me.cmdAddNew)
        Me.pag3.Controls.Add(Me.cmdPrint)
        Me.pag3.Controls.Add(Me.txtPCAmtTotal)
        Me.pag3.Controls.Add(Me.lblProdSum)
        Me.pag3.Controls.Add(Me.cmdItemCode)
        Me.pag3.Controls.Add(Me.cmdQryItem)
        Me.pag3.Controls.Add(Me.fgEdit)
        Me.pag3.Location = New System.Drawing.Point(1, 39)
        Me.pag3.Name = "pag3"
        Me.pag3.Size = New System.Drawing.Size(1008, 614)
        Me.pag3.TabIndex = 2
        Me.pag3.Text = "生產庫存明細"
        '
        'cmdFindItem
        '
        Me.cmdFindItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdFindItem.Font = New System.Drawing.Font("新細明體", 11.0!)
        Me.cmdFindItem.Location = New System.Drawing.Point(266, 29)
        Me.cmdFindItem.Name = "cmdFindItem"
        Me.cmdFindItem.Size = New System.Drawing.Size(62, 40)
        Me.cmdFindItem.TabIndex = 47
        Me.cmdFindItem.Text = "搜尋"
        Me.cmdFindItem.UseVisualStyleBackColor = False
        '
        'txtStr
        '
        Me.txtStr.Location = New System.Drawing.Point(168, 38)
        Me.txtStr.Name = "txtStr"
        Me.txtStr.Size = New System.Drawing.Size(95, 30)
        Me.txtStr.TabIndex = 46
        '
        'cmdPrintStock
        '
        Me.cmdPrintStock.BackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPrintStock.Font = New System.Drawing.Font("新細明體", 11.0!)
        Me.cmdPrintStock.Location = New System.Drawing.Point(922, 30)
        Me.cmdPrintStock.Name = "cmdPrintStock"
        Me.cmdPrintStock.Size = New System.Drawing.Size(66, 40)
        Me.cmdPrintStock.TabIndex = 45
        Me.cmdPrintStock.Text = "盤點表(T88)"
        Me.cmdPrintStock.UseVisualStyleBackColor = False
        '
        'cmdResetBBQty
        '
        Me.cmdResetBBQty.BackColor = System.Drawing.Color.White
        Me.cmdResetBBQty.Font = New System.Drawing.Font("新細明體", 11.0!)
        Me.cmdResetBBQty.Location = New System.Drawing.Point(854, 30)
        Me.cmdResetBBQty.Name = "cmdResetBBQty"
        Me.cmdResetBBQty.Size = New System.Drawing.Size(68, 40)
        Me.cmdResetBBQty.TabIndex = 44
        Me.cmdResetBBQty.Text = "清除期初庫存"
        Me.cmdResetBBQty.UseVisualStyleBackColor = False
        '
        'cmdDispItem
        '
        Me.cmdDispItem.BackColor = System.Drawing.Color.White
        Me.cmdDispItem.Font = New System.Drawing.Font("新細明體", 11.0!)
        Me.cmdDispItem.Location = New System.Drawing.Point(782, 30)
        Me.cmdDispItem.Name = "cmdDispItem"
        Me.cmdDispItem.Size = New System.Drawing.Size(72, 40)
        Me.cmdDispItem.TabIndex = 43
        Me.cmdDispItem.Text = "隱藏品項"
        Me.cmdDispItem.UseVisualStyleBackColor = False
        '
        'cmdCalcLastSalesTime
        '
        Me.cmdCalcLastSalesTime.BackColor = System.Drawing.Color.White
        Me.cmdCalcLastSalesTime.Font = New System.Drawing.Font("新細明體", 11.0!)
        Me.cmdCalcLastSalesTime.Location = New System.Drawing.Point(714, 30)
        Me.cmdCalcLastSalesTime.Name = "cmdCalcLastSalesTime"
        Me.cmdCalcLastSalesTime.Size = New System.Drawing.Size(68, 40)
        Me.cmdCalcLastSalesTime.TabIndex = 42
        Me.cmdCalcLastSalesTime.Text = "最後售出時間"
        Me.cmdCalcLastSalesTime.UseVisualStyleBackColor = False
        '
        'cmdAdjustAS
        '
        Me.cmdAdjustAS.BackColor = System.Drawing.Color.White
        Me.cmdAdjustAS.Font = New System.Drawing.Font("新細明體", 11.0!)
        Me.cmdAdjustAS.Location = New System.Drawing.Point(646, 30)
        Me.cmdAdjustAS.Name = "cmdAdjustAS"
        Me.cmdAdjustAS.Size = New System.Drawing.Size(68, 40)
        Me.cmdAdjustAS.TabIndex = 41
        Me.cmdAdjustAS.Text = "庫存自動下架"
        Me.cmdAdjustAS.UseVisualStyleBackColor = False
        '
        'cmdAddNew
        '
        Me.cmdAddNew.BackColor = System.Drawing.Color.White
        Me.cmdAddNew.Font = New System.Drawing.Font("新細明體", 11.0!)
        Me.cmdAddNew.Location = New System.Drawing.Point(571, 30)
        Me.cmdAddNew.Name = "cmdAddNew"
        Me.cmdAddNew.Size = New System.Drawing.Size(75, 40)
        Me.cmdAddNew.TabIndex = 40
        Me.cmdAddNew.Text = "確認寫入"
        Me.cmdAddNew.UseVisualStyleBackColor = False
        '
        'cmdPrint
        '
        Me.cmdPrint.BackColor = System.Drawing.Color.White
        Me.cmdPrint.Font = New System.Drawing.Font("新細明體", 11.0!)
        Me.cmdPrint.Location = New System.Drawing.Point(502, 30)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(69, 40)
        Me.cmdPrint.TabIndex = 39
        Me.cmdPrint.Text = "&P 列印"
        Me.cmdPrint.UseVisualStyleBackColor = False
        '
        'txtPCAmtTotal
        '
        Me.txtPCAmtTotal.Location = New System.Drawing.Point(378, 39)
        Me.txtPCAmtTotal.Name = "txtPCAmtTotal"
        Me.txtPCAmtTotal.Size = New System.Drawing.Size(99, 30)
        Me.txtPCAmtTotal.TabIndex = 38
        Me.txtPCAmtTotal.Text = "1,234,567"
        Me.txtPCAmtTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblProdSum
        '
        Me.lblProdSum.Location = New System.Drawing.Point(354, 9)
        Me.lblProdSum.Name = "lblProdSum"
        Me.lblProdSum.Size = New System.Drawing.Size(61, 27)
        Me.lblProdSum.TabIndex = 37
        Me.lblProdSum.Text = "庫存:"
        Me.lblProdSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdItemCode
        '
        Me.cmdItemCode.Font = New System.Drawing.Font("新細明體", 11.0!)
        Me.cmdItemCode.Location = New System.Drawing.Point(82, 30)
        Me.cmdItemCode.Name = "cmdItemCode"
        Me.cmdItemCode.Size = New System.Drawing.Size(77, 40)
        Me.cmdItemCode.TabIndex = 36
        Me.cmdItemCode.Text = "代碼查詢"
        Me.cmdItemCode.UseVisualStyleBackColor = True
        '
        'cmdQryItem
        '
        Me.cmdQryItem.Font = New System.Drawing.Font("新細明體", 11.0!)
        Me.cmdQryItem.Location = New System.Drawing.Point(3, 30)
        Me.cmdQryItem.Name = "cmdQryItem"
        Me.cmdQryItem.Size = New System.Drawing.Size(77, 40)
        Me.cmdQryItem.TabIndex = 35
        Me.cmdQryItem.Text = "明細查詢"
        Me.cmdQryItem.UseVisualStyleBackColor = True
        '
        'fgEdit
        '
        Me.fgEdit.Cols = 20
        Me.fgEdit.ColumnInfo = resources.GetString("fgEdit.ColumnInfo")
        Me.fgEdit.ExtendLastCol = True
        Me.fgEdit.FixedCols = 0
        Me.fgEdit.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgEdit.Location = New System.Drawing.Point(9, 88)
        Me.fgEdit.Name = "fgEdit"
        Me.fgEdit.NodeClosedPicture = Nothing
        Me.fgEdit.NodeOpenPicture = Nothing
        Me.fgEdit.OutlineCol = -1
        Me.fgEdit.RowHeightMin = 30
        Me.fgEdit.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.fgEdit.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgEdit.Size = New System.Drawing.Size(988, 520)
        Me.fgEdit.StyleInfo = resources.GetString("fgEdit.StyleInfo")
        Me.fgEdit.TabIndex = 34
        Me.fgEdit.TreeColor = System.Drawing.Color.DarkGray
        Me.fgEdit.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'pag4
        '
        Me.pag4.Controls.Add(Me.chkPrintSalesTime)
        Me.pag4.Controls.Add(Me.chkPrintStockAll)
        Me.pag4.Controls.Add(Me.chkNoUpdate)
        Me.pag4.Controls.Add(Me.chkA4TOreport)
        Me.pag4.Controls.Add(Me.chkAdjustSales)
        Me.pag4.Controls.Add(Me.chkImportOrderInQty)
        Me.pag4.Controls.Add(Me.chkNoKPTypeB)
        Me.pag4.Controls.Add(Me.chkPrintSaleAmt)
        Me.pag4.Controls.Add(Me.chkWithKPTypeK)
        Me.pag4.Controls.Add(Me.chkPrintSkip)
        Me.pag4.Controls.Add(Me.fgTemp)
        Me.pag4.Location = New System.Drawing.Point(1, 39)
        Me.pag4.Name = "pag4"
        Me.pag4.Size = New System.Drawing.Size(1008, 614)
        Me.pag4.TabIndex = 3
        Me.pag4.Text = "選項設定"
        '
        'chkPrintSalesTime
        '
        Me.chkPrintSalesTime.AutoSize = True
        Me.chkPrintSalesTime.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.chkPrintSalesTime.Location = New System.Drawing.Point(96, 187)
        Me.chkPrintSalesTime.Name = "chkPrintSalesTime"
        Me.chkPrintSalesTime.Size = New System.Drawing.Size(187, 20)
        Me.chkPrintSalesTime.TabIndex = 43
        Me.chkPrintSalesTime.Text = "售完時間表依時間排序"
        Me.chkPrintSalesTime.UseVisualStyleBackColor = True
        '
        'chkPrintStockAll
        '
        Me.chkPrintStockAll.AutoSize = True
        Me.chkPrintStockAll.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.chkPrintStockAll.Location = New System.Drawing.Point(96, 228)
        Me.chkPrintStockAll.Name = "chkPrintStockAll"
        Me.chkPrintStockAll.Size = New System.Drawing.Size(139, 20)
        Me.chkPrintStockAll.TabIndex = 42
        Me.chkPrintStockAll.Text = "盤點表全部列印"
        Me.chkPrintStockAll.UseVisualStyleBackColor = True
        '
        'chkNoUpdate
        '
        Me.chkNoUpdate.AutoSize = True
        Me.chkNoUpdate.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.chkNoUpdate.Location = New System.Drawing.Point(148, 312)
        Me.chkNoUpdate.Name = "chkNoUpdate"
        Me.chkNoUpdate.Size = New System.Drawing.Size(195, 20)
        Me.chkNoUpdate.TabIndex = 41
        Me.chkNoUpdate.Text = "轉入/轉出/損秏不能修改"
        Me.chkNoUpdate.UseVisualStyleBackColor = True
        Me.chkNoUpdate.Visible = False
        '
        'chkA4TOreport
        '
        Me.chkA4TOreport.AutoSize = True
        Me.chkA4TOreport.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.chkA4TOreport.Location = New System.Drawing.Point(299, 276)
        Me.chkA4TOreport.Name = "chkA4TOreport"
        Me.chkA4TOreport.Size = New System.Drawing.Size(126, 20)
        Me.chkA4TOreport.TabIndex = 40
        Me.chkA4TOreport.Text = "盤點表A4列印"
        Me.chkA4TOreport.UseVisualStyleBackColor = True
        Me.chkA4TOreport.Visible = False
        '
        'chkAdjustSales
        '
        Me.chkAdjustSales.AutoSize = True
        Me.chkAdjustSales.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.chkAdjustSales.Location = New System.Drawing.Point(148, 353)
        Me.chkAdjustSales.Name = "chkAdjustSales"
        Me.chkAdjustSales.Size = New System.Drawing.Size(155, 20)
        Me.chkAdjustSales.TabIndex = 39
        Me.chkAdjustSales.Text = "依庫存調整銷售量"
        Me.chkAdjustSales.UseVisualStyleBackColor = True
        Me.chkAdjustSales.Visible = False
        '
        'chkImportOrderInQty
        '
        Me.chkImportOrderInQty.AutoSize = True
        Me.chkImportOrderInQty.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.chkImportOrderInQty.Location = New System.Drawing.Point(415, 238)
        Me.chkImportOrderInQty.Name = "chkImportOrderInQty"
        Me.chkImportOrderInQty.Size = New System.Drawing.Size(191, 20)
        Me.chkImportOrderInQty.TabIndex = 38
        Me.chkImportOrderInQty.Text = "訂單轉入時,設為轉入量"
        Me.chkImportOrderInQty.UseVisualStyleBackColor = True
        Me.chkImportOrderInQty.Visible = False
        '
        'chkNoKPTypeB
        '
        Me.chkNoKPTypeB.AutoSize = True
        Me.chkNoKPTypeB.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.chkNoKPTypeB.Location = New System.Drawing.Point(96, 66)
        Me.chkNoKPTypeB.Name = "chkNoKPTypeB"
        Me.chkNoKPTypeB.Size = New System.Drawing.Size(117, 20)
        Me.chkNoKPTypeB.TabIndex = 37
        Me.chkNoKPTypeB.Text = "不處理B部門"
        Me.chkNoKPTypeB.UseVisualStyleBackColor = True
        '
        'chkPrintSaleAmt
        '
        Me.chkPrintSaleAmt.AutoSize = True
        Me.chkPrintSaleAmt.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.chkPrintSaleAmt.Location = New System.Drawing.Point(431, 276)
        Me.chkPrintSaleAmt.Name = "chkPrintSaleAmt"
        Me.chkPrintSaleAmt.Size = New System.Drawing.Size(175, 20)
        Me.chkPrintSaleAmt.TabIndex = 35
        Me.chkPrintSaleAmt.Text = "列印銷售原價/實售額"
        Me.chkPrintSaleAmt.UseVisualStyleBackColor = True
        Me.chkPrintSaleAmt.Visible = False
        '
        'chkWithKPTypeK
        '
        Me.chkWithKPTypeK.AutoSize = True
        Me.chkWithKPTypeK.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.chkWithKPTypeK.Location = New System.Drawing.Point(96, 103)
        Me.chkWithKPTypeK.Name = "chkWithKPTypeK"
        Me.chkWithKPTypeK.Size = New System.Drawing.Size(102, 20)
        Me.chkWithKPTypeK.TabIndex = 36
        Me.chkWithKPTypeK.Text = "處理K部門"
        Me.chkWithKPTypeK.UseVisualStyleBackColor = True
        '
        'chkPrintSkip
        '
        Me.chkPrintSkip.AutoSize = True
        Me.chkPrintSkip.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.chkPrintSkip.Location = New System.Drawing.Point(96, 143)
        Me.chkPrintSkip.Name = "chkPrintSkip"
        Me.chkPrintSkip.Size = New System.Drawing.Size(123, 20)
        Me.chkPrintSkip.TabIndex = 34
        Me.chkPrintSkip.Text = "只列印異動項"
        Me.chkPrintSkip.UseVisualStyleBackColor = True
        '
        'fgTemp
        '
        Me.fgTemp.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgTemp.ExtendLastCol = True
        Me.fgTemp.FixedCols = 0
        Me.fgTemp.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgTemp.Location = New System.Drawing.Point(612, 143)
        Me.fgTemp.Name = "fgTemp"
        Me.fgTemp.NodeClosedPicture = Nothing
        Me.fgTemp.NodeOpenPicture = Nothing
        Me.fgTemp.OutlineCol = -1
        Me.fgTemp.RowHeightMin = 30
        Me.fgTemp.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fgTemp.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgTemp.Size = New System.Drawing.Size(181, 284)
        Me.fgTemp.StyleInfo = resources.GetString("fgTemp.StyleInfo")
        Me.fgTemp.TabIndex = 33
        Me.fgTemp.TreeColor = System.Drawing.Color.DarkGray
        Me.fgTemp.Visible = False
        Me.fgTemp.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'pag5
        '
        Me.pag5.Controls.Add(Me.cmdImportData)
        Me.pag5.Controls.Add(Me.chkWithMatList)
        Me.pag5.Controls.Add(Me.cmdOutputItemBHT)
        Me.pag5.Controls.Add(Me.txtBHTDir)
        Me.pag5.Controls.Add(Me.cmdSelectBHTDir)
        Me.pag5.Location = New System.Drawing.Point(1, 39)
        Me.pag5.Name = "pag5"
        Me.pag5.Size = New System.Drawing.Size(1008, 614)
        Me.pag5.TabIndex = 4
        Me.pag5.Text = "盤點機傳輸"
        '
        'cmdImportData
        '
        Me.cmdImportData.Location = New System.Drawing.Point(400, 337)
        Me.cmdImportData.Name = "cmdImportData"
        Me.cmdImportData.Size = New System.Drawing.Size(152, 53)
        Me.cmdImportData.TabIndex = 12
        Me.cmdImportData.Text = "轉入盤點資料"
        Me.cmdImportData.UseVisualStyleBackColor = True
        '
        'chkWithMatList
        '
        Me.chkWithMatList.AutoSize = True
        Me.chkWithMatList.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.chkWithMatList.Location = New System.Drawing.Point(663, 230)
        Me.chkWithMatList.Name = "chkWithMatList"
        Me.chkWithMatList.Size = New System.Drawing.Size(155, 20)
        Me.chkWithMatList.TabIndex = 7
        Me.chkWithMatList.Text = "同時輸出物料主檔"
        Me.chkWithMatList.UseVisualStyleBackColor = True
        '
        'cmdOutputItemBHT
        '
        Me.cmdOutputItemBHT.BackColor = System.Drawing.Color.SkyBlue
        Me.cmdOutputItemBHT.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdOutputItemBHT.Location = New System.Drawing.Point(663, 163)
        Me.cmdOutputItemBHT.Name = "cmdOutputItemBHT"
        Me.cmdOutputItemBHT.Size = New System.Drawing.Size(146, 48)
        Me.cmdOutputItemBHT.TabIndex = 6
        Me.cmdOutputItemBHT.Text = "輸出到盤點機(BHT300)"
        Me.cmdOutputItemBHT.UseVisualStyleBackColor = False
        '
        'txtBHTDir
        '
        Me.txtBHTDir.Location = New System.Drawing.Point(252, 95)
        Me.txtBHTDir.Name = "txtBHTDir"
        Me.txtBHTDir.Size = New System.Drawing.Size(344, 30)
        Me.txtBHTDir.TabIndex = 5
        '
        'cmdSelectBHTDir
        '
        Me.cmdSelectBHTDir.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.cmdSelectBHTDir.Location = New System.Drawing.Point(151, 88)
        Me.cmdSelectBHTDir.Name = "cmdSelectBHTDir"
        Me.cmdSelectBHTDir.Size = New System.Drawing.Size(98, 41)
        Me.cmdSelectBHTDir.TabIndex = 4
        Me.cmdSelectBHTDir.Text = "輸出目錄"
        Me.cmdSelectBHTDir.UseVisualStyleBackColor = True
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.ResizeFonts = False
        Me.C1SizerLight1.SetAutoResize(Me, True)
        '
        'Timer1
        '
        '
        'fmAP401
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1016, 738)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.Name = "fmAP401"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fmAP401"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage.ResumeLayout(False)
        Me.pag1.ResumeLayout(False)
        Me.pag1.PerformLayout()
        CType(Me.fgProdSaleChk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag2.ResumeLayout(False)
        Me.pag2.PerformLayout()
        CType(Me.fg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag3.ResumeLayout(False)
        Me.pag3.PerformLayout()
        CType(Me.fgEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag4.ResumeLayout(False)
        Me.pag4.PerformLayout()
        CType(Me.fgTemp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag5.ResumeLayout(False)
        Me.pag5.PerformLayout()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
