Imports ADODB
Imports C1.Win.C1FlexGrid


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fmAP402
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    '=======================================================
    'Service Temp Table
    '=======================================================

    ''' <summary>
    ''' A field with no As clause is typed Object, so this and the other untyped fields below hold
    ''' any value and are checked only at run time.
    ''' </summary>
    Dim mvSTOREMODE            'Store Mode

    '-------------------------------------------------
    'FormSend Interface
    '-------------------------------------------------
    Dim mvAPID
    Dim mvPort
    Dim mvPassword

    '=======================================================
    'fgOrder FlexGrid Constants
    '=======================================================
    ''' <summary>
    ''' These are the fgOrder column indexes 0 to 10. Any code reading cells through them depends on
    ''' this order matching the grid's columns, so change both together.
    ''' </summary>
    Const FGORDER_TypeName = 0
    Const FGORDER_TypeNo = 1
    Const FGORDER_TypeName2 = 2
    Const FGORDER_ItemNo = 3
    Const FGORDER_ItemName = 4
    Const FGORDER_PriceCap = 5
    Const FGORDER_Price = 6
    Const FGORDER_KPType = 7
    Const FGORDER_Itemtype = 8
    Const FGORDER_Itemcode = 9
    '=======================================================
    'HOSt constant
    '=======================================================
    ''' <summary>
    ''' Host selectors. The two values must stay distinct for code comparing against them to tell
    ''' the hosts apart.
    ''' </summary>
    Const Host_BHQ = 0
    Const Host_BK35 = 1

    Dim mvIDMENUTitle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only on an explicit Dispose, never from the finalizer path.
            ' The field stays Nothing when the designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base Dispose run even if disposing the components throws, so the
            ' form's own handle and controls are still released.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
