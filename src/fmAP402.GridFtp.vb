' Maintains the fgOrder order grid of fmAP402. The grid has one row per item and one column per
' batch after FGORDER_Qty, with the FGORDER_Qty column holding each row's batch total. Rows whose
' RowData is "T" act as headings: they cannot be edited, are left out of totals and collapse or
' expand on double-click. LoadOrderFromDB and cmdFTPLoadOrder_Click first call LoadItem to build
' the rows, then match quantities to rows by item name and fill the batch columns. The edit and
' click handlers recompute the total after each change. cmdSendBHQ_Click writes one PO file per
' order of the date and uploads them by FTP, using the same registry settings that
' cmdFTPLoadOrder_Click reads.
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Public Class fmAP402
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the batch columns from the SO orders whose ship date is pvDate and whose PayType is
    ''' 'SO', then recomputes row totals. It returns True only when the whole load finishes; a grid
    ''' with just the header row, a date with no orders, or an error returns False.
    ''' </summary>
    Private Function LoadOrderFromDB(ByVal pvDate) As Boolean
        Dim vOrderNo, vPos, vItemName
        Dim vQty As Decimal
        Dim tmpRS, tmpRS2 As FitsRS
        Dim i As Integer
        Dim J As Integer
        Dim vMsg As String
        Dim K

        On Error GoTo L1
        LoadOrderFromDB = False

        LoadItem()
        ' Only the header row means LoadItem produced no items, so there is nothing to match
        ' quantities against.
        If fgOrder.Rows = 1 Then GoTo L0

        vSQL = "Select orderno , shiptime from po_h "
        vSQL = vSQL & " where shipdate = " & goFC.QuotDate(pvDate)
        vSQL = vSQL & "   And OrderType = 'SO' "
        vSQL = vSQL & "   And PayType = 'SO' "
        tmpRS = goFC.Execute(vSQL, 0)
        If tmpRS.EOF Then GoTo L0

        Do While Not tmpRS.EOF
            vOrderNo = tmpRS("OrderNo") & ""
            ' The batch number is the text after the dash in the order number.
            vPos = InStr(1, vOrderNo, "-")
            i = ValFS(Mid(vOrderNo, vPos + 1))
            ' For example, order "…-3" gives 3, so its quantities go to column FGORDER_Qty + 3.
            i = FGORDER_Qty + i
            ' An order whose batch number points past the last column is reported and skipped, and
            ' the loop moves on to the next order.
            If i >= fgOrder.Cols Then
                vMsg = _T("批次訂單無法載入:", "") & vOrderNo
                frmMsg.ShowMsg(vMsg, "", False)
                GoTo L9
            End If

            vSQL = "Select itemName , Qty from PO_I "
            vSQL = vSQL & " where orderno = " & QuotStr(vOrderNo, False)
            tmpRS2 = goFC.Execute(vSQL, 0)
            ' An order with no item lines is skipped without a message.
            If tmpRS2.EOF Then GoTo L9

            Do While Not tmpRS2.EOF
                vItemName = tmpRS2("ItemName") & ""
                vQty = ValFS(tmpRS2("Qty") & "")
                ' Item names not found in the grid are ignored, so their quantities are dropped.
                J = fgOrder.FindRow(vItemName, 1, FGORDER_ItemName)
                If J > 0 Then
                    fgOrder(J, i) = vQty
                End If

                tmpRS2.MoveNext()
            Loop
L9:
            tmpRS.MoveNext()
        Loop

        ' Heading rows are skipped. A row whose batches sum to zero keeps whatever value its total
        ' column already had.
        For J = 1 To fgOrder.Rows - 1
            If fgOrder.RowData(J) = "T" Then
            Else
                K = 0
                For i = FGORDER_Qty + 1 To fgOrder.Cols - 1
                    K = K + Val(fgOrder.Item(J, i))
                Next
                If K <> 0 Then
                    fgOrder.Item(J, FGORDER_Qty) = K
                End If
            End If
        Next

        LoadOrderFromDB = True
L0:
        On Error Resume Next
        Exit Function
L1:
        ' The error is logged and the function returns False, because the assignment of True above
        ' was not reached.
        ErrorProc("fmBKPO_LoadOrderFromDB")
        GoTo L0
        Resume Next

    End Function

    Private Sub fgOrder_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgOrder.AfterEdit
        Dim I
        Dim K

        On Error GoTo L1

        K = 0
        ' The total is recomputed only when the edited column is 11 or later; hidden columns are
        ' left out of the sum.
        Select Case fgOrder.Col
            Case 11 To fgOrder.Cols - 1
                For I = 11 To fgOrder.Cols - 1
                    If fgOrder.ColHidden(I) Then Continue For
                    K = K + Val(fgOrder.Item(fgOrder.Row, I))
                Next
                fgOrder.Item(fgOrder.Row, FGORDER_Qty) = K
        End Select
L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("fgOrder_AfterEdit")
        GoTo L0

        Resume Next
    End Sub


    Private Sub fgOrder_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles fgOrder.AfterRowColChange
        Dim vTypeNo As String
        Dim vItemName As String
        Dim tmpRS As FitsRS

        ' Any failure in highlighting or in the remark lookup is ignored silently.
        On Error Resume Next

        lblMsg.Text = ""
        DoEvents()

        ' Moving within the same row keeps the current highlight and message.
        If e.NewRange.r1 = e.OldRange.r1 Then Exit Sub
        ' The new row's cells from item name to total get a highlight back colour and a bold item
        ' name; the old row is restored below.
        If fgOrder.RowData(e.NewRange.r1) <> "T" Then
            fgOrder.Cell(CellPropertySettings.flexcpBackColor, _
                         e.NewRange.r1, FGORDER_ItemName, e.NewRange.r1, FGORDER_Qty) = &HFFFF80
            fgOrder.Cell(CellPropertySettings.flexcpFontBold, _
                         e.NewRange.r1, FGORDER_ItemName, e.NewRange.r1, FGORDER_ItemName) = True
        End If
        If fgOrder.RowData(e.OldRange.r1) <> "T" Then
            fgOrder.Cell(CellPropertySettings.flexcpBackColor, _
                         e.OldRange.r1, FGORDER_ItemName, e.OldRange.r1, FGORDER_Qty) = -2147483643
            fgOrder.Cell(CellPropertySettings.flexcpFontBold, _
                         e.OldRange.r1, FGORDER_ItemName, e.OldRange.r1, FGORDER_ItemName) = False
        End If

        ' Heading rows have no menu item, so no remark is looked up for them.
        If fgOrder.RowData(e.NewRange.r1) = "T" Then Exit Sub

        vTypeNo = fgOrder.Item(e.NewRange.r1, FGORDER_TypeNo)
        vItemName = fgOrder.Item(e.NewRange.r1, FGORDER_ItemName)

        ' The MenuItem Remark of the selected item, if it has one, is shown in lblMsg.
        If vTypeNo & "" <> "" And vItemName & "" <> "" Then
            vSQL = "Select * from MenuItem "
            vSQL = vSQL & " Where TypeNo = " & Val(vTypeNo)
            vSQL = vSQL & " And ItemName = " & QuotStr(vItemName, False)
            tmpRS = goFC.Execute(vSQL, 0)
            If Not tmpRS.EOF Then
                vMsg = tmpRS("Remark") & ""
                If vMsg <> "" Then
                    DisplblMsg(lblMsg, vMsg, 0)
                End If
            End If
        End If
    End Sub

    Private Sub fgOrder_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgOrder.BeforeEdit
        On Error GoTo L1

        ' Heading rows and every column up to and including the total are read-only, so only the
        ' batch columns can be typed into.
        If fgOrder.RowData(e.Row) = "T" Then
            e.Cancel = True
        Else
            If e.Col <= FGORDER_Qty Then
                e.Cancel = True
            End If
        End If

L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("fgOrder_BeforeEdit")
        GoTo L0

        Resume Next
    End Sub

    Private Sub fgOrder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgOrder.Click
        Dim vCol
        Dim vRow
        Dim vQty
        Dim K

        On Error GoTo L1

        vCol = fgOrder.Col
        Select Case vCol
            ' Clicking one of batch columns 11–15 opens the numeric keypad instead of inline
            ' editing. Cancelling the keypad leaves the cell unchanged.
            Case 13, 11, 12, 14, 15
                vRow = fgOrder.Row
                If vRow < 1 Or vRow > fgOrder.Rows - 1 Then GoTo L0
                If fgOrder.RowData(vRow) = "T" Then GoTo L0
                If fgOrder.Editable Then
                    If frmNumKey.ShowInput(vQty, _T("輸入訂貨數量", ""), "") = False Then GoTo L0

                    fgOrder.Item(vRow, vCol) = Val(vQty)
                    vQty = 0
                    ' The total is recomputed the same way as in fgOrder_AfterEdit, over the
                    ' visible columns from 11 on.
                    For K = 11 To fgOrder.Cols - 1
                        If fgOrder.ColHidden(K) Then Continue For
                        vQty = vQty + Val(fgOrder.Item(fgOrder.Row, K))
                    Next
                    fgOrder.Item(fgOrder.Row, FGORDER_Qty) = vQty
                End If
        End Select
L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("fmBKPO_fgOrder_Click")
        GoTo L0

        Resume Next
    End Sub

    Private Sub fgOrder_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgOrder.DoubleClick
        Dim vRow

        On Error GoTo L1

        lblMsg.Text = ""

        If fgOrder.Rows = 1 Then GoTo L0

        vRow = fgOrder.Row
        If vRow < 1 Or vRow >= fgOrder.Rows Then GoTo L0

        ' Double-clicking a heading row toggles its collapsed state; double-clicking an item row
        ' does nothing.
        If fgOrder.RowData(vRow) = "T" Then
            If fgOrder.IsCollapsed(vRow) Then
                fgOrder.IsCollapsed(vRow) = False
            Else
                fgOrder.IsCollapsed(vRow) = True
            End If
        End If
L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("fmBKPO_fgOrder_DblClick")
        GoTo L0

        Resume Next
    End Sub

    Private Sub fgOrder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgOrder.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                ' F1 sends Alt+Down to the grid.
                SendKeys.Send("%{DOWN}")
            Case Keys.Enter
                ' Enter moves down one row, skipping a single heading row. When the row passes 10,
                ' the view scrolls so that 10 rows stay above it.
                If fgOrder.Row < fgOrder.Rows - 1 Then
                    fgOrder.Row = fgOrder.Row + 1
                    If fgOrder.RowData(fgOrder.Row) = "T" Then
                        If fgOrder.Row + 1 <= fgOrder.Rows - 1 Then
                            fgOrder.Row = fgOrder.Row + 1
                        End If
                    End If
                    If fgOrder.Row > 10 Then
                        fgOrder.TopRow = fgOrder.Row - 10
                    End If
                ElseIf fgOrder.Col < fgOrder.Cols - 1 Then
                    fgOrder.Row = 2
                    fgOrder.Col = fgOrder.Col + 1
                    fgOrder.TopRow = 1
                End If
        End Select
    End Sub

    Private Sub fgOrder_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles fgOrder.KeyPress
        ' The Enter character is replaced with a null, so the keypress causes no action beyond the
        ' move done in fgOrder_KeyDown.
        If e.KeyChar = Chr(13) Then
            e.KeyChar = Chr(0)
        End If
    End Sub

    Private Sub fgOrder_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgOrder.ValidateEdit
        Dim vNew

        On Error GoTo L1

        lblMsg.Text = ""

        vNew = UCase(Trim(fgOrder.EditText))

        Select Case e.Col
            ' Any non-numeric entry in the total or batch columns is refused with a message, and
            ' the edit is cancelled.
            Case FGORDER_Qty To fgOrder.Cols - 1
                If fgOrder.RowData(e.Row) = "T" Then GoTo L0
                If Not IsNumeric(vNew) Then
                    vMsg = _T("必需為數字", "")
                    DisplblMsg(lblMsg, vMsg, 0)
                    e.Cancel = True
                End If
        End Select
L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("fmBKPO_fgOrder_ValidateEdit")
        GoTo L0

        Resume Next
    End Sub

    Private Sub cmdSendBHQ_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSendBHQ.Click
        Dim tmpFTP As FitsFTP
        Dim tmpRS As FitsRS
        Dim vStr As String = ""
        Dim vOrderNo As String, T As String
        Dim vArr
        Dim vFolder As String
        Dim vFtpHost As String
        Dim vFtpUser As String
        Dim vFtpPass As String = ""
        Dim vFtpDir As String = ""
        Dim vSec As String
        Dim vFullFile, vFile As String
        Dim vOrderDate
        Dim vFail As String = ""

        On Error GoTo L1

        ' The form is disabled and the button hidden until L0 restores them, so a second upload
        ' cannot start while one is running.
        Me.Enabled = False
        cmdSendBHQ.Visible = False
        DoEvents()

        vOrderDate = Trim(txtOrderDate.Text)
        ' Unlike LoadOrderFromDB, this query does not filter on PayType, so every SO order of the
        ' date gets a file.
        vSQL = "Select orderno from po_h "
        vSQL = vSQL & " where shipdate = " & goFC.QuotDate(vOrderDate)
        vSQL = vSQL & "   And OrderType = 'SO' "
        tmpRS = goFC.Execute(vSQL, 0)
        If tmpRS.EOF Then GoTo L0

        vFolder = App.Path & "\..\DAT"
        If Not DirExists(vFolder) Then
            vStr = _T("檔案轉出目錄不存在:", "") & vFolder
            frmMsg.ShowMsg(vStr, "", False)
            WriteLog(vStr)
            GoTo L0
        End If

        ' From here on, errors no longer jump to L1. A failing file step carries on with the next
        ' statement; a failed FTP login ends the upload, and a file not sent is named at the end.
        On Error Resume Next

        vArr = ""

        Do While Not tmpRS.EOF
            vOrderNo = tmpRS("OrderNo") & ""
            ' The file name is "PO" + order number + "_" + store ID + ".txt".
            ' cmdFTPLoadOrder_Click expects the same pattern.
            vFile = "PO" & vOrderNo & "_" & gStoreID & ".txt"
            vArr = vArr & "," & vFile
            vFullFile = AddBackslash(vFolder, "\") & vFile
            ' Any old copy is deleted first so that GenPOFile writes a fresh file.
            If FileExists(vFullFile) Then Kill(vFullFile)

            GenPOFile(vFolder, vOrderNo)

            tmpRS.MoveNext()
        Loop

        If vArr = "" Then GoTo L0

        ' Each name was added with a leading comma, so the first character is dropped before
        ' splitting. For example, ",PO1.txt,PO2.txt" becomes two names.
        vArr = Mid(vArr, 2)
        vArr = Split(vArr, ",")

        ' Open FTP
        vSec = "BKSENDBHQ"
        ' The host, user, password and remote folder are read from the BKSENDBHQ section of the
        ' application's registry settings.
        vFtpHost = GetSetting(vSec, "FTP", "FtpHostIP")
        vFtpUser = GetSetting(vSec, "FTP", "FtpUserName")
        vFtpPass = GetSetting(vSec, "FTP", "FtpPassword")
        vFtpDir = GetSetting(vSec, "FTP", "SendDir")

        If vFtpHost = "" Then
            vStr = _T("沒有設定訂單上傳主機", "")
            frmMsg.ShowMsg(vStr, "", False)
            GoTo L0
        End If

        If vFtpUser = "" Then
            vStr = _T("沒有設定訂單上傳帳號", "")
            frmMsg.ShowMsg(vStr, "", False)
            GoTo L0
        End If

        tmpFTP = New FitsFTP(vFtpHost, vFtpUser, vFtpPass, "", "")
        Call tmpFTP.Open()
        If Err.Number <> 0 Then
            vStr = _T("FTP連線失敗:", "") & Err.Description
            frmMsg.ShowMsg(vStr, "", False)
            WriteLog(vStr)
            GoTo L0
        End If

        vStr = _T("FTP連線OK", "")
        DisplblMsg(lblMsg, vStr, 0)

        ' Chg Dir
        If vFtpDir <> "" Then tmpFTP.ChDir(vFtpDir)

        ' Put File
        For Each T In vArr
            ' PutFile returns its error text in vStr. Each failure is added to vFail on a new
            ' line, and the loop goes on to the next file.
            If tmpFTP.PutFile(vFolder & "\" & T, T, vStr) = False Then
                vFail = vFail & vbCrLf & T & ":" & vStr
            Else
                vStr = _T("上傳OK", "")
            End If
            vStr = T & ":" & vStr
            DisplblMsg(lblMsg, vStr, 0)
        Next

        tmpFTP.Close()

        vStr = _T("PO檔傳送完成", "")
        ' vFail starts with a line break, and Mid(vFail, 3) removes those two characters before
        ' the failures are listed.
        If vFail <> "" Then vStr = _T("PO檔傳送失敗:", "") & Mid(vFail, 3)
        frmMsg.ShowMsg(vStr, "", False)
L0:
        On Error Resume Next
        Me.Enabled = True
        cmdSendBHQ.Visible = True

        Exit Sub
L1:
        ' Errors reach this handler only before the On Error Resume Next switch above.
        ErrorProc("cmdSendBHQ_Click")
        GoTo L0

        Resume Next
    End Sub

    ''' <summary>
    ''' Downloads from HQ's FTP server the PO file of each batch order of the order date, as
    ''' cmdSendBHQ names them, and puts their quantities into the batch columns with the row
    ''' totals; 確認寫入 then saves them.
    ''' </summary>
    Private Sub cmdFTPLoadOrder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFTPLoadOrder.Click
        Dim tmpFTP As FitsFTP
        Dim vStr As String = ""
        Dim vFolder, vFile As String
        Dim vFtpHost, vFtpUser, vFtpDir As String
        Dim vSec As String
        Dim vField
        Dim i, J, K

        On Error GoTo L1

        vSec = "BKSENDBHQ"
        vFtpHost = GetSetting(vSec, "FTP", "FtpHostIP")
        vFtpUser = GetSetting(vSec, "FTP", "FtpUserName")
        vFtpDir = GetSetting(vSec, "FTP", "SendDir")
        If vFtpHost = "" Then
            vStr = _T("沒有設定訂單上傳主機", "")
            frmMsg.ShowMsg(vStr, "", False)
            GoTo L0
        End If
        If vFtpUser = "" Then
            vStr = _T("沒有設定訂單上傳帳號", "")
            frmMsg.ShowMsg(vStr, "", False)
            GoTo L0
        End If

        Me.Enabled = False
        DoEvents()

        LoadItem()
        ' The trailing backslash lets the local path be built as vFolder & vFile.
        vFolder = AddBackslash(App.Path & "\..\DAT", "\")
        ' Unlike the host and user, the password is not checked; an empty value is passed to
        ' FitsFTP as is.
        tmpFTP = New FitsFTP(vFtpHost, vFtpUser, GetSetting(vSec, "FTP", "FtpPassword"), "", "")
        Call tmpFTP.Open()
        If vFtpDir <> "" Then tmpFTP.ChDir(vFtpDir)

        ' Batch i's order is yyMMddS-i; a file not on the server is named and skipped.
        For i = FGORDER_Qty + 1 To fgOrder.Cols - 1
            ' The batch number in the name is the column offset from FGORDER_Qty. For example,
            ' column FGORDER_Qty + 2 looks for a file whose suffix is "S-2" plus the store ID.
            vFile = "PO" & FormatFS(Trim(txtOrderDate.Text), "yyMMdd") & "S-" & (i - FGORDER_Qty) & "_" & gStoreID & ".txt"
            If Not tmpFTP.GetFile(vFile, vFolder & vFile, vStr) Then
                DisplblMsg(lblMsg, vFile & ":" & vStr, 0)
                Continue For
            End If
            ' Each line is OrderNo, ListNo, TypeNo, ItemName, Qty, Price, Amt (GenPOFile).
            For Each vLine In IO.File.ReadAllLines(vFolder & vFile)
                vField = Split(vLine, ",")
                J = fgOrder.FindRow(vField(3), 1, FGORDER_ItemName)
                ' Only rows whose item name is found get a quantity; lines for other items are
                ' ignored.
                If J > 0 Then fgOrder(J, i) = ValFS(vField(4))
            Next
        Next
        tmpFTP.Close()

        ' The totals are rebuilt with the same rule as in LoadOrderFromDB, leaving out heading
        ' rows and zero sums.
        For J = 1 To fgOrder.Rows - 1
            If fgOrder.RowData(J) <> "T" Then
                K = 0
                For i = FGORDER_Qty + 1 To fgOrder.Cols - 1
                    K = K + Val(fgOrder.Item(J, i))
                Next
                If K <> 0 Then fgOrder.Item(J, FGORDER_Qty) = K
            End If
        Next
L0:
        On Error Resume Next
        Me.Enabled = True
        Exit Sub
L1:
        ErrorProc("cmdFTPLoadOrder_Click")
        GoTo L0

        Resume Next
    End Sub

    Private Sub cmdPrintA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintA.Click

    End Sub
End Class
