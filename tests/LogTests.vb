''' <summary>The log viewers, the program ID tip, and 結束.</summary>
Public Class LogTests
    Inherits FormTest

    ''' <summary>The text of the window that shows pvFile.</summary>
    Private Shared Function Shown(ByVal pvFile As String) As String
        ' The window's title is the file path. Last picks the newest window with that title.
        Dim f = Application.OpenForms.Cast(Of Form).Last(Function(x) x.Text = pvFile)
        Shown = f.Controls(0).Text
        ' Closing the window lets a later call find a new one.
        f.Close()
    End Function

    <Fact>
    Public Sub DoubleClickingTheLabels_ShowsTheLogAndTheErrorLog_OrSaysTheFileIsMissing()
        Open()
        Raise(Form.lblDate, "OnDoubleClick")
        Assert.Contains("AP402: U.200322", Shown(gLOGFile))
        ' Reopen deleted the error file, so the label reports it missing.
        Raise(Form.lblMode, "OnDoubleClick")
        Assert.Equal("沒找到檔案:" & gERRFile, Form.lblMsg.Text)
        ' A date that does not parse makes the show-order step write to the error log, which the
        ' test expects.
        Form.txtOrderDate.Text = "abc"
        Raise(Form.cmdShowOrder, "OnClick")
        Raise(Form.lblMode, "OnDoubleClick")
        Assert.Contains("cmdShowOrder_Click", Shown(gERRFile))
        File.Delete(gLOGFile)
        Raise(Form.lblDate, "OnDoubleClick")
        Assert.Equal("沒找到檔案:" & gLOGFile, Form.lblMsg.Text)
    End Sub

    <Fact>
    Public Sub ClickingTheProgramID_TipsTheProgramFilesCreationTime()
        Open()
        Dim created = CStr(File.GetCreationTime(Path.Combine(bmBase.App.Path, "AP402.exe")))
        ' The child prints the tooltip lines, UpdateDate and then the creation time. "still
        ' running" follows, showing the click does not end the program.
        Assert.Equal(bmBase.App.UpdateDate & vbLf & created & vbLf & "still running" & vbLf & "exit 0", ChildProcess.RunChild("progid"))
    End Sub

    <Fact>
    Public Sub Exit_EndsTheProgram()
        Open()
        ' Only "exit 0" is printed, so the program ended inside the click with code 0.
        Assert.Equal("exit 0", ChildProcess.RunChild("exit"))
    End Sub

End Class
