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

        Private m_BackColor As Color = SystemColors.Control

        ''' <summary>
        ''' The colour behind the tabs, which the pages take on (a TabControl paints none of its own).
        ''' </summary>
        Public Overrides Property BackColor As Color
            Get
                Return m_BackColor
            End Get
            Set(value As Color)
                m_BackColor = value
                For Each page As TabPage In TabPages
                    page.BackColor = value
                Next
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            e.Control.BackColor = m_BackColor
        End Sub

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
