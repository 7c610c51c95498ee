Partial Class fmAP402
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmAP402))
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
        Me.chkNoKPTypeB = New System.Windows.Forms.CheckBox()
        Me.cmdAutoOrder = New System.Windows.Forms.Button()
        Me.cmdShowOrder = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.chkNotPrintByZero = New System.Windows.Forms.CheckBox()
        Me.cmdPrintTM = New System.Windows.Forms.Button()
        Me.cmdPrintA = New System.Windows.Forms.Button()
        Me.cmdGetData = New System.Windows.Forms.Button()
        Me.cmdSendBHQ = New System.Windows.Forms.Button()
        Me.cmdFTPLoadOrder = New System.Windows.Forms.Button()
        Me.cmdCopyOrder = New System.Windows.Forms.Button()
        Me.cmdSetTime = New System.Windows.Forms.Button()
        Me.cmdSaveOrder = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.chkCollapsed = New System.Windows.Forms.CheckBox()
        Me.txtBatchCount = New System.Windows.Forms.TextBox()
        Me.lbl102 = New System.Windows.Forms.Label()
        Me.lblLastPOTime = New System.Windows.Forms.TextBox()
        Me.txtOrderDate = New System.Windows.Forms.TextBox()
        Me.lbl101 = New System.Windows.Forms.Label()
        Me.fgOrder = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pag2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgType = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.fgOrderFile = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.fgTemp = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.fgProdRpt = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.fg0 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.chkPrintSelect = New System.Windows.Forms.CheckBox()
        Me.chkPrintSkip0 = New System.Windows.Forms.CheckBox()
        Me.chkTimeNoTotal = New System.Windows.Forms.CheckBox()
        Me.cmdPrintRptF = New System.Windows.Forms.Button()
        Me.txtQryDate = New System.Windows.Forms.TextBox()
        Me.lbl201 = New System.Windows.Forms.Label()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage.SuspendLayout()
        Me.pag1.SuspendLayout()
        CType(Me.fgOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag2.SuspendLayout()
        CType(Me.fgType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgOrderFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgTemp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgProdRpt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fg0, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.pnlBottom.Location = New System.Drawing.Point(0, 529)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(792, 41)
        Me.pnlBottom.TabIndex = 1
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(200, 3)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(400, 35)
        Me.lblMsg.TabIndex = 12
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblMode.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.Location = New System.Drawing.Point(9, 9)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(146, 26)
        Me.lblMode.TabIndex = 11
        Me.lblMode.Text = "lblMode"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(680, 1)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(108, 35)
        Me.cmdExit.TabIndex = 10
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
        Me.pnlTop.Size = New System.Drawing.Size(792, 40)
        Me.pnlTop.TabIndex = 2
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblDate.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(643, 6)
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
        Me.lblProgID.Location = New System.Drawing.Point(12, 9)
        Me.lblProgID.Name = "lblProgID"
        Me.lblProgID.Size = New System.Drawing.Size(110, 26)
        Me.lblProgID.TabIndex = 1
        Me.lblProgID.Text = "AP402"
        Me.lblProgID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(250, 2)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(300, 35)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "生產計劃-分店訂貨作業"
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
        Me.pnlMain.Size = New System.Drawing.Size(792, 530)
        Me.pnlMain.TabIndex = 3
        '
        'TabPage
        '
        Me.TabPage.Controls.Add(Me.pag1)
        Me.TabPage.Controls.Add(Me.pag2)
        Me.TabPage.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage.Location = New System.Drawing.Point(2, 2)
        Me.TabPage.Name = "TabPage"
        Me.TabPage.Size = New System.Drawing.Size(787, 502)
        Me.TabPage.TabIndex = 3
        Me.TabPage.TabsSpacing = 1
        Me.TabPage.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2003
        Me.TabPage.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Silver
        '
        'pag1
        '
        Me.pag1.CaptionText = "TabPage1"
        Me.pag1.Controls.Add(Me.chkNoKPTypeB)
        Me.pag1.Controls.Add(Me.cmdAutoOrder)
        Me.pag1.Controls.Add(Me.cmdShowOrder)
        Me.pag1.Controls.Add(Me.cmdClear)
        Me.pag1.Controls.Add(Me.chkNotPrintByZero)
        Me.pag1.Controls.Add(Me.cmdPrintTM)
        Me.pag1.Controls.Add(Me.cmdPrintA)
        Me.pag1.Controls.Add(Me.cmdGetData)
        Me.pag1.Controls.Add(Me.cmdSendBHQ)
        Me.pag1.Controls.Add(Me.cmdFTPLoadOrder)
        Me.pag1.Controls.Add(Me.cmdCopyOrder)
        Me.pag1.Controls.Add(Me.cmdSetTime)
        Me.pag1.Controls.Add(Me.cmdSaveOrder)
        Me.pag1.Controls.Add(Me.cmdPrint)
        Me.pag1.Controls.Add(Me.chkCollapsed)
        Me.pag1.Controls.Add(Me.txtBatchCount)
        Me.pag1.Controls.Add(Me.lbl102)
        Me.pag1.Controls.Add(Me.lblLastPOTime)
        Me.pag1.Controls.Add(Me.txtOrderDate)
        Me.pag1.Controls.Add(Me.lbl101)
        Me.pag1.Controls.Add(Me.fgOrder)
        Me.pag1.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.pag1.Location = New System.Drawing.Point(1, 35)
        Me.pag1.Name = "pag1"
        Me.pag1.Size = New System.Drawing.Size(785, 466)
        Me.pag1.TabIndex = 0
        Me.pag1.Text = "作業"
        '
        'chkNoKPTypeB
        '
        Me.chkNoKPTypeB.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoKPTypeB.Font = New System.Drawing.Font("Tahoma", 11.25!)
        Me.chkNoKPTypeB.Location = New System.Drawing.Point(529, 417)
        Me.chkNoKPTypeB.Name = "chkNoKPTypeB"
        Me.chkNoKPTypeB.Size = New System.Drawing.Size(134, 32)
        Me.chkNoKPTypeB.TabIndex = 46
        Me.chkNoKPTypeB.Text = "不處理B部門"
        Me.chkNoKPTypeB.UseVisualStyleBackColor = False
        '
        'cmdAutoOrder
        '
        Me.cmdAutoOrder.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdAutoOrder.Location = New System.Drawing.Point(371, 410)
        Me.cmdAutoOrder.Name = "cmdAutoOrder"
        Me.cmdAutoOrder.Size = New System.Drawing.Size(99, 39)
        Me.cmdAutoOrder.TabIndex = 45
        Me.cmdAutoOrder.Text = "自動補貨"
        Me.cmdAutoOrder.UseVisualStyleBackColor = True
        Me.cmdAutoOrder.Visible = False
        '
        'cmdShowOrder
        '
        Me.cmdShowOrder.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdShowOrder.Location = New System.Drawing.Point(224, 410)
        Me.cmdShowOrder.Name = "cmdShowOrder"
        Me.cmdShowOrder.Size = New System.Drawing.Size(143, 39)
        Me.cmdShowOrder.TabIndex = 44
        Me.cmdShowOrder.Text = "七日內訂貨記錄"
        Me.cmdShowOrder.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdClear.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdClear.Location = New System.Drawing.Point(121, 409)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(99, 39)
        Me.cmdClear.TabIndex = 43
        Me.cmdClear.Text = "清除畫面"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'chkNotPrintByZero
        '
        Me.chkNotPrintByZero.BackColor = System.Drawing.SystemColors.Control
        Me.chkNotPrintByZero.Font = New System.Drawing.Font("Tahoma", 11.25!)
        Me.chkNotPrintByZero.Location = New System.Drawing.Point(677, 411)
        Me.chkNotPrintByZero.Name = "chkNotPrintByZero"
        Me.chkNotPrintByZero.Size = New System.Drawing.Size(108, 45)
        Me.chkNotPrintByZero.TabIndex = 42
        Me.chkNotPrintByZero.Text = "不印訂貨量為0的品項"
        Me.chkNotPrintByZero.UseVisualStyleBackColor = False
        '
        'cmdPrintTM
        '
        Me.cmdPrintTM.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdPrintTM.Location = New System.Drawing.Point(672, 367)
        Me.cmdPrintTM.Name = "cmdPrintTM"
        Me.cmdPrintTM.Size = New System.Drawing.Size(112, 42)
        Me.cmdPrintTM.TabIndex = 41
        Me.cmdPrintTM.Text = "TM88列印"
        Me.cmdPrintTM.UseVisualStyleBackColor = True
        Me.cmdPrintTM.Visible = False
        '
        'cmdPrintA
        '
        Me.cmdPrintA.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdPrintA.Location = New System.Drawing.Point(672, 323)
        Me.cmdPrintA.Name = "cmdPrintA"
        Me.cmdPrintA.Size = New System.Drawing.Size(112, 42)
        Me.cmdPrintA.TabIndex = 40
        Me.cmdPrintA.Text = "列印訂單"
        Me.cmdPrintA.UseVisualStyleBackColor = True
        Me.cmdPrintA.Visible = False
        '
        'cmdGetData
        '
        Me.cmdGetData.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdGetData.Location = New System.Drawing.Point(672, 276)
        Me.cmdGetData.Name = "cmdGetData"
        Me.cmdGetData.Size = New System.Drawing.Size(112, 42)
        Me.cmdGetData.TabIndex = 39
        Me.cmdGetData.Text = "接收配送檔"
        Me.cmdGetData.UseVisualStyleBackColor = True
        Me.cmdGetData.Visible = False
        '
        'cmdSendBHQ
        '
        Me.cmdSendBHQ.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdSendBHQ.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdSendBHQ.Location = New System.Drawing.Point(671, 228)
        Me.cmdSendBHQ.Name = "cmdSendBHQ"
        Me.cmdSendBHQ.Size = New System.Drawing.Size(112, 46)
        Me.cmdSendBHQ.TabIndex = 38
        Me.cmdSendBHQ.Text = "FTP傳送總部   (工廠)"
        Me.cmdSendBHQ.UseVisualStyleBackColor = False
        Me.cmdSendBHQ.Visible = False
        '
        'cmdFTPLoadOrder
        '
        Me.cmdFTPLoadOrder.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdFTPLoadOrder.Location = New System.Drawing.Point(672, 185)
        Me.cmdFTPLoadOrder.Name = "cmdFTPLoadOrder"
        Me.cmdFTPLoadOrder.Size = New System.Drawing.Size(112, 43)
        Me.cmdFTPLoadOrder.TabIndex = 37
        Me.cmdFTPLoadOrder.Text = "FTP下載訂單"
        Me.cmdFTPLoadOrder.UseVisualStyleBackColor = True
        Me.cmdFTPLoadOrder.Visible = False
        '
        'cmdCopyOrder
        '
        Me.cmdCopyOrder.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdCopyOrder.Location = New System.Drawing.Point(672, 142)
        Me.cmdCopyOrder.Name = "cmdCopyOrder"
        Me.cmdCopyOrder.Size = New System.Drawing.Size(112, 42)
        Me.cmdCopyOrder.TabIndex = 36
        Me.cmdCopyOrder.Text = "複製訂單"
        Me.cmdCopyOrder.UseVisualStyleBackColor = True
        '
        'cmdSetTime
        '
        Me.cmdSetTime.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdSetTime.Location = New System.Drawing.Point(672, 99)
        Me.cmdSetTime.Name = "cmdSetTime"
        Me.cmdSetTime.Size = New System.Drawing.Size(112, 42)
        Me.cmdSetTime.TabIndex = 35
        Me.cmdSetTime.Text = "設定時段"
        Me.cmdSetTime.UseVisualStyleBackColor = True
        '
        'cmdSaveOrder
        '
        Me.cmdSaveOrder.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdSaveOrder.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdSaveOrder.Location = New System.Drawing.Point(671, 53)
        Me.cmdSaveOrder.Name = "cmdSaveOrder"
        Me.cmdSaveOrder.Size = New System.Drawing.Size(112, 42)
        Me.cmdSaveOrder.TabIndex = 34
        Me.cmdSaveOrder.Text = "確認寫入"
        Me.cmdSaveOrder.UseVisualStyleBackColor = False
        '
        'cmdPrint
        '
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdPrint.Location = New System.Drawing.Point(671, 12)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(112, 42)
        Me.cmdPrint.TabIndex = 33
        Me.cmdPrint.Text = "列印訂單"
        Me.cmdPrint.UseVisualStyleBackColor = True
        Me.cmdPrint.Visible = False
        '
        'chkCollapsed
        '
        Me.chkCollapsed.AutoSize = True
        Me.chkCollapsed.BackColor = System.Drawing.SystemColors.Control
        Me.chkCollapsed.Font = New System.Drawing.Font("Tahoma", 12.55!)
        Me.chkCollapsed.Location = New System.Drawing.Point(3, 421)
        Me.chkCollapsed.Name = "chkCollapsed"
        Me.chkCollapsed.Size = New System.Drawing.Size(97, 25)
        Me.chkCollapsed.TabIndex = 32
        Me.chkCollapsed.Text = "全部摺疊"
        Me.chkCollapsed.UseVisualStyleBackColor = False
        '
        'txtBatchCount
        '
        Me.txtBatchCount.BackColor = System.Drawing.Color.Cyan
        Me.txtBatchCount.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBatchCount.Location = New System.Drawing.Point(618, 15)
        Me.txtBatchCount.Name = "txtBatchCount"
        Me.txtBatchCount.Size = New System.Drawing.Size(43, 28)
        Me.txtBatchCount.TabIndex = 30
        '
        'lbl102
        '
        Me.lbl102.AutoSize = True
        Me.lbl102.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lbl102.ForeColor = System.Drawing.Color.Blue
        Me.lbl102.Location = New System.Drawing.Point(456, 20)
        Me.lbl102.Name = "lbl102"
        Me.lbl102.Size = New System.Drawing.Size(162, 18)
        Me.lbl102.TabIndex = 31
        Me.lbl102.Text = "每日訂貨/生產次數:"
        '
        'lblLastPOTime
        '
        Me.lblLastPOTime.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.lblLastPOTime.Location = New System.Drawing.Point(294, 15)
        Me.lblLastPOTime.Name = "lblLastPOTime"
        Me.lblLastPOTime.Size = New System.Drawing.Size(114, 28)
        Me.lblLastPOTime.TabIndex = 29
        Me.lblLastPOTime.Visible = False
        '
        'txtOrderDate
        '
        Me.txtOrderDate.BackColor = System.Drawing.Color.Cyan
        Me.txtOrderDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtOrderDate.Location = New System.Drawing.Point(142, 15)
        Me.txtOrderDate.Name = "txtOrderDate"
        Me.txtOrderDate.Size = New System.Drawing.Size(135, 28)
        Me.txtOrderDate.TabIndex = 27
        '
        'lbl101
        '
        Me.lbl101.AutoSize = True
        Me.lbl101.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lbl101.ForeColor = System.Drawing.Color.Blue
        Me.lbl101.Location = New System.Drawing.Point(75, 20)
        Me.lbl101.Name = "lbl101"
        Me.lbl101.Size = New System.Drawing.Size(62, 18)
        Me.lbl101.TabIndex = 28
        Me.lbl101.Text = "訂貨日"
        '
        'fgOrder
        '
        Me.fgOrder.ColumnInfo = "10,0,0,0,0,135,Columns:"
        Me.fgOrder.FixedCols = 0
        Me.fgOrder.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgOrder.Location = New System.Drawing.Point(3, 50)
        Me.fgOrder.Name = "fgOrder"
        Me.fgOrder.NodeClosedPicture = Nothing
        Me.fgOrder.NodeOpenPicture = Nothing
        Me.fgOrder.OutlineCol = -1
        Me.fgOrder.RowHeightMin = 30
        Me.fgOrder.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgOrder.Size = New System.Drawing.Size(660, 358)
        Me.fgOrder.StyleInfo = resources.GetString("fgOrder.StyleInfo")
        Me.fgOrder.TabIndex = 21
        Me.fgOrder.TreeColor = System.Drawing.Color.DarkGray
        Me.fgOrder.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'pag2
        '
        Me.pag2.Controls.Add(Me.fgType)
        Me.pag2.Controls.Add(Me.fgOrderFile)
        Me.pag2.Controls.Add(Me.fgTemp)
        Me.pag2.Controls.Add(Me.fgProdRpt)
        Me.pag2.Controls.Add(Me.fg0)
        Me.pag2.Controls.Add(Me.chkPrintSelect)
        Me.pag2.Controls.Add(Me.chkPrintSkip0)
        Me.pag2.Controls.Add(Me.chkTimeNoTotal)
        Me.pag2.Controls.Add(Me.cmdPrintRptF)
        Me.pag2.Controls.Add(Me.txtQryDate)
        Me.pag2.Controls.Add(Me.lbl201)
        Me.pag2.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.pag2.Location = New System.Drawing.Point(1, 35)
        Me.pag2.Name = "pag2"
        Me.pag2.Size = New System.Drawing.Size(785, 466)
        Me.pag2.TabIndex = 1
        Me.pag2.Text = "日產銷分析"
        '
        'fgType
        '
        Me.fgType.ColumnInfo = "10,0,0,0,0,140,Columns:"
        Me.fgType.ExtendLastCol = True
        Me.fgType.FixedCols = 0
        Me.fgType.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgType.Location = New System.Drawing.Point(597, 147)
        Me.fgType.Name = "fgType"
        Me.fgType.NodeClosedPicture = Nothing
        Me.fgType.NodeOpenPicture = Nothing
        Me.fgType.OutlineCol = -1
        Me.fgType.RowHeightMin = 30
        Me.fgType.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fgType.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgType.Size = New System.Drawing.Size(214, 292)
        Me.fgType.StyleInfo = resources.GetString("fgType.StyleInfo")
        Me.fgType.TabIndex = 42
        Me.fgType.TreeColor = System.Drawing.Color.DarkGray
        Me.fgType.Visible = False
        Me.fgType.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'fgOrderFile
        '
        Me.fgOrderFile.ColumnInfo = "10,0,0,0,0,140,Columns:"
        Me.fgOrderFile.ExtendLastCol = True
        Me.fgOrderFile.FixedCols = 0
        Me.fgOrderFile.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgOrderFile.Location = New System.Drawing.Point(449, 189)
        Me.fgOrderFile.Name = "fgOrderFile"
        Me.fgOrderFile.NodeClosedPicture = Nothing
        Me.fgOrderFile.NodeOpenPicture = Nothing
        Me.fgOrderFile.OutlineCol = -1
        Me.fgOrderFile.RowHeightMin = 30
        Me.fgOrderFile.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fgOrderFile.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgOrderFile.Size = New System.Drawing.Size(209, 250)
        Me.fgOrderFile.StyleInfo = resources.GetString("fgOrderFile.StyleInfo")
        Me.fgOrderFile.TabIndex = 41
        Me.fgOrderFile.TreeColor = System.Drawing.Color.DarkGray
        Me.fgOrderFile.Visible = False
        Me.fgOrderFile.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'fgTemp
        '
        Me.fgTemp.ColumnInfo = "10,0,0,0,0,140,Columns:"
        Me.fgTemp.ExtendLastCol = True
        Me.fgTemp.FixedCols = 0
        Me.fgTemp.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgTemp.Location = New System.Drawing.Point(280, 216)
        Me.fgTemp.Name = "fgTemp"
        Me.fgTemp.NodeClosedPicture = Nothing
        Me.fgTemp.NodeOpenPicture = Nothing
        Me.fgTemp.OutlineCol = -1
        Me.fgTemp.RowHeightMin = 30
        Me.fgTemp.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fgTemp.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgTemp.Size = New System.Drawing.Size(203, 222)
        Me.fgTemp.StyleInfo = resources.GetString("fgTemp.StyleInfo")
        Me.fgTemp.TabIndex = 40
        Me.fgTemp.TreeColor = System.Drawing.Color.DarkGray
        Me.fgTemp.Visible = False
        Me.fgTemp.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'fgProdRpt
        '
        Me.fgProdRpt.ColumnInfo = "10,0,0,0,0,140,Columns:"
        Me.fgProdRpt.ExtendLastCol = True
        Me.fgProdRpt.FixedCols = 0
        Me.fgProdRpt.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgProdRpt.Location = New System.Drawing.Point(10, 305)
        Me.fgProdRpt.Name = "fgProdRpt"
        Me.fgProdRpt.NodeClosedPicture = Nothing
        Me.fgProdRpt.NodeOpenPicture = Nothing
        Me.fgProdRpt.OutlineCol = -1
        Me.fgProdRpt.RowHeightMin = 30
        Me.fgProdRpt.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fgProdRpt.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgProdRpt.Size = New System.Drawing.Size(229, 126)
        Me.fgProdRpt.StyleInfo = resources.GetString("fgProdRpt.StyleInfo")
        Me.fgProdRpt.TabIndex = 39
        Me.fgProdRpt.TreeColor = System.Drawing.Color.DarkGray
        Me.fgProdRpt.Visible = False
        Me.fgProdRpt.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'fg0
        '
        Me.fg0.ColumnInfo = "10,0,0,0,0,140,Columns:"
        Me.fg0.ExtendLastCol = True
        Me.fg0.FixedCols = 0
        Me.fg0.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fg0.Location = New System.Drawing.Point(6, 5)
        Me.fg0.Name = "fg0"
        Me.fg0.NodeClosedPicture = Nothing
        Me.fg0.NodeOpenPicture = Nothing
        Me.fg0.OutlineCol = -1
        Me.fg0.RowHeightMin = 30
        Me.fg0.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fg0.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fg0.Size = New System.Drawing.Size(237, 267)
        Me.fg0.StyleInfo = resources.GetString("fg0.StyleInfo")
        Me.fg0.TabIndex = 38
        Me.fg0.TreeColor = System.Drawing.Color.DarkGray
        Me.fg0.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'chkPrintSelect
        '
        Me.chkPrintSelect.AutoSize = True
        Me.chkPrintSelect.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrintSelect.Font = New System.Drawing.Font("Tahoma", 12.55!)
        Me.chkPrintSelect.Location = New System.Drawing.Point(347, 158)
        Me.chkPrintSelect.Name = "chkPrintSelect"
        Me.chkPrintSelect.Size = New System.Drawing.Size(148, 25)
        Me.chkPrintSelect.TabIndex = 37
        Me.chkPrintSelect.Text = "只列印選擇類別"
        Me.chkPrintSelect.UseVisualStyleBackColor = False
        Me.chkPrintSelect.Visible = False
        '
        'chkPrintSkip0
        '
        Me.chkPrintSkip0.AutoSize = True
        Me.chkPrintSkip0.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrintSkip0.Font = New System.Drawing.Font("Tahoma", 12.55!)
        Me.chkPrintSkip0.Location = New System.Drawing.Point(347, 127)
        Me.chkPrintSkip0.Name = "chkPrintSkip0"
        Me.chkPrintSkip0.Size = New System.Drawing.Size(208, 25)
        Me.chkPrintSkip0.TabIndex = 36
        Me.chkPrintSkip0.Text = "不列印生產量為0的品項"
        Me.chkPrintSkip0.UseVisualStyleBackColor = False
        '
        'chkTimeNoTotal
        '
        Me.chkTimeNoTotal.AutoSize = True
        Me.chkTimeNoTotal.BackColor = System.Drawing.SystemColors.Control
        Me.chkTimeNoTotal.Font = New System.Drawing.Font("Tahoma", 12.55!)
        Me.chkTimeNoTotal.Location = New System.Drawing.Point(347, 96)
        Me.chkTimeNoTotal.Name = "chkTimeNoTotal"
        Me.chkTimeNoTotal.Size = New System.Drawing.Size(131, 25)
        Me.chkTimeNoTotal.TabIndex = 35
        Me.chkTimeNoTotal.Text = "各時段不累計"
        Me.chkTimeNoTotal.UseVisualStyleBackColor = False
        Me.chkTimeNoTotal.Visible = False
        '
        'cmdPrintRptF
        '
        Me.cmdPrintRptF.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdPrintRptF.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdPrintRptF.Location = New System.Drawing.Point(521, 11)
        Me.cmdPrintRptF.Name = "cmdPrintRptF"
        Me.cmdPrintRptF.Size = New System.Drawing.Size(127, 57)
        Me.cmdPrintRptF.TabIndex = 34
        Me.cmdPrintRptF.Text = "單品時段產銷分析表(F)"
        Me.cmdPrintRptF.UseVisualStyleBackColor = False
        '
        'txtQryDate
        '
        Me.txtQryDate.BackColor = System.Drawing.Color.Cyan
        Me.txtQryDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtQryDate.Location = New System.Drawing.Point(363, 26)
        Me.txtQryDate.Name = "txtQryDate"
        Me.txtQryDate.Size = New System.Drawing.Size(135, 28)
        Me.txtQryDate.TabIndex = 29
        '
        'lbl201
        '
        Me.lbl201.AutoSize = True
        Me.lbl201.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lbl201.ForeColor = System.Drawing.Color.Blue
        Me.lbl201.Location = New System.Drawing.Point(277, 31)
        Me.lbl201.Name = "lbl201"
        Me.lbl201.Size = New System.Drawing.Size(85, 18)
        Me.lbl201.TabIndex = 30
        Me.lbl201.Text = "查詢日期:"
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.Enabled = False
        Me.C1SizerLight1.ResizeFonts = False
        Me.C1SizerLight1.SetAutoResize(Me, False)
        '
        'fmAP402
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(792, 570)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.Name = "fmAP402"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fmMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage.ResumeLayout(False)
        Me.pag1.ResumeLayout(False)
        Me.pag1.PerformLayout()
        CType(Me.fgOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag2.ResumeLayout(False)
        Me.pag2.PerformLayout()
        CType(Me.fgType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgOrderFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgTemp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgProdRpt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fg0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
