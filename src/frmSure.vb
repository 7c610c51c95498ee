''' <summary>A question answered Yes or No.</summary>
Public Class frmSure
    Inherits frmMsg

    Friend cmdNo As New Button With {.Text = "否", .Dock = DockStyle.Bottom, .Height = 40, .DialogResult = DialogResult.No}

    Public Sub New()
        cmdOK.Text = "是"
        cmdOK.DialogResult = DialogResult.Yes
        Controls.Add(cmdNo)
        CancelButton = cmdNo
    End Sub

    ''' <summary>True when the answer is Yes.</summary>
    Public Shadows Function ShowMsg(ByVal pvMsg As String, ByVal pvTitle As String, ByVal pvOption As Boolean) As Boolean
        lblMsg.Text = pvMsg
        Return ShowDialog() = DialogResult.Yes
    End Function
End Class
