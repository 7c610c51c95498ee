' Handles three order buttons on the fmAP402 form, all driven by the fgOrder grid, whose rows hold
' items and whose columns from index 11 onward are treated as order batches. Show Order lists the
' selected item's purchase lines for seven days from the order date in a frmSelect dialog, with
' one row per day and one column per batch. Auto Order writes into column 11 of each row marked
' NAS the gap between that row's order total and a stock estimate built from three tables. Save
' Order checks the date and cutoff, saves the grid to a comma text file, then calls WritePO and,
' if the user confirms, WriteProd. The shared fields vSQL and vMsg are rebuilt by each handler
' before use.
Imports VB = Microsoft.VisualBasic
Imports bmBase


Partial Public Class fmAP402
    Inherits System.Windows.Forms.Form

    Private Sub cmdShowOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdShowOrder.Click
        On Error GoTo ErrorHandler
        ' Val gives 0 for empty or non-numeric text, so a missing batch count makes the button do
        ' nothing and shows no message.
        Dim vBatchCount As Object = Val(txtBatchCount.Text)
        If vBatchCount = 0 Then Exit Sub
        If Trim(txtOrderDate.Text) = "" Then
            vMsg = _T("請輸入訂貨日期", "")
            DisplblMsg(lblMsg, vMsg, 0)
            Exit Sub
        End If

        Dim mRs As FitsRS
        Dim vShipDate As Date = CVDate(txtOrderDate.Text)                   '--訂貨日期 開始查
        ' The search window is the order date plus the next six days, because the end date is
        ' excluded by the < comparison below.
        Dim vEndDate As Date = DateAdd(DateInterval.Day, 7, vShipDate)      ' + 7 結束查

        Dim i As Object
        Dim vOrderNo As Object
        Dim vOrderRow As Object = fgOrder.Row
        If vOrderRow < 1 Then
            vMsg = _T("請選擇要查詢的品項", "")
            DisplblMsg(lblMsg, vMsg, 0)
            Exit Sub
        End If
        ' Rows whose RowData is "T" cannot be queried, so the user is told to pick an item row
        ' instead.
        If fgOrder.RowData(vOrderRow) = "T" Then
            vMsg = _T("請選擇品項", "")
            DisplblMsg(lblMsg, vMsg, 0)
            Exit Sub
        End If

        Dim vItemName As Object = fgOrder.Item(vOrderRow, FGORDER_ItemName)

        ' This distinct query only checks whether the window has any rows, so the dialog is not
        ' opened empty. The per-day data is read again in the loop below.
        vSQL = "Select distinct ShipDate from po_I"         '查到訂貨量
        vSQL = vSQL & " Where ShipDate >= " & goFC.QuotDate(vShipDate)
        vSQL = vSQL & "   and ShipDate < " & goFC.QuotDate(vEndDate)
        vSQL = vSQL & "   and itemname = " & QuotStr(vItemName, False)
        vSQL = vSQL & " order by ShipDate "
        mRs = goFC.Execute(vSQL, 0)
        If mRs.EOF Then
            vMsg = _T("七日內無訂貨記錄", "")
            DisplblMsg(lblMsg, vMsg, 0)
            Exit Sub
        End If

        Dim dlg As New frmSelect
        ' The array has one slot per batch, indexed from 0. A batch count of 3, for example, gives
        ' PO(0) to PO(2).
        Dim PO As Object = New Object(vBatchCount - 1) {}
        Dim vShipDate1 As Date = vShipDate
        Dim vLine As Object
        Dim vPOQty As Object

        Dim vSumQty As Object
        ' The loop walks one calendar day at a time. Each day is queried on its own, so days with
        ' no records add no line to the list.
        While vShipDate1 < vEndDate
            For i = 0 To vBatchCount - 1
                ' The slots are cleared for each day, so quantities from the previous day do not
                ' carry over into a day that lacks that slot.
                PO(i) = 0
            Next

            vSumQty = 0
            vSQL = "Select * from po_I"
            vSQL = vSQL & " Where ShipDate = " & QuotDate(vShipDate1, "")
            vSQL = vSQL & "   and itemname = " & QuotStr(vItemName, False)
            vSQL = vSQL & " order by orderno "
            mRs = goFC.Execute(vSQL, 0)
            If mRs.EOF Then
            Else
                While mRs.EOF = False
                    vPOQty = Val(mRs("Qty") & "")
                    vOrderNo = mRs("OrderNo") & ""          '到貨批次訂單
                    '-- 當天送貨次數  7點 9點 11點 ....       0       1       2       3    ....
                    i = ValFS(RightFS(vOrderNo, 1)) - 1       '訂單號最後一碼即為第?次到貨, - 1 為第 i 陣列
                    ' The last digit of the order number gives the delivery slot. Slots outside the
                    ' batch count, as from an order number ending in 0 or in no digit, are dropped
                    ' from both the row and the day total.
                    If i >= 0 And i <= UBound(PO, 1) Then
                        PO(i) = vPOQty
                        vSumQty = vSumQty + vPOQty
                    End If
                    mRs.MoveNext()
                End While

                ' Each list line is the date, then the slot quantities, then the day total, all
                ' separated by tabs. With three batches holding 5, 0 and 2, the line ends in 5, 0,
                ' 2 and 7.
                vLine = vShipDate1
                For i = 0 To UBound(PO, 1)
                    vLine = vLine & vbTab & PO(i)
                Next
                vLine = vLine & vbTab & vSumQty
                dlg.fgList.AddItem(vLine)
            End If
            vShipDate1 = DateAdd("d", 1, vShipDate1)
        End While

        Dim vHead As Object = _T("訂貨日期", "")
        ' The batch headers are taken from row 0 of fgOrder, from column 11 to the last column,
        ' followed by a day-total column.
        For i = 11 To fgOrder.Cols - 1
            vHead = vHead & "|" & fgOrder.Item(0, i)
        Next
        vHead = vHead & _T("|日合計", "")

        Call FGSetHeader(dlg.fgList, vHead)
        dlg.cmdOK.Visible = False
        ' The OK button is hidden before PickList is called. vSQL at this point holds the last
        ' per-day query.
        dlg.PickList(vSQL, "", "", False)

ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("cmdShowOrder_Click")
        ' Resume Next continues with the statement after the one that failed, so one error does
        ' not stop the rest of the listing.
        Resume Next
    End Sub

    Private Sub cmdAutoOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdAutoOrder.Click
        On Error GoTo ErrorHandler
        ' The first batch column is index 11. With no column past that, there is nowhere to write
        ' a suggested quantity.
        If fgOrder.Cols <= 11 Then
            vMsg = _T("未設定訂貨批次", "")
            DisplblMsg(lblMsg, vMsg, 0)
            Exit Sub
        End If

        Dim mRs As FitsRS
        Dim POQtyGreenLow, POQtyGreenLow2, POQtyBlue, POQtyGreenLow3, POQtyGreen, POQtyOrig, _
            POQtyOrder, POQtyWaste As Object
        Dim vPOQty As Object                                                '訂貨總量
        Dim vProdQty As Object                                              '預估數量
        Dim vDelMark As Object
        Dim vPriceType As Object
        Dim vRemark As Object
        Dim vQty As Object

        ' This is one calendar day before gOPDate. It selects which PRODRPT row supplies the
        ' starting quantity.
        Dim vOPDate As Object = DateAdd("d", -1, CVDate(gOPDate))  '--上個營業日
        Dim vTypeNo As Object
        Dim vItemName As Object
        Dim i As Object
        ' Row 0 is the header row, so the scan starts at row 1.
        For i = 1 To fgOrder.Rows - 1
            vRemark = fgOrder.RowData(i)
            If LeftFS(vRemark, 3) = "NAS" Then
                ' The text after the three-letter NAS prefix is read as the order total, so
                ' "NAS120" gives 120. A non-numeric rest gives 0, and the row is then skipped by
                ' the check below.
                vPOQty = Val(Mid(vRemark, 4))            '-- NAS 後為訂貨總量
                If vPOQty >= 1 Then
                    POQtyOrder = 0
                    POQtyBlue = 0
                    POQtyGreenLow3 = 0
                    POQtyGreen = 0
                    POQtyGreenLow = 0
                    POQtyWaste = 0
                    POQtyGreenLow2 = 0
                    vTypeNo = Val(fgOrder.Item(i, FGORDER_TypeNo))
                    vItemName = fgOrder.Item(i, FGORDER_ItemName)

                    '--將調貨/叫貨於今日內到貨者計入
                    vSQL = "Select DelMark, sum(qty) as SumQty " & " from orderi "
                    vSQL = vSQL & " where  (  opdate = " & goFC.QuotDate(gOPDate)
                    vSQL = vSQL & "    or opdate is null ) "
                    vSQL = vSQL & "   and typeno = " & vTypeNo
                    vSQL = vSQL & "   and itemname = " & QuotStr(vItemName, False)
                    vSQL = vSQL & " GROUP By DelMark"
                    mRs = goFC.Execute(vSQL, 0)
                    While mRs.EOF = False
                        vQty = Val(mRs("SumQty") & "")
                        vDelMark = mRs("DelMark") & ""
                        Select Case vDelMark
                            Case "f", "F"
                                POQtyWaste = POQtyWaste + vQty       '刪除
                            Case "t", "T"
                                POQtyBlue = POQtyBlue + vQty         '送出但未驗收
                            Case "s", "S"
                                POQtyGreen = POQtyGreen + vQty
                            Case Else
                                POQtyGreenLow = POQtyGreenLow + vQty
                        End Select
                        mRs.MoveNext()
                    End While

                    '--====================================================================================================
                    vSQL = "SELECT * " : vSQL = vSQL & " FROM PRODRPT "
                    vSQL = vSQL & " WHERE ItemName = " & QuotStr(vItemName, False)
                    vSQL = vSQL & "  AND PRODDate = " & QuotDate(vOPDate)
                    mRs = gCnt.Execute(vSQL)
                    If mRs.EOF Then
                        POQtyOrig = 0
                    Else
                        ' Only the first matching PRODRPT row is read. With no row, the estimate
                        ' starts from 0.
                        POQtyOrig = Val(mRs("PCQty") & "")
                    End If

                    vSQL = "SELECT PriceType, Remark , Sum(Qty) as SumQty "
                    vSQL = vSQL & " From PRODI"
                    vSQL = vSQL & " WHERE OPDate = " & QuotDate(gOPDate, "")
                    vSQL = vSQL & "   AND ItemName = " & QuotStr(vItemName, False)
                    vSQL = vSQL & " GROUP BY PriceType ,Remark "
                    mRs = gCnt.Execute(vSQL)
                    While mRs.EOF = False
                        vPriceType = mRs("PriceType") & ""
                        vRemark = mRs("Remark") & ""
                        vQty = Val(mRs("SumQty") & "")
                        ' PriceType values other than 1 to 5 are ignored. Type 3 is split further
                        ' by its Remark, matched in upper or lower case.
                        Select Case vPriceType
                            Case "1"                            '出貨
                                POQtyOrder = POQtyOrder + vQty
                            Case "2"                            '接收
                                POQtyGreenLow2 = POQtyGreenLow2 + vQty
                            Case "3"                            '盤點
                                Select Case vRemark
                                    Case "t", "T"
                                        POQtyBlue = POQtyBlue + vQty
                                    Case "s", "S"
                                        POQtyGreen = POQtyGreen + vQty
                                    Case Else
                                        POQtyGreenLow3 = POQtyGreenLow3 + vQty
                                End Select

                            Case "4"
                                POQtyGreen = POQtyGreen + vQty
                            Case "5"
                                POQtyGreen = POQtyGreen + vQty
                        End Select
                        mRs.MoveNext()
                    End While

                    ' With 50 starting, 30 of type 1, 10 of type 2, 5 of type 3 other, 20 green, 5
                    ' waste and 10 in the else bucket, the estimate is 50. An order total of 120
                    ' then writes 70 into column 11.
                    vProdQty = POQtyOrig + POQtyOrder + POQtyGreenLow2 - POQtyGreenLow3 - POQtyBlue - POQtyGreen - POQtyWaste - POQtyGreenLow
                    ' A negative estimate counts as zero, so the whole order total becomes the
                    ' suggestion.
                    If vProdQty < 0 Then vProdQty = 0

                    vQty = 0
                    If vPOQty > vProdQty Then vQty = vPOQty - vProdQty
                    ' When the estimate already covers the order total, column 11 is left as it
                    ' was and is not cleared.
                    If fgOrder.Cols > 11 And vQty > 0 Then
                        fgOrder.Item(i, 11) = vQty
                    End If
                End If
            End If
        Next

ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("cmdAutoOrder_Click")
        Resume Next
    End Sub


    '-- 存檔
    Private Sub cmdSaveOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdSaveOrder.Click
        On Error GoTo ErrorHandler
        lblMsg.Text = ""
        Dim vOrderDate As Object = Trim(txtOrderDate.Text)
        If Not IsDate(vOrderDate) Then
            vMsg = _T("日期格式錯誤", "")
            DisplblMsg(lblMsg, vMsg, 0)
            Exit Sub
        End If
        '-- 先檢查是否已超過訂貨最後時限
        If lblLastPOTime.Tag <> "" Then
            If CVDate(vOrderDate) <= CVDate(gOPDate) Then
                vMsg = _T("訂貨日期要大於營業日", "")
                frmMsg.ShowMsg(vMsg, "", False)
                Exit Sub
            End If

            ' The times are compared as text, so the Tag must use the same zero-padded HH:mm
            ' layout.
            If Format(Now, "HH:mm") > lblLastPOTime.Tag Then
                vMsg = _T("訂貨時間不能超過:", "") & lblLastPOTime.Text
                frmMsg.ShowMsg(vMsg, "", False)
                Exit Sub
            End If
        End If


        ' The button is disabled for the rest of the save, and DoEvents lets the form repaint
        ' before the file work starts.
        cmdSaveOrder.Enabled = False
        DoEvents()

        Dim vFile As Object = App.Path & "\..\DAT"
        vFile = AddBackslash(vFile, "\")
        ' The file name is the order date as yyMMdd, then "S", the store ID and ".txt", inside a
        ' DAT folder beside the application folder.
        vFile = vFile & FormatFS(vOrderDate, "yyMMdd") & "S" & gStoreID & ".txt"
        If FileExists(vFile) Then
            ' Any existing file for that date and store is deleted before the grid is written
            ' again.
            Kill(vFile)
        End If

        Call fgOrder.SaveGrid(vFile, C1.Win.C1FlexGrid.FileFormatEnum.TextComma)
        ' Purchase records are written only after the grid file has been saved. A failed write
        ' ends the save here, with its own message, and the save is not reported.
        If Not WritePO(vOrderDate, gStoreID) Then GoTo ExitHandler


        vMsg = _T("是否要自動將生產計劃/訂貨量寫入", "") & txtOrderDate.Text & _T("的生產資料內", "")
        ' WriteProd runs only when the user confirms. Declining still reports the order as saved.
        If frmSure.ShowMsg(vMsg, "", True) Then
            If Not WriteProd(vOrderDate, gStoreID) Then GoTo ExitHandler
        End If

        vMsg = _T("已存檔", "")
        DisplblMsg(lblMsg, vMsg, 0)
        cmdSaveOrder.Enabled = True

' Every path after the button was disabled ends here, so the button is always enabled again.
ExitHandler:
        On Error Resume Next
        cmdSaveOrder.Enabled = True
        Exit Sub
ErrorHandler:
        ' A failing step, such as the grid file, ends the save: nothing after it is written.
        ErrorProc("cmdSaveOrder_Click")
        Resume ExitHandler
    End Sub



End Class
