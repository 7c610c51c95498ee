''' <summary>A message and its OK button.</summary>
Public Class frmMsg
    Inherits Form

    Friend lblMsg As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
    Friend cmdOK As New Button With {.Text = "確定", .Dock = DockStyle.Bottom, .Height = 40, .DialogResult = DialogResult.OK}

    Public Sub New()
        Size = New Size(460, 220)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(lblMsg)
        Controls.Add(cmdOK)
        AcceptButton = cmdOK
    End Sub

    ''' <summary>Shows the dialog; as in .NET, the last answer is cleared first (Mono keeps it).</summary>
    Public Shadows Function ShowDialog() As DialogResult
        DialogResult = DialogResult.None
        Return MyBase.ShowDialog()
    End Function

    Public Sub ShowMsg(ByVal pvMsg As String, Optional ByVal pvTitle As String = "", Optional ByVal pvOption As Boolean = False)
        lblMsg.Text = pvMsg
        ShowDialog()
    End Sub
End Class
