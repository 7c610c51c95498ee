''' <summary>Asks for a value: the prompt, an entry box, OK and Cancel.</summary>
Public Class frmNumKey
    Inherits frmMsg

    Friend txtInput As New TextBox With {.Dock = DockStyle.Bottom}
    Friend cmdCancel As New Button With {.Text = "取消", .Dock = DockStyle.Bottom, .Height = 40, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Controls.Add(txtInput)
        Controls.Add(cmdCancel)
        txtInput.BringToFront()
        lblMsg.BringToFront()
        CancelButton = cmdCancel
    End Sub

    ''' <summary>True, with the typed value in pvValue, when OK is pressed.</summary>
    Public Function ShowInput(ByRef pvValue As Object, Optional ByVal pvPrompt As String = "", Optional ByVal pvDefault As String = "") As Boolean
        lblMsg.Text = pvPrompt
        txtInput.Text = pvDefault
        ActiveControl = txtInput
        If ShowDialog() <> DialogResult.OK Then Return False
        pvValue = txtInput.Text
        Return True
    End Function
End Class
