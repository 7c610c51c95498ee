Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' The steps that end the program (End) run in a process of their own, started by RunChild:
''' "mono AP402.Tests.exe exit|progid|batch N" opens the form on the test's database as Sub Main
''' does, takes the step, prints what it saw, and prints "still running" if the step returned.
''' </summary>
Public Class ChildProcess
    Inherits FormTest

    Public Shared Sub Main(ByVal args() As String)
        bmBK3.InitSystem()
        Dim f As New fmAP402
        f.Show()
        Select Case args(0)
            Case "exit"
                Raise(f.cmdExit, "OnClick")
            Case "progid"
                Raise(f.lblProgID, "OnClick")
                Dim key = GetType(Control).GetField("MouseEnterEvent", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
                Dim events = CType(GetType(Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f.lblProgID), EventHandlerList)
                For Each tip In events(key).GetInvocationList().Select(Function(d) d.Target).OfType(Of ToolTip)
                    Console.WriteLine(tip.GetToolTip(f.lblProgID))
                Next
            Case "batch"
                WithDialogs(Sub() Raise(f.txtBatchCount, "OnDoubleClick"), Typed(args(1)),
                            Sub(d)
                                Console.WriteLine(CType(d, frmMsg).lblMsg.Text)
                                OK(d)
                            End Sub)
        End Select
        Console.WriteLine("still running")
    End Sub

    ''' <summary>Runs a step in a child process and returns what it printed and its exit code.</summary>
    Friend Shared Function RunChild(ByVal ParamArray args() As String) As String
        Dim p = Process.Start(New ProcessStartInfo("mono", """" & GetType(FormTest).Assembly.Location & """ " & String.Join(" ", args)) With
                              {.UseShellExecute = False, .RedirectStandardOutput = True})
        RunChild = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        RunChild = (RunChild & "exit " & p.ExitCode).Replace(vbCr, "")
    End Function

End Class
