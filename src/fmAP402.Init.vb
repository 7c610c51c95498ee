' Sets up an order-entry form: it builds the grid columns, restores option checkboxes from saved
' settings, loads time slots and menu types, then loads orders for the default order date.
' LoadItem fills fgOrder from a menu query staged in fgTemp, adding a cyan level-1 row each time
' the type name changes and level-2 item rows under it, which chkCollapsed folds or expands. The
' batch count read at startup fixes how many quantity columns follow FGORDER_Qty. Each routine
' reports errors through ErrorProc and then resumes at the next statement, so one failed step does
' not stop the rest.
Imports System.IO
Imports adodb
Imports System.Reflection
Imports C1.Win.C1FlexGrid.Classic

Partial Public Class fmAP402
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shown in lblMsg and written to the log when the form starts.
    ''' </summary>
    Private msVER_ID As String = "U.200322"
    ''' <summary>
    ''' Holds the "POHead" parameter, or an empty string when the parameter cannot be read.
    ''' </summary>
    Private mvPOHead As Object
    ''' <summary>
    ''' Column of the order quantity, the last of the eleven fixed headers (indices 0 to 10); batch
    ''' columns start right after it at 11.
    ''' </summary>
    Private Const FGORDER_Qty As Integer = 10

    Public Sub New()
        InitializeComponent()
        ' initForm must run after InitializeComponent, because it writes to controls that only
        ' exist once the designer code has built them.
        initForm()
    End Sub

    Private Sub initForm()
        On Error GoTo ErrorHandler

        '初始化畫面與變數---------------------------------
        C1SizerLight1.Enabled = False
        ' The sizer stays disabled and the wait cursor stays on while data loads; DoEvents lets
        ' the cursor change show first. Both are restored at the end of initForm.
        Me.Cursor = Cursors.WaitCursor : DoEvents()

        Dim tip As New ToolTip
        tip.SetToolTip(lblProgID, App.UpdateDate)

        Dim rs As FitsRS
        Dim vOption As Object
        Dim vDscp As Object
        Dim vLastPOTime As Object

        '初始化畫面與變數---------------------------------
        Me.Text = ""
        initCaption(Me, False)
        lblDate.Text = Format(Now, gCalendar)
        lblMode.Text = gUserID
        lblMsg.Text = msVER_ID
        WriteLog(lblProgID.Text & ": " & msVER_ID)

        Timer1.Interval = 1000 : Timer1.Enabled = False

        '訂購張數
        If Not goFC.GetParamValue("BatchCount", txtBatchCount.Text) Then
            ' When the "BatchCount" parameter cannot be read, two batches are used.
            txtBatchCount.Text = "2"
        End If

        ' Only the exact value "Y" checks the box; anything else, including a missing setting,
        ' leaves it unchecked.
        If GetSetting("AP7", "AP402", "chkNotPrintByZero") = "Y" Then
            chkNotPrintByZero.Checked = True
        Else
            chkNotPrintByZero.Checked = False
        End If
        If GetSetting("AP7", "AP402", "chkTimeNoTotal") = "Y" Then
            chkTimeNoTotal.Checked = True
        Else
            chkTimeNoTotal.Checked = False
        End If


        ' The order date defaults to tomorrow and the query date to today; lblDate is then
        ' switched from the clock time to the query date.
        txtOrderDate.Text = FormatFS(DateAdd("d", 1, Today), gCalendar)
        txtQryDate.Text = FormatFS(Today, gCalendar)

        lblDate.Text = txtQryDate.Text


        '欄位 -----------------------------------------------------
        With fgProdRpt
            ' Thirteen columns, one for each name in the header string.
            .Cols = 13
            FGSetHeader(fgProdRpt, _T("項目名稱|上期結餘|生產量|轉入量|轉出量|試吃量|下架量|贈送量|銷售量|庫存量|庫存金額|盤盈虧|備註說明", ""))
            .Rows = 1
        End With


        '載入項目----------------------------------------------
        vOption = UCase(GetSetting("AP7", "AP401", "chkNoKPTypeB", "N"))
        If vOption = "Y" Then
            chkNoKPTypeB.Checked = True
        Else
            chkNoKPTypeB.Checked = False
        End If


        Dim i As Integer
        With fgOrder
            '欄數
            .Cols = ValFS(txtBatchCount.Text) + 11
            Dim vST As String
            vST = _T("類別|類別編號|類別|產品編號|產品名稱|價別|單價|送廚別|菜式別|代碼|訂購量", "")
            For i = 1 To ValFS(txtBatchCount.Text)
                vST = vST & "|  " & i & "  "
            Next i
            FGSetHeader(fgOrder, vST)
            ' These columns carry keys and codes that LoadItem writes, but the user does not need
            ' to see them.
            .ColHidden(FGORDER_TypeNo) = True : .ColHidden(FGORDER_ItemNo) = True : .ColHidden(FGORDER_TypeName2) = True
            .ColHidden(FGORDER_KPType) = True : .ColHidden(FGORDER_Itemtype) = True : .ColHidden(FGORDER_Itemcode) = True
            .ColHidden(FGORDER_Price) = True
            .ColHidden(FGORDER_PriceCap) = True

            .ColWidth(FGORDER_TypeName) = 60

            .ColWidth(FGORDER_ItemName) = 450


            .ColWidth(FGORDER_Qty) = 60
            .SelectionMode = SelModeSettings.flexSelectionFree
            .OutlineBar = OutlineBarSettings.flexOutlineBarComplete
            .MergeCells = MergeSettings.flexMergeSpill

            .Rows = 1
            For i = 1 To ValFS(txtBatchCount.Text)
                ' Each batch column stores its batch number in ColData. Its header comes from the
                ' "ProdTime" code description, and falls back to the number itself when that
                ' description is empty.
                .ColWidth(FGORDER_Qty + i) = 60
                .ColData(FGORDER_Qty + i) = i
                vDscp = "" : GetCodeDscp("ProdTime", i, vDscp, "", Nothing)
                If vDscp = "" Then vDscp = i
                .Item(0, FGORDER_Qty + i) = vDscp
            Next i

            .Editable = EditableSettings.flexEDKbdMouse
        End With '.FGORDER


        '時間NAME--------------
        fg0.Rows = 1
        FGSetHeader(fg0, _T("時段名稱|開始時間|結束時間|備 註", ""))
        vSQL = "SELECT "
        vSQL = vSQL & " RptTimeName, TimeB, TimeE"
        vSQL = vSQL & " , Remark "
        vSQL = vSQL & " From RPTTIMESET"
        ' Time slots are listed in ListNo order.
        vSQL = vSQL & " ORDER BY ListNo"
        FGLoad(fg0, vSQL)
        fg0.AutoSize(0, fg0.Cols - 1)

        FGSetHeader(fgType, _T("序號|類別編號|類別|價格標示|價格2標示|價格3標示|備註說明", ""))
        fgType.Rows = 1

        With fgType
            .RowHeightMin = 400
            .SelectionMode = SelModeSettings.flexSelectionListBox
            ' Only the type number and name stay visible; the row number, price captions and
            ' remark stay loaded but hidden.
            .ColHidden(0) = True
            .ColHidden(3) = True
            .ColHidden(4) = True
            .ColHidden(5) = True
            .ColHidden(6) = True
            .ExtendLastCol = True
        End With

        vSQL = "SELECT RNo, TypeNo, TypeName, Price1Cap,"
        vSQL = vSQL & "  Price2Cap , Price3Cap, Remark"
        vSQL = vSQL & " From MENUTYPE"
        vSQL = vSQL & "   ORDER BY TypeNo"
        rs = goFC.Execute(vSQL, 0)
        FGLoad(fgType, rs)
        fgType.AutoSize(0, fgType.Cols - 1)




        '讀取訂單資料-----------------------------------------------
        LoadOrderFromDB(Trim(txtOrderDate.Text))

        ' The POHead value goes into mvPOHead; an empty string stands in when the parameter is
        ' absent.
        If Not GetParamValue("POHead", mvPOHead, Nothing) Then mvPOHead = ""
        ' A missing LastPOTime is created as empty and the label is cleared. Otherwise the label
        ' shows the caption plus the time, and Tag keeps the raw value.
        If Not goFC.GetParamValue("LastPOTime", vLastPOTime) Then
            goFC.SetParamValue("LastPOTime", "")
            vLastPOTime = ""
            lblLastPOTime.Text = ""
            lblLastPOTime.Tag = ""
        Else
            lblLastPOTime.Text = _T("最後訂購時間:", "") & vLastPOTime
            lblLastPOTime.Tag = vLastPOTime
        End If

        ' The second tab page stays hidden.
        TabPage.TabPages(1).TabVisible = False


        Me.Cursor = Cursors.Default : DoEvents()
        C1SizerLight1.Enabled = True
' The normal path falls through to this label and leaves the routine here.
ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("initForm")
        Resume Next
    End Sub

    Private Sub lblDate_DoubleClick( _
      ByVal sender As Object, _
      ByVal e As System.EventArgs) Handles lblDate.DoubleClick

        On Error GoTo ErrorHandler

        Dim vMSG As String
        vMSG = ""

        ' Double-clicking the date opens the log file, or shows its path in lblMsg when the file
        ' is missing.
        If FileExists(gLOGFile) Then
            OpenTxtFile(gLOGFile)
        Else
            vMSG = _T("沒找到檔案:", "") & gLOGFile
            DisplblMsg(lblMsg, vMSG, 0)
        End If

ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("lblDate_DoubleClick")
        Resume Next
    End Sub

    Private Sub lblMode_DoubleClick( _
      ByVal sender As Object, _
      ByVal e As System.EventArgs) Handles lblMode.DoubleClick
        On Error GoTo ErrorHandler

        Dim vMSG As String
        vMSG = ""

        ' Same behaviour as the date label, but for the error file.
        If FileExists(gERRFile) Then
            OpenTxtFile(gERRFile)
        Else
            vMSG = _T("沒找到檔案:", "") & gERRFile
            DisplblMsg(lblMsg, vMSG, 0)
        End If
ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("lblMode_DoubleClick")
        Resume Next
    End Sub


    Private Sub LoadItem()
        '載入項目----------------------------------------------
        On Error GoTo ErrorHandler
        ' Both grids are reset to their header row, so earlier items and entered quantities are
        ' discarded.
        fgTemp.Rows = 1
        fgOrder.Rows = 1

        vSQL = "Select t.TypeNo ,t.TypeName , m.ItemNo ,m.ItemName , "
        vSQL = vSQL & " t.Price1Cap , m.Price1 , "
        vSQL = vSQL & " m.KPType , m.ItemType , m.ItemCode , m.remark From MenuType t "
        vSQL = vSQL & " Left join MenuItem m on t.typeno = m.typeno "
        ' Only types and items numbered below 900 with a non-negative price and a kitchen type
        ' other than blank, NI or DO are kept. Names starting with K, R or C are dropped, and B as
        ' well when chkNoKPTypeB is checked.
        vSQL = vSQL & " Where t.TypeNo < 900 and m.ItemNo < 900 "
        vSQL = vSQL & "   and m.Price1 >= 0 "
        vSQL = vSQL & "   and m.KPtype <> '' "
        vSQL = vSQL & "   and m.KPtype <> 'NI' "
        vSQL = vSQL & "   and m.KPtype <> 'DO' "
        vSQL = vSQL & "   and Not ItemName like 'K%' "
        If chkNoKPTypeB.Checked Then
            vSQL = vSQL & "   and Not ItemName like 'B%' "
        End If
        vSQL = vSQL & "   and Not ItemName like 'R%' "
        vSQL = vSQL & "   and Not ItemName like 'C%' "
        ' Sorting by type keeps each type's items together, so each type gets one header row.
        vSQL = vSQL & " Order by t.TypeNo , m.ItemNo "

        Dim rs As FitsRS
        Dim vTypeNameOld As Object
        Dim vTypeName, vItemName, vKPType, vItemType, vRemark, vLine As String
        Dim vItemNo, vTypeNo, vPriceCap, vItemCode As Object
        Dim i, vPrice1 As Integer
        rs = goFC.Execute(vSQL, 0)

        FGLoad(fgTemp, rs)
        vTypeNameOld = ""
        ' Fields are read by position, so the SELECT list order must stay as written.
        For i = 1 To fgTemp.Rows - 1
            vTypeNo = fgTemp.Item(i, 0)
            vTypeName = fgTemp.Item(i, 1)
            vItemNo = fgTemp.Item(i, 2)
            vItemName = fgTemp.Item(i, 3)
            vPriceCap = fgTemp.Item(i, 4)
            vPrice1 = fgTemp.Item(i, 5)
            vKPType = fgTemp.Item(i, 6)
            vItemType = fgTemp.Item(i, 7)
            vItemCode = fgTemp.Item(i, 8)
            vRemark = fgTemp.Item(i, 9)

            ' The header row depends on the type name, not the number. For example, with items of
            ' type Soup, Soup, Rice, headers appear before the first Soup and before Rice only.
            If vTypeNameOld = "" Or vTypeNameOld <> vTypeName Then
                fgOrder.AddItem(vTypeName)
                fgOrder.IsSubtotal(fgOrder.Rows - 1) = True
                fgOrder.RowOutlineLevel(fgOrder.Rows - 1) = 1
                ' "T" in RowData marks a type header; item rows hold their remark in RowData
                ' instead.
                fgOrder.RowData(fgOrder.Rows - 1) = "T"
                fgOrder.Cell(CellPropertySettings.flexcpBackColor, _
                             fgOrder.Rows - 1, 0, _
                             fgOrder.Rows - 1, fgOrder.Cols - 1) = Color.Cyan
                vTypeNameOld = vTypeName

            End If

            ' The leading tab leaves column 0 empty. Type number through item code fill columns 1
            ' to 9, and the empty field after the code leaves column 10, the order quantity,
            ' blank.
            vLine = vbTab
            vLine = vLine & vTypeNo & vbTab
            vLine = vLine & vTypeName & vbTab
            vLine = vLine & vItemNo & vbTab
            vLine = vLine & vItemName & vbTab
            vLine = vLine & vPriceCap & vbTab
            vLine = vLine & vPrice1 & vbTab
            vLine = vLine & vKPType & vbTab
            vLine = vLine & vItemType & vbTab
            vLine = vLine & vItemCode & vbTab & "" & vbTab
            fgOrder.AddItem(vLine)
            fgOrder.RowData(fgOrder.Rows - 1) = vRemark
            ' Batch columns (11 onward) are painted cyan on item rows to mark them as entry cells.
            fgOrder.Cell(CellPropertySettings.flexcpBackColor, _
                         fgOrder.Rows - 1, 11, _
                         fgOrder.Rows - 1, fgOrder.Cols - 1) = Color.Cyan

            ' Level 2 places item rows under their type header for outlining.
            fgOrder.RowOutlineLevel(fgOrder.Rows - 1) = 2
        Next i


ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("fmBKPO_LoadItem")
        Resume Next
    End Sub


    Private Sub writeFG(ByVal psType As String, ByVal psMessage As String)
        'Message輸出到畫面與LOG

        On Error GoTo ErrorHandler

        Dim vST As String
        ' The pair "-","-" means clear fgOrder rather than add a message.
        If psType = "-" And psMessage = "-" Then
            fgOrder.Rows = 1
            Exit Sub
        End If
        ' Otherwise a row of timestamp, type and message is added to fgOrder, and the same text is
        ' logged.
        vST = Format(Now(), "yyyy-MM-dd HH:mm:ss") & vbTab &
        psType & vbTab & psMessage

        fgOrder.AddItem(vST)
        WriteLog(psType & ":" & psMessage)


ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("writeFG")
        Resume Next
    End Sub


    ''' <summary>
    ''' End stops the whole application at once, not just this form.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        End
    End Sub

    Private Sub fmAP402_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Shows a running clock in lblMode once Timer1 is enabled; initForm leaves it disabled.
        lblMode.Text = Format(Now(), "HH:mm:ss")
    End Sub

    Private Sub cmdViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo ErrorHandler
        Dim vST As String
        vST = System.Windows.Forms.Application.StartupPath()

ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("cmdViewLog_Click")
        Resume Next
    End Sub

    Private Sub lblProgID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblProgID.Click

        On Error GoTo ErrorHandler
        Dim fiTemp As FileInfo
        Dim vTime As Object
        Dim vST As String
        vST = System.Windows.Forms.Application.StartupPath()
        Dim vLocation = System.Reflection.Assembly.GetExecutingAssembly().Location
        Dim vEXEFILE = Path.GetFileName(vLocation)
        ' Looks up the running executable by joining the startup folder with the assembly's file
        ' name, then shows its creation time as the tooltip.
        fiTemp = My.Computer.FileSystem.GetFileInfo(vST & "\" & vEXEFILE)
        vTime = fiTemp.CreationTime
        ' One tip serves every click, so clicks do not pile up tips on the label.
        Static tip As New ToolTip
        tip.SetToolTip(lblProgID, vTime)

ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("lblProgID_Click")
        Resume Next
    End Sub

    Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub cmdViewLog_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub chkCollapsed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCollapsed.CheckedChanged
        ' Outline(1) shows only the type header rows; Outline(2) expands them to show item rows
        ' too.
        If chkCollapsed.Checked Then
            fgOrder.Outline(1)
        Else
            fgOrder.Outline(2)
        End If

        Exit Sub
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        ' Clearing reloads the item list, which discards all quantities entered in fgOrder.
        LoadItem()
    End Sub
End Class
