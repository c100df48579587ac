' Stands in for ComponentOne C1SuperTooltip (C1.Win.C1SuperTooltip): a ToolTip with the members
' the first commit uses.
Namespace C1.Win.C1SuperTooltip

    ''' <summary>
    ''' Shows the text given by SetToolTip when the mouse rests on the control. Font and Opacity are
    ''' kept for the designer.
    ''' </summary>
    Public Class C1SuperTooltip
        Inherits ToolTip

        Public Property Font As Font
        Public Property Opacity As Double = 1.0R

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            MyBase.New(container)
        End Sub
    End Class

End Namespace
