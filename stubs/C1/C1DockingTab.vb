' Stand-in for ComponentOne's C1.Win.C1Command docking tab (a commercial library no registry
' serves): a plain TabControl whose pages are C1DockingTabPage, with the members the program sets.
Namespace C1.Win.C1Command

    Public Enum VisualStyle
        Custom
        System
        Office2007Blue
        Office2010Blue
        Windows7
    End Enum

    Public Class C1DockingTab
        Inherits TabControl
        Implements System.ComponentModel.ISupportInitialize

        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class C1DockingTabPage
        Inherits TabPage

        Public Property TabForeColor As Color
        Public Property TabForeColorSelected As Color
    End Class

End Namespace
