' Stands in for ComponentOne C1Command (C1.Win.C1Command): C1DockingTab and C1DockingTabPage over
' TabControl and TabPage, with only the members the first commit uses.
Namespace C1.Win.C1Command

    Public Enum VisualStyle
        Office2007Blue
    End Enum

    Public Enum TabStyleEnum
        Office2010
        OneNote
    End Enum

    ''' <summary>
    ''' A tab control. A SelectedIndex past the last page selects the last page.
    ''' </summary>
    Public Class C1DockingTab
        Inherits TabControl
        Implements System.ComponentModel.ISupportInitialize

        Public Property TabsSpacing As Integer
        Public Property TabStyle As TabStyleEnum
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle

        Public Shadows Property SelectedIndex As Integer
            Get
                Return MyBase.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                MyBase.SelectedIndex = Math.Min(value, TabCount - 1)
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class C1DockingTabPage
        Inherits TabPage
    End Class

End Namespace
