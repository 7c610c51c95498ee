Imports System.Reflection
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens fmAP402 as Sub Main does, on a new store database made from the schema, the sample data
''' and the test's own rows, and drives it as a user would. Settings the test changes are put back.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected Form As fmAP402
    Private mSettings As New List(Of String())
    Private mDatabases As New List(Of String)

    Protected Shared ReadOnly Tomorrow As String = Format(Today.AddDays(1), "yyyy-MM-dd")
    ''' <summary>Tomorrow as order numbers begin with it.</summary>
    Protected Shared ReadOnly Day1 As String = Format(Today.AddDays(1), "yyMMdd")
    Protected Shared ReadOnly TodayText As String = Format(Today, "yyyy-MM-dd")
    Protected Shared ReadOnly DatFolder As String = Path.GetFullPath(Path.Combine(bmBase.App.Path, "..", "DAT"))

    Protected Sub Setting(ByVal app As String, ByVal section As String, ByVal key As String, ByVal value As String)
        mSettings.Add({app, section, key, GetSetting(app, section, key, Nothing)})
        SaveSetting(app, section, key, value)
    End Sub

    ''' <summary>A new database with the sample data and pvSQL; then the form as Sub Main opens it.</summary>
    Protected Function Open(Optional ByVal pvSQL As String = "") As fmAP402
        Dim db = Path.Combine(Path.GetTempPath(), "ap402-" & Guid.NewGuid().ToString("N") & ".db")
        Dim here = AppDomain.CurrentDomain.BaseDirectory
        mDatabases.Add(db)
        Using cn As New SqliteConnection("Data Source=" & db)
            cn.Open()
            Using cmd As New SqliteCommand(File.ReadAllText(Path.Combine(here, "schema.sql")) &
                                           File.ReadAllText(Path.Combine(here, "sample.sql")) & pvSQL, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Setting("BK3", "SYS", "DBFile", db)
        Directory.CreateDirectory(DatFolder)
        Reopen()
        Return Form
    End Function

    ''' <summary>Closes the form and opens it again, as a new start, on the same database.</summary>
    Protected Sub Reopen()
        If Form IsNot Nothing Then Form.Dispose()
        bmBK3.InitSystem()
        File.Delete(bmBK3.gERRFile)
        Form = New fmAP402
        Form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Rows of a query on the form's database, each row's fields joined by "|".</summary>
    Protected Function Rows(ByVal pvSQL As String) As List(Of String)
        Dim rs = goFC.Execute(pvSQL)
        Dim list As New List(Of String)
        Do While Not rs.EOF
            list.Add(String.Join("|", Enumerable.Range(0, rs.FieldCount).Select(Function(i) rs(i) & "")))
            rs.MoveNext()
        Loop
        Return list
    End Function

    Protected Sub NoErrorLogged()
        Assert.False(File.Exists(gERRFile), If(File.Exists(gERRFile), File.ReadAllText(gERRFile), ""))
    End Sub

    ''' <summary>Raises a control's event as the user's action would, e.g. Raise(btn, "OnClick").</summary>
    Protected Shared Sub Raise(ByVal ctl As Control, ByVal pvMethod As String, Optional ByVal e As EventArgs = Nothing)
        ctl.GetType().GetMethod(pvMethod, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public,
                                Nothing, {If(e, EventArgs.Empty).GetType()}, Nothing).Invoke(ctl, {If(e, EventArgs.Empty)})
        Application.DoEvents()
    End Sub

    ''' <summary>Runs a user's step, answering each dialog that it opens with the next answer (or
    ''' Cancel when none is left); returns each dialog's text.</summary>
    Protected Shared Function WithDialogs(ByVal pvStep As Action, ByVal ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim queue As New Queue(Of Action(Of Form))(answers)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form).ToArray()
                                       If Not (f.Modal AndAlso f.Visible) OrElse f.DialogResult <> DialogResult.None Then Continue For
                                       seen.Add(TextOf(f))
                                       If queue.Count > 0 Then queue.Dequeue()(f) Else f.DialogResult = DialogResult.Cancel
                                   Next
                               End Sub
            t.Start()
            pvStep()
        End Using
        Return seen
    End Function

    Private Shared Function TextOf(ByVal f As Form) As String
        If TypeOf f Is frmPrint Then Return CType(f, frmPrint).vsp.Text
        If TypeOf f Is frmSelect Then Return GridText(CType(f, frmSelect).fgList)
        Return CType(f, frmMsg).lblMsg.Text
    End Function

    Protected Shared Function GridText(ByVal fg As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As String
        Return String.Join(vbLf, Enumerable.Range(0, fg.Rows).Select(
            Function(r) String.Join("|", Enumerable.Range(0, fg.Cols).Select(Function(c) CStr(fg(r, c))))))
    End Function

    Protected Shared ReadOnly Yes As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes
    Protected Shared ReadOnly OK As Action(Of Form) = Sub(f) CType(f, frmMsg).cmdOK.PerformClick()

    Protected Shared Function Typed(ByVal pvText As String) As Action(Of Form)
        Return Sub(f)
                   CType(f, frmNumKey).txtInput.Text = pvText
                   CType(f, frmNumKey).cmdOK.PerformClick()
               End Sub
    End Function

    Protected Shared Function Picked(ByVal pvDate As Date) As Action(Of Form)
        Return Sub(f)
                   CType(f, frmDate).calDate.SetDate(pvDate)
                   CType(f, frmDate).cmdOK.PerformClick()
               End Sub
    End Function

    ''' <summary>Types pvText into a cell of fgOrder and presses Enter.</summary>
    Protected Sub TypeCell(ByVal pvRow As Integer, ByVal pvCol As Integer, ByVal pvText As String)
        Dim fg = Form.fgOrder
        fg.Row = pvRow : fg.Col = pvCol
        Raise(fg, "OnKeyPress", New KeyPressEventArgs(pvText(0)))
        Dim ed = fg.Controls.OfType(Of TextBox).FirstOrDefault()
        If ed Is Nothing Then Return
        ed.Text = pvText
        Raise(ed, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>The fgOrder row of an item or header name, -1 when absent.</summary>
    Protected Function RowOf(ByVal pvName As String) As Integer
        For r = 1 To Form.fgOrder.Rows - 1
            If Form.fgOrder(r, 4) = pvName OrElse (Form.fgOrder.RowData(r) = "T" AndAlso Form.fgOrder(r, 0) = pvName) Then Return r
        Next
        Return -1
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing Then Form.Dispose()
        If goFC IsNot Nothing Then goFC.Close()
        mDatabases.ForEach(AddressOf File.Delete)
        For Each s In Enumerable.Reverse(mSettings)
            If s(3) = "" Then DeleteSetting(s(0), s(1), s(2)) Else SaveSetting(s(0), s(1), s(2), s(3))
        Next
    End Sub

End Class
