' Saves a grid of order quantities, one batch per column from index 11 on, either as order records
' in po_h/po_i or as production records in ProdH/ProdI. Both write functions walk the batch
' columns in the same way. For each column they total its quantities and delete any rows already
' stored under that batch's key. When the total is positive they insert one header and one item
' per counted row, taking type, code and price from MenuItem. The batch time they store is read
' from grid row 0, which the set-time handler fills in and also saves to xxCode. All of these
' routines share the form's fgOrder grid, the vSQL and vMsg buffers and the goFC connection.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command


Partial Public Class fmAP402
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only after every batch column is handled. A failed insert or a trapped error
    ''' ends it with False, and columns already handled keep what was written to the database.
    ''' </summary>
    Private Function WritePO(ByVal pvOrderDate As Object, _
                             ByVal pvStoreID As Object) As Boolean

        On Error GoTo ErrorHandler
        WritePO = False

        Dim oRS As FitsRS
        Dim o As PO_H
        Dim oi As PO_I
        Dim vService As Object
        Dim vOrder As Object
        Dim vi As Integer
        Dim vPriceCap As Object
        Dim vKPType As Object
        Dim vSubTotal As Object
        Dim vNum As Object, vPrice As Object
        Dim vItemCode As Object, vItemType As Object
        Dim vItemName As Object, vTypeNo As Object, vTypeName As Object
        Dim rowi As Object

        o = New PO_H
        oi = New PO_I

        For vi = 11 To fgOrder.Cols - 1

            ' The batch suffix is "-" followed by the column's offset from FGORDER_Qty. The same
            ' offset is used as the batch number in WriteProd and cmdSetTime.
            vService = "-" & CStr(vi - FGORDER_Qty)

            ' The order number is the order date as yyMMdd, then "S", then the suffix. A rerun for
            ' the same date and column targets the same number, which is why the old rows are
            ' deleted first.
            vOrder = bmBase.FormatFS(pvOrderDate, "yyMMdd") & "S" & vService


            ' This total counts every data row, including rows whose RowData is "T" that the item
            ' loop below skips.
            vSubTotal = 0
            For rowi = 1 To fgOrder.Rows - 1
                vNum = Val(fgOrder(rowi, vi))
                vSubTotal = vSubTotal + vNum
            Next rowi

            ' Header and items are deleted before the total is tested. A batch whose total is now
            ' zero is therefore left with no stored order rather than an old one.
            vSQL = "Delete from po_h "
            vSQL = vSQL & " Where OrderNo = " & QuotStr(vOrder, False)
            goFC.Execute(vSQL, 0)

            vSQL = "Delete from po_i "
            vSQL = vSQL & " Where OrderNo = " & QuotStr(vOrder, False)
            goFC.Execute(vSQL, 0)

            If vSubTotal <= 0 Then
                vMsg = _T("本批次未訂貨:", "") & vService
                frmMsg.ShowMsg(vMsg, "", False)
            Else
                o.OrderNo = vOrder
                o.StoreID = pvStoreID
                o.ShipDate = pvOrderDate
                ' OrderDate is the operating date in the configured calendar format. ShipDate is
                ' the date passed in.
                o.OrderDate = bmBase.FormatFS(bmBK3.gOPDate, bmBase.gCalendar)
                o.OrderType = "SO"
                o.SourceID = pvStoreID
                o.PayType = "SO"
                o.POSID = gPOSID
                ' ShipTime is the column's row-0 cell, the time cmdSetTime writes there.
                o.ShipTime = fgOrder(0, vi)

                If Not o.AddNew(goFC) Then

                    vMsg = _T("轉入訂單記錄失敗,訂單號:", "") & o.OrderNo
                    Call DisplblMsg(lblMsg, vMsg, 0)

                    Exit Function

                End If

                ' One PO_I object is reused for every row of every column. The header-derived
                ' fields are set once per column, and the per-row fields are overwritten on each
                ' pass.
                oi.ListNo = 0
                oi.Amt = 0
                oi.OrderDate = o.OrderDate
                oi.ShipDate = o.ShipDate
                oi.OrderNo = o.OrderNo
                oi.AreaCode = o.AreaCode
                oi.OrderType = o.OrderType
                oi.PayType = o.PayType
                oi.POSID = o.POSID
                oi.SourceID = o.SourceID
                oi.StoreID = o.StoreID
                oi.ShipTime = o.ShipTime
                oi.PriceCap = ""
                oi.Price = 0
                oi.KPType = ""
                oi.ItemType = ""
                oi.ItemCode = ""

                Dim vList As Object
                vList = 0
                For rowi = 1 To fgOrder.Rows - 1
                    ' Rows marked "T" in RowData and rows with zero quantity produce no item.
                    If fgOrder.RowData(rowi) = "T" Then
                        GoTo L01
                    End If

                    vNum = Val(fgOrder(rowi, vi))

                    If vNum = 0 Then
                        GoTo L01
                    End If

                    ' ListNo counts only the rows actually written, so items are numbered 1, 2, 3
                    ' with no gaps for skipped rows.
                    vList = vList + 1

                    vTypeNo = Trim(fgOrder(rowi, FGORDER_TypeNo))
                    vItemName = Trim(fgOrder(rowi, FGORDER_ItemName))
                    vTypeName = Trim(fgOrder(rowi, FGORDER_TypeName2))
                    vKPType = Trim(fgOrder(rowi, FGORDER_KPType))
                    vItemCode = Trim(fgOrder(rowi, FGORDER_Itemcode))
                    vPriceCap = Trim(fgOrder(rowi, FGORDER_PriceCap))
                    ' This grid price, like the grid item code, is replaced by the MenuItem lookup
                    ' on both branches below.
                    vPrice = Val(fgOrder(rowi, FGORDER_Price))

                    ' The item is matched by numeric TypeNo plus exact ItemName.
                    vSQL = "Select ItemType , ItemCode , Price1 from MenuItem "
                    vSQL = vSQL & " Where TypeNo = " & Val(vTypeNo)
                    vSQL = vSQL & " And ItemName = " & bmBase.QuotStr(vItemName, False)
                    oRS = goFC.Execute(vSQL, 0)
                    ' With no MenuItem match the item is still written, with price 0, blank type
                    ' and code, and so Amt 0.
                    If oRS.EOF Then
                        vPrice = 0
                        vItemType = ""
                        vItemCode = ""
                    Else
                        vPrice = Val(oRS("Price1") & "")
                        vItemType = oRS("ItemType") & ""
                        vItemCode = oRS("ItemCode") & ""
                    End If

                    oi.TypeNo = vTypeNo
                    oi.ItemName = vItemName
                    oi.TypeName = vTypeName

                    oi.ListNo = vList
                    oi.Qty = vNum
                    oi.PriceCap = vPriceCap
                    oi.Price = vPrice
                    oi.KPType = vKPType
                    oi.ItemType = vItemType
                    oi.ItemCode = vItemCode
                    ' For example, a quantity of 3 at a price of 25 gives an Amt of 75.
                    oi.Amt = vNum * vPrice

                    If Not oi.AddNew(goFC) Then
                        vMsg = _T("轉入生產記錄失敗...", "")
                        Call DisplblMsg(lblMsg, vMsg, 0)
                        Exit Function
                    End If
L01:
                Next rowi
            End If
        Next vi

        WritePO = True

' On a trapped error the handler logs under its fixed name and jumps here, so the function returns
' with its result still False.
ExitHere:
        On Error Resume Next
        Exit Function
ErrorHandler:
        ErrorProc("fmBKPO_WritePO")
        GoTo ExitHere
        Resume Next
    End Function

    ''' <summary>
    ''' Same column walk as WritePO, but it writes production batches to ProdH and ProdI. The
    ''' StoreID it stores comes from gStoreID.
    ''' </summary>
    Private Function WriteProd(ByVal pvOrderDate As Object, _
                               ByVal pvStoreID As Object) As Boolean

        WriteProd = False

        On Error GoTo ErrorHandler

        Dim oRS As FitsRS
        Dim oH As PRODH
        Dim oI As PRODI
        Dim vService As Object
        Dim vi As Object
        Dim vSubTotal As Object
        Dim vNum As Object, vList As Object
        Dim vPrice As Object
        Dim rowi As Object

        oH = New PRODH
        oI = New PRODI

        For vi = 11 To fgOrder.Cols - 1
            vService = "-" & CStr(vi - FGORDER_Qty)

            oH.OPDate = pvOrderDate
            oH.POSID = gPOSID
            ' ProdID is "P", then the date as yyMMdd, then "S", then the batch number padded to
            ' two digits. Batch 2 ends in "S02".
            oH.ProdID = "P" & bmBase.FormatFS(pvOrderDate, "yyMMdd") & "S" & Format(vi - FGORDER_Qty, "00")

            ' ProdTime is the column's row-0 time, the same value WritePO stores as ShipTime.
            oH.ProdTime = fgOrder.Item(0, vi)

            oH.Remark = ""
            oH.StoreID = gStoreID
            oH.UserID = gUserID

            vSubTotal = 0
            For rowi = 1 To fgOrder.Rows - 1
                vNum = Val(fgOrder.Item(rowi, vi))
                vSubTotal = vSubTotal + vNum
            Next rowi

            ' Old production rows are matched on both OPDate and ProdID. They are removed before
            ' the zero-total check, as in WritePO.
            vSQL = "Delete from ProdH "
            vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(oH.OPDate)
            vSQL = vSQL & "   And ProdID = " & QuotStr(oH.ProdID, False)
            goFC.Execute(vSQL, 0)

            vSQL = "Delete from ProdI "
            vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(oH.OPDate)
            vSQL = vSQL & "   And ProdID = " & QuotStr(oH.ProdID, False)
            goFC.Execute(vSQL, 0)

            If vSubTotal <= 0 Then
                vMsg = _T("本批次未訂貨:", "") & vService
                frmMsg.ShowMsg(vMsg, "", False)
            Else
                ' The header is inserted only for a positive total. A failed insert exits with
                ' False.
                If Not oH.AddNew(goFC) Then
                    vMsg = _T("轉入生產記錄失敗,批次號:", "") & oH.ProdID
                    Call DisplblMsg(lblMsg, vMsg, 0)
                    Exit Function
                End If

                vList = 0
                For rowi = 1 To fgOrder.Rows - 1
                    If fgOrder.RowData(rowi) = "T" Then
                        GoTo L01
                    End If
                    vNum = Val(fgOrder.Item(rowi, vi))
                    If vNum = 0 Then
                        GoTo L01
                    End If
                    vList = vList + 1

                    Dim vItemName As Object
                    Dim vTypeNo As Object
                    Dim vItemType As Object
                    Dim vItemCode As Object

                    vTypeNo = Trim(fgOrder.Item(rowi, FGORDER_TypeNo))

                    vItemName = Trim(fgOrder.Item(rowi, FGORDER_ItemName))

                    vItemCode = Trim(fgOrder.Item(rowi, FGORDER_Itemcode))
                    ' The grid price is overwritten by the MenuItem lookup below, as is the grid
                    ' item code.
                    vPrice = Val(fgOrder.Item(rowi, FGORDER_Price))

                    vSQL = "Select ItemType , ItemCode , Price1 from MenuItem "
                    vSQL = vSQL & " Where TypeNo = " & Val(vTypeNo)
                    vSQL = vSQL & " And ItemName = " & bmBase.QuotStr(vItemName, False)
                    oRS = goFC.Execute(vSQL, 0)
                    If oRS.EOF Then
                        vPrice = 0
                        vItemType = ""
                        vItemCode = ""
                    Else
                        vPrice = Val(oRS("Price1") & "")
                        vItemType = oRS("ItemType") & ""
                        vItemCode = oRS("ItemCode") & ""
                    End If

                    ' Amt uses the looked-up price, so an unmatched item gets an Amt of 0.
                    oI.Amt = vNum * vPrice
                    oI.ItemCode = vItemCode
                    oI.ItemName = vItemName
                    oI.ItemType = vItemType
                    oI.ListNo = vList
                    oI.OPDate = oH.OPDate
                    oI.POSID = gPOSID
                    oI.Price = vPrice
                    ' Production items carry a blank PriceCap and PriceType "1". Order items
                    ' instead take PriceCap from the grid.
                    oI.PriceCap = ""
                    oI.PriceType = "1"
                    oI.ProdTime = oH.ProdTime
                    oI.ProdID = oH.ProdID
                    oI.Qty = vNum
                    oI.Remark = ""
                    oI.StoreID = gStoreID
                    oI.TypeNo = vTypeNo

                    If Not oI.AddNew(goFC) Then
                        vMsg = _T("轉入生產記錄失敗...", "")
                        Call DisplblMsg(lblMsg, vMsg, 0)
                        Exit Function
                    End If
L01:
                Next rowi
            End If
        Next vi

        WriteProd = True

ExitHere:
        On Error Resume Next
        Exit Function
ErrorHandler:
        ErrorProc("fmBKPO_WriteProd")
        GoTo ExitHere
        Resume Next
    End Function

    ''' <summary>
    ''' Asks for a time for the selected batch column, shows it in the column header and saves it in
    ''' xxCode under CodeType 'ProdTime'.
    ''' </summary>
    Private Sub cmdSetTime_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles cmdSetTime.Click
        On Error GoTo ErrorHandler

        Dim oRS As FitsRS
        Dim vi As Integer
        Dim vServiceNo As Integer
        Dim vTimeNo As Object
        Dim vH As Object
        Dim vM As Object
        Dim vTime As String

        vi = fgOrder.Col

        ' Only columns to the right of FGORDER_Qty are batch columns. Any other selection does
        ' nothing.
        If vi > fgOrder.Cols - 1 Or _
            vi <= FGORDER_Qty Then
            Exit Sub
        End If

        vTime = ""

        ' Input must be four digits, HHMM. For example, "0730" becomes "07:30", while "2460" fails
        ' the minute check. Invalid or cancelled input exits without a message.
        If frmNumKey.ShowInput(vTime, _T("請輸入生產時間(四位數字)", ""), "") Then
            If Len(vTime) = 4 Then
                If Not IsNumeric(vTime) Then
                    Exit Sub
                End If
                vH = Mid(vTime, 1, 2)
                vM = Mid(vTime, 3, 2)

                If Val(vH) < 0 Or Val(vH) > 23 Then
                    Exit Sub
                End If
                If Val(vM) < 0 Or Val(vM) > 59 Then
                    Exit Sub
                End If

                vTime = vH & ":" & vM

                vServiceNo = vi - FGORDER_Qty
                If vServiceNo < 1 Then
                    Exit Sub
                Else
                    vTimeNo = CStr(vServiceNo)
                    ' Row 0 is updated before the database write, so the next WritePO or WriteProd
                    ' reads the new time.
                    fgOrder.Item(0, vi) = vTime

                    ' The xxCode Code is the batch number as text, the same offset that WriteProd
                    ' pads into ProdID.
                    vSQL = "Select * from xxCode "
                    vSQL = vSQL & " Where CodeType = 'ProdTime'"
                    vSQL = vSQL & "   And Code = " & QuotStr(vTimeNo, False)
                    oRS = goFC.Execute(vSQL, 0)

                    ' This is an upsert. A new row also stores FileDate from gGetDate, while an
                    ' existing row has only its Dscp replaced.
                    If oRS.EOF Then
                        vSQL = "INSERT INTO xxCode ( "
                        vSQL = vSQL & " CodeType, "
                        vSQL = vSQL & " Code, "
                        vSQL = vSQL & " Dscp, "
                        vSQL = vSQL & " FileDate "
                        vSQL = vSQL & " ) VALUES ( "

                        vSQL = vSQL & " 'ProdTime' , "
                        vSQL = vSQL & QuotStr(vTimeNo, False) & ", "
                        vSQL = vSQL & QuotStr(vTime, False) & ", "
                        vSQL = vSQL & gGetDate & ") "
                    Else
                        vSQL = "Update xxCode Set Dscp = " & QuotStr(vTime, False)
                        vSQL = vSQL & " Where CodeType = 'ProdTime'"
                        vSQL = vSQL & "   And Code = " & QuotStr(vTimeNo, False)
                    End If
                    goFC.Execute(vSQL, 0)
                End If
            End If
        End If

ExitHere:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("cmdSetTime_Click")
        GoTo ExitHere
        Resume Next
    End Sub

    ''' <summary>
    ''' Reloads the grid from the orders stored for a date the user picks. Cancelling the picker
    ''' leaves the grid as it is.
    ''' </summary>
    Private Sub cmdCopyOrder_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles cmdCopyOrder.Click
        On Error GoTo ErrorHandler


        If frmDate.PickDate("", "") Then
            LoadOrderFromDB(frmDate.DatePicked)
        End If
ExitHere:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("fmBKPO_cmdCopyOrder_Click")
        GoTo ExitHere
        Resume Next
    End Sub

End Class
