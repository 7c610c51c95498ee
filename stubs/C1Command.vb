' Stand-in for ComponentOne's C1Command docking tab, which cannot be had here: a plain tab control
' with the members the program calls. A page whose TabVisible is False leaves the tab strip.
Imports System.ComponentModel

Namespace Global.C1.Win.C1Command

    Public Enum TabStyleEnum
        [Default]
        Office2003
    End Enum

    Public Enum VisualStyle
        Custom
        Office2010Silver
    End Enum

    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Private mPages As New List(Of C1DockingTabPage)

        Public Property TabsSpacing As Integer
        Public Property TabStyle As TabStyleEnum
        Public Property VisualStyleBase As VisualStyle

        ''' <summary>Every page added, shown or not, in the order added.</summary>
        Public Shadows ReadOnly Property TabPages As List(Of C1DockingTabPage)
            Get
                Return mPages
            End Get
        End Property

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If TypeOf e.Control Is C1DockingTabPage AndAlso Not mPages.Contains(CType(e.Control, C1DockingTabPage)) Then
                mPages.Add(CType(e.Control, C1DockingTabPage))
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class C1DockingTabPage
        Inherits TabPage

        Public Property CaptionText As String

        Public Property TabVisible As Boolean
            Get
                Return Parent IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim tab = CType(Parent, C1DockingTab)
                If Not value AndAlso tab IsNot Nothing Then CType(tab, TabControl).TabPages.Remove(Me)
            End Set
        End Property
    End Class

End Namespace
