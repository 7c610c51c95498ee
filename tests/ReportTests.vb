''' <summary>單品時段產銷分析表: the time-slot production and sales report and its preview.</summary>
Public Class ReportTests
    Inherits FormTest

    Private Function Print(ByVal ParamArray answers() As Action(Of Form)) As List(Of String)
        Return WithDialogs(Sub() Raise(Form.cmdPrintRptF, "OnClick"), answers)
    End Function

    ''' <summary>The preview's line that starts with pvStart, or Nothing.</summary>
    Private Shared Function LineOf(ByVal pvPreview As String, ByVal pvStart As String) As String
        Return Split(pvPreview, vbCrLf).FirstOrDefault(Function(l) l.StartsWith(pvStart))
    End Function

    <Fact>
    Public Sub Report_ShowsEachSlotsProductionSalesAndLeftover_TheDayAndItsValue()
        Open()
        ' With no answers the preview is cancelled, but its text is still captured.
        Dim seen = Print()
        Assert.Single(seen)
        Dim doc = seen(0)
        Assert.Equal({"單品時段產銷分析表", "查詢日期:" & TodayText, vbTab & vbTab & "早上" & vbTab & "中午" & vbTab & "晚上" & vbTab & "全日",
                      "單品,Code,單價,生產,銷售,殘量,生產,銷售,殘量,生產,銷售,殘量,殘量,產量,產值".Replace(",", vbTab), "麵包"},
                     Split(doc, vbCrLf).Take(5).ToArray())
        ' Morning has 20 produced, 6 sold and 14 left. The leftover carries through midday and
        ' evening. Value is 20 × 25 = 500.
        Assert.Equal("  紅豆麵包|B001|25|20|6|14|0|0|14|0|0|14|14|20|500".Replace("|", vbTab), LineOf(doc, "  紅豆"))
        ' 菠蘿麵包 sells 4 at midday, leaving 12 − 4 = 8. Value is 12 × 30 = 360.
        Assert.Equal("  菠蘿麵包|B002|30|12|0|12|0|4|8|0|0|8|8|12|360".Replace("|", vbTab), LineOf(doc, "  菠蘿"))
        Assert.NotNull(LineOf(doc, "  起司蛋糕"))
        Assert.Null(LineOf(doc, "  K廚房用料"))
        ' 860 is 500 + 360.
        Assert.Equal("[全日總產值]: 860", Split(doc, vbCrLf).Last())
        NoErrorLogged()
    End Sub

    <Fact>
    Public Sub Report_SlotsNotCarriedOver_SkipsNoProduction_OnlySelectedTypes_LandscapeWhenWide()
        ' The setting is saved before Open so the form reads it when it loads.
        Setting("AP7", "AP402", "chkTimeNoTotal", "Y")
        ' Three more slots make the table wide enough for landscape.
        Open("INSERT INTO RPTTIMESET VALUES (4, '宵夜1', '23:00', '23:10', ''), (5, '宵夜2', '23:20', '23:30', ''), (6, '宵夜3', '23:40', '23:50', '');")
        Form.chkPrintSelect.Checked = True
        Form.fgType.IsSelected(1) = True
        Form.fgType.IsSelected(3) = True
        Dim landscape As Boolean
        ' The answer reads the preview's orientation before cancelling it.
        Dim doc = Print(Sub(f)
                            landscape = CType(f, frmPrint).vsp.Orientation = VSPrinter8Lib.OrientationSettings.orLandscape
                            f.DialogResult = DialogResult.Cancel
                        End Sub)(0)
        Assert.True(landscape)
        ' Without carry-over, midday's leftover is 0 − 4 = −4, where the first test had 8.
        Assert.Equal("12|0|12|0|4|-4".Replace("|", vbTab), String.Join(vbTab, Split(LineOf(doc, "  菠蘿"), vbTab).Skip(3).Take(6)))
        ' 起司蛋糕's type is not selected, so its line is absent.
        Assert.Equal({False, True}, {LineOf(doc, "  起司蛋糕") IsNot Nothing, LineOf(doc, "  奶茶") IsNot Nothing})
        Form.chkPrintSkip0.Checked = True
        doc = Print()(0)
        ' Skipping zero production drops 奶茶 and also its empty 飲料 header.
        Assert.Equal({True, False, False}, {LineOf(doc, "  紅豆麵包") IsNot Nothing, LineOf(doc, "  奶茶") IsNot Nothing, LineOf(doc, "飲料") IsNot Nothing})
        NoErrorLogged()
    End Sub

    <Fact>
    Public Sub Report_RefusesABadDate_NoSlots_AndNoItems()
        Open("DELETE FROM MenuItem;")
        ' February 30 does not exist, so the date is refused.
        Form.txtQryDate.Text = "2026-02-30"
        Assert.Empty(Print())
        Assert.Equal("日期格式不對", Form.lblMsg.Text)
        Form.txtQryDate.Text = TodayText
        Assert.Empty(Print())
        Assert.Equal("沒有可以統計的品項", Form.lblMsg.Text)
        ' A fresh database brings the items back but has no slots.
        Open("DELETE FROM RPTTIMESET;")
        Assert.Empty(Print())
        Assert.Equal("沒有設定時段", Form.lblMsg.Text)
        NoErrorLogged()
    End Sub

End Class
