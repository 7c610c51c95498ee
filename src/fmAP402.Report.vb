' Prints a production-and-sales report for one query date, broken down by item and by time slot,
' and handles the form's date and batch-count input boxes. The print handler reads time slots from
' fg0 (label in column 0, start and end times in columns 1 and 2) and optional type selections
' from fgType. It builds matching column formats and two header rows, then reads MenuItem and, for
' each item, sums OrderI and ProdI quantities per slot. Every row goes both to the frmP.vsp
' document and to frmP through AddFGLine. The date boxes take their value from frmDate, and the
' batch-count box saves a parameter and then ends the program.
Partial Public Class fmAP402
    Inherits System.Windows.Forms.Form

    Private Sub cmdPrintRptF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintRptF.Click
        ' Any runtime error jumps to ErrHand, which logs through ErrorProc and resumes at
        ' ExitHand, so the form is re-enabled and the cursor restored even after a failure partway
        ' through printing.
        On Error GoTo ErrHand
        Dim sRtn As String = ""

        Dim sFG As Object
        Dim sFM As Object
        Dim sFT As Object

        Dim STitle As Object
        Dim STitle1 As Object
        Dim STitle2 As Object
        Dim STitleFG As Object

        Dim dQryDate As Object
        Dim dField As Object

        Dim FrItem As FitsRS
        Dim FrLookup As FitsRS
        Dim sTypeNo As Object
        Dim iRow As Object
        Dim iWidth As Object
        Dim frmP As frmPrint
        Dim dTotalAmt As Object
        Dim sTime1 As Object
        Dim sTime2 As Object
        Dim Amt As Object
        Dim sTypeNoSelect As Object
        Dim sItemName As Object
        Dim sItemCode As Object
        Dim dOrderQty As Object
        Dim dProdQty As Object
        Dim dProdTotal As Object
        Dim dRmdQty As Object
        Dim dSlotRmdQty As Object
        Dim dPrice1 As Object

        sTypeNoSelect = ""
        ' Row 0 of fgType is the header, so the loop starts at 1. Column 1 values of the selected
        ' rows are joined into an IN list, and Mid drops the leading comma: selecting 3 and 5
        ' gives ",3,5", then "3,5". If nothing is selected the list stays empty and every type is
        ' printed.
        If chkPrintSelect.Checked And fgType.Rows > 1 Then
            For iRow = 1 To fgType.Rows - 1
                If Not fgType.IsSelected(iRow) Then Continue For
                sTypeNo = fgType(iRow, 1)
                sTypeNoSelect = sTypeNoSelect & "," & sTypeNo
            Next
            If sTypeNoSelect <> "" Then
                sTypeNoSelect = Mid(sTypeNoSelect, 2)
            End If
        End If

        frmP = New frmPrint
        dQryDate = txtQryDate.Text

        If Not IsDate(dQryDate) Then
            sRtn = _T("日期格式不對")
            DisplblMsg(lblMsg, sRtn)
            Exit Sub
        End If
        ' fg0 keeps a header in row 0, so a count of 1 means no slots are defined.
        If fg0.Rows = 1 Then
            sRtn = _T("沒有設定時段")
            DisplblMsg(lblMsg, sRtn)
            Exit Sub
        End If

        ' Three parallel formats are kept in step: sFG for the top header row, sFM for the second
        ' header row, and sFT for data rows. Each slot adds one 1350-wide cell to sFG but three
        ' 450-wide cells to sFM and sFT, so the columns line up. The Code column in sFM and sFT is
        ' only 1 wide; that 1 is the + 1 in iWidth.
        sFG = "^2250"
        sFM = "^2250"
        sFT = "<2250"

        STitle1 = ""
        STitle2 = _T("單品")
        STitleFG = ""
        sFG = sFG & "|^500"
        sFM = sFM & "|1|^500"
        sFT = sFT & "|1|>500"
        STitle1 = STitle1 & "|" & ""
        ' STitleFG goes to frmP rather than to the table, and it carries an extra empty cell after
        ' each label.
        STitleFG = STitleFG & "|" & "" & "|"
        STitle2 = STitle2 & _T("|Code|單價")
        For iRow = 1 To fg0.Rows - 1
            dField = fg0(iRow, 0)

            sFG = sFG & "|^1350"
            sFM = sFM & "|^450|^450|^450"
            sFT = sFT & "|>450|>450|>450"

            STitle1 = STitle1 & "|" & dField
            STitleFG = STitleFG & "|" & dField & "|"
            STitle2 = STitle2 & _T("|生產|銷售|殘量")
        Next
        sFG = sFG & "|^1500"
        sFM = sFM & "|^450|^450|^600"
        sFT = sFT & "|>450|>450|>600"

        dField = _T("全日")
        STitle1 = STitle1 & "|" & dField
        STitleFG = STitleFG & "|" & dField & "|"
        STitle2 = STitle2 & _T("|殘量|產量|產值")

        ' Table width checked against the printable width. E.g. 4 slots give 2250 + 500 + 4*1350
        ' + 1500 + 1 = 9651.
        iWidth = 2250 + 500 + (fg0.Rows - 1) * 1350 + 1500 + 1

        ' Every row ends with ";" because TableSep, set below, uses "|" between cells and ";"
        ' between rows.
        sFG = sFG & ";"
        sFM = sFM & ";"
        sFT = sFT & ";"
        STitle1 = STitle1 & ";"
        STitle2 = STitle2 & ";"

        ' The argument equals the number of cells in a data row: item, code and price, three per
        ' slot, then three day totals. For example, 4 slots give 4*3+6 = 18.
        frmP.ResetPage((fg0.Rows - 1) * 3 + 5 + 1)
        With frmP.vsp

            .Orientation = VSPrinter8Lib.OrientationSettings.orPortrait

            .MarginLeft = 300
            .MarginRight = 300

            ' The width test runs before StartDoc so the orientation applies to the whole
            ' document.
            If iWidth > .PageWidth - .MarginLeft - .MarginRight Then
                .Orientation = VSPrinter8Lib.OrientationSettings.orLandscape
            End If
            .StartDoc()

            .TableSep = "|;"

            .TextAlign = CType(7, VSPrinter8Lib.TextAlignSettings)
            .FontSize = 14
            .FontBold = True
            STitle = _T("單品時段產銷分析表")
            frmP.AddFGLine(STitle)

            .Paragraph = STitle

            .CurrentY = .CurrentY + 200
            .TextAlign = CType(6, VSPrinter8Lib.TextAlignSettings)
            .FontSize = 12
            .FontBold = False
            STitle = _T("查詢日期:") & txtQryDate.Text
            .Paragraph = STitle
            frmP.AddFGLine(STitle)

            .CurrentY = .CurrentY + 200
            .TextAlign = CType(7, VSPrinter8Lib.TextAlignSettings)
            .FontSize = 9

            .AddTable(sFG, "", STitle1, "", Color.Yellow, True)
            frmP.AddFGLine(STitleFG)

            .AddTable(sFM, "", STitle2, "", Color.Yellow, True)
            frmP.AddFGLine(STitle2)

            ' Results are ordered by TypeNo, which lets the loop below print each type header only
            ' once, when the type changes.
            vSQL = "Select TypeNo , ItemName, Price1, ItemCode from MenuItem "
            vSQL = vSQL & " Where  Not ItemName like 'K%' "
            vSQL = vSQL & "   And  Not ItemName like 'R%' "
            vSQL = vSQL & "   And KPType <> 'NI' "
            vSQL = vSQL & "   And Price1 >= 0 "
            vSQL = vSQL & "   AND Not ItemName like " & QuotStr(_T("支出") & "%")
            If sTypeNoSelect <> "" Then
                vSQL = vSQL & " And TypeNo in (" & sTypeNoSelect & ")"
            End If
            vSQL = vSQL & " Order by TypeNo , ItemNo "
            Console.WriteLine(vSQL)
            FrItem = goFC.Execute(vSQL)
            If FrItem.EOF Then
                sRtn = _T("沒有可以統計的品項")
                DisplblMsg(lblMsg, sRtn)
                Exit Sub
            End If
            sRtn = _T("列印中,請稍待...")
            DisplblMsg(lblMsg, sRtn)
            ' The form stays disabled with a wait cursor for the long per-item loop. Earlier exits
            ' happen before this point, so they leave nothing disabled.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor


            Dim sTypeNoOld As Object

            sTypeNoOld = ""
            dTotalAmt = 0

            Do While Not FrItem.EOF
                sTypeNo = FrItem("TypeNo") & ""
                sItemName = FrItem("ItemName") & ""
                sItemCode = FrItem("ItemCode") & ""
                dPrice1 = FrItem("Price1") & ""

                dRmdQty = 0
                dProdQty = 0
                dProdTotal = 0
                Amt = 0

                ' With chkPrintSkip0, an item with no production for the whole day is skipped
                ' before any type header is written, so a type whose items all have zero
                ' production gets no header. dProdQty is overwritten later by the per-slot sums.
                If chkPrintSkip0.Checked Then
                    vSQL = "Select Sum(Qty) as SumQty From ProdI "
                    vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(dQryDate)
                    vSQL = vSQL & "   And ItemName = " & QuotStr(sItemName)
                    vSQL = vSQL & "   And TypeNo = " & sTypeNo
                    FrLookup = goFC.Execute(vSQL)
                    If Not FrLookup.EOF Then
                        dProdQty = ValFS(FrLookup("SumQty") & "")
                    End If
                    If dProdQty = 0 Then
                        FrItem.MoveNext()
                        Continue Do
                    End If
                End If

                ' A header row with the type name, or an empty cell if the type is not found in
                ' MenuType, is emitted whenever TypeNo differs from the previous item's.
                If sTypeNoOld = "" Or sTypeNoOld <> sTypeNo Then
                    vSQL = "Select TypeName From MenuType "
                    vSQL = vSQL & " Where TypeNo = " & sTypeNo
                    FrLookup = goFC.Execute(vSQL)
                    If FrLookup.EOF Then
                        STitle = ""
                    Else
                        STitle = FrLookup("TypeName") & ""
                    End If

                    STitle = STitle & ";"
                    .AddTable(sFT, "", STitle, "", "", True)
                    frmP.AddFGLine(STitle)
                    sTypeNoOld = sTypeNo
                End If
                ' The item name is indented two spaces so it sits visibly under its type header.
                STitle = Space(2) & sItemName
                STitle = STitle & "|" & sItemCode & "|" & dPrice1

                dSlotRmdQty = 0

                For iRow = 1 To fg0.Rows - 1
                    sTime1 = fg0(iRow, 1)
                    sTime2 = fg0(iRow, 2)
                    ' An empty end time makes the last slot run to 23:59.
                    If sTime2 = "" Then sTime2 = "23:59"

                    vSQL = "Select Sum(Qty) as SumQty From OrderI "
                    vSQL = vSQL & " Where OrderDate = " & goFC.QuotDate(dQryDate)
                    vSQL = vSQL & "   And ItemName = " & QuotStr(sItemName)
                    vSQL = vSQL & "   And TypeNo = " & sTypeNo
                    vSQL = vSQL & "   And OrderTime >= " & QuotStr(sTime1)
                    vSQL = vSQL & "   And OrderTime <= " & QuotStr(sTime2)
                    FrLookup = goFC.Execute(vSQL)
                    If FrLookup.EOF Then
                        dOrderQty = 0
                    Else
                        dOrderQty = ValFS(FrLookup("SumQty") & "")
                    End If

                    vSQL = "Select Sum(Qty) as SumQty From ProdI "
                    vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(dQryDate)
                    vSQL = vSQL & "   And ItemName = " & QuotStr(sItemName)
                    vSQL = vSQL & "   And TypeNo = " & sTypeNo
                    vSQL = vSQL & "   And ProdTime >= " & QuotStr(sTime1)
                    vSQL = vSQL & "   And ProdTime <= " & QuotStr(sTime2)
                    FrLookup = goFC.Execute(vSQL)
                    If FrLookup.EOF Then
                        dProdQty = 0
                    Else
                        dProdQty = ValFS(FrLookup("SumQty") & "")
                    End If
                    ' With chkTimeNoTotal, each slot's remainder stands alone; otherwise it
                    ' carries over from earlier slots. For example, produced 10 / sold 6, then
                    ' produced 5 / sold 7 gives 4 then -2 standalone, or 4 then 2 cumulative.
                    If chkTimeNoTotal.Checked Then
                        dSlotRmdQty = dProdQty - dOrderQty
                    Else
                        dSlotRmdQty = dSlotRmdQty + dProdQty - dOrderQty
                    End If

                    dProdTotal = dProdTotal + dProdQty
                    ' The day remainder ignores the checkbox and always accumulates, so it equals
                    ' the last cumulative slot value (2 in the example above).
                    dRmdQty = dRmdQty + dProdQty - dOrderQty
                    STitle = STitle & "|" & dProdQty & "|" & dOrderQty & "|" & dSlotRmdQty

                    ' DoEvents keeps the UI painting during the queries. Because the form is
                    ' disabled, clicks cannot start a second print.
                    DoEvents()
                Next

                ' dPrice1 holds text from the recordset, and multiplying the Object converts it to
                ' a number: 15 produced at a price of 30 gives 450, which is added to the day
                ' total.
                Amt = dProdTotal * dPrice1
                dTotalAmt = dTotalAmt + Amt
                STitle = STitle & "|" & dRmdQty & "|" & dProdTotal & "|" & Amt
                STitle = STitle & ";"
                sRtn = _T("查詢品項:") & sItemName
                lblMsg.Text = sRtn
                DoEvents()

                .AddTable(sFT, "", STitle, "", "", True)
                frmP.AddFGLine(STitle)

                FrItem.MoveNext()
            Loop

            .CurrentY = .CurrentY + 150
            .FontSize = 12
            .TextAlign = CType(7, VSPrinter8Lib.TextAlignSettings)
            ' The grand total is the sum of Amt over printed items only, so items skipped by
            ' chkPrintSkip0 add nothing.
            STitle = _T("[全日總產值]: ") & dTotalAmt
            .Paragraph = STitle
            frmP.AddFGLine(STitle)

            sRtn = _T("印表完成")
            DisplblMsg(lblMsg, sRtn)

            ' EndDoc must come before ShowDialog so the preview holds the finished document.
            .EndDoc()

        End With

        frmP.ShowDialog()
        Me.Cursor = Cursors.Default

ExitHand:
        On Error Resume Next
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub

ErrHand:
        ErrorProc("cmdPrintRptF_Click")
        Resume ExitHand
    End Sub
    Private Sub cmdPrintTM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintTM.Click
    End Sub
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
    End Sub

    ''' <summary>
    ''' The TextBox comes from sender. Its text is replaced only when PickDate returns True; a
    ''' cancelled pick leaves the old value.
    ''' </summary>
    Private Sub txtQryDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQryDate.DoubleClick
        On Error GoTo ErrHand
        Dim tb As TextBox
        tb = CType(sender, TextBox)
        If Not frmDate.PickDate() Then
            Exit Sub
        End If
        tb.Text = frmDate.DatePicked
        Exit Sub

ErrHand:
        ErrorProc("txtQryDate_DoubleClick")
        On Error Resume Next
    End Sub
    Private Sub txtQryDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQryDate.TextChanged
    End Sub

    ''' <summary>
    ''' Same picker flow as the query date, filling whichever box raised the event.
    ''' </summary>
    Private Sub txtOrderDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOrderDate.DoubleClick
        On Error GoTo ErrHand
        Dim tb As TextBox
        tb = CType(sender, TextBox)
        If Not frmDate.PickDate() Then
            Exit Sub
        End If
        tb.Text = frmDate.DatePicked
        Exit Sub
ErrHand:
        ErrorProc("txtOrderDate_DoubleClick")
        On Error Resume Next
    End Sub
    Private Sub txtOrderDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOrderDate.TextChanged

    End Sub

    ''' <summary>
    ''' The value is rejected when ValFS gives zero or less. An accepted value is written to the box
    ''' and stored as the BatchCount parameter. End then terminates the process right after the
    ''' message, so the new count only takes effect on the next start.
    ''' </summary>
    Private Sub txtBatchCount_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBatchCount.DoubleClick
        On Error GoTo ErrHand
        Dim S As String = ""
        Dim sInput As String = ""
        If Not frmNumKey.ShowInput(sInput) Then Exit Sub
        If ValFS(sInput) <= 0 Then
            S = _T("輸入錯誤")
            frmMsg.ShowMsg(S)
            Exit Sub
        End If
        txtBatchCount.Text = sInput
        goFC.SetParamValue("BatchCount", txtBatchCount.Text)
        S = _T("修改次數後,程式需重新啟動")
        frmMsg.ShowMsg(S)
        End
        Exit Sub
ErrHand:
        ErrorProc("txtBatchCount_DoubleClick")
        On Error Resume Next
    End Sub
    Private Sub txtBatchCount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBatchCount.TextChanged
    End Sub

End Class
