' Stands in for ComponentOne C1Input (C1.Win.C1Input): C1Button, C1Label, C1TextBox and
' C1PictureBox over the Windows Forms controls, with only the members the first commit uses.
Namespace C1.Win.C1Input

    Public Enum VisualStyle
        Office2007Blue
        Office2010Blue
    End Enum

    ''' <summary>
    ''' A button that also raises DoubleClick: the second click of a double-click raises DoubleClick
    ''' instead of a second Click. With the standard click styles on, Control raises the mouse's
    ''' Click/DoubleClick, so the Click the button itself raises on mouse-up is dropped.
    ''' </summary>
    Public Class C1Button
        Inherits Button

        Private mInMouseUp As Boolean

        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBaseStyle As VisualStyle

        Public Sub New()
            SetStyle(ControlStyles.StandardClick Or ControlStyles.StandardDoubleClick, True)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal mevent As MouseEventArgs)
            mInMouseUp = True
            Try
                MyBase.OnMouseUp(mevent)
            Finally
                mInMouseUp = False
            End Try
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            If Not mInMouseUp Then MyBase.OnClick(e)
        End Sub
    End Class

    ''' <summary>
    ''' A label showing its Value, unless TextDetached makes Text independent of Value.
    ''' </summary>
    Public Class C1Label
        Inherits Label
        Implements System.ComponentModel.ISupportInitialize

        Private mValue As Object

        Public Property TextDetached As Boolean
        Public Property VisualStyleBaseStyle As VisualStyle

        Public Property Value As Object
            Get
                Return mValue
            End Get
            Set(ByVal value As Object)
                mValue = value
                If Not TextDetached Then Text = ValueText(value)
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' A text box whose Value is its text; setting Value shows it (Nothing and DBNull as "").
    ''' </summary>
    Public Class C1TextBox
        Inherits TextBox
        Implements System.ComponentModel.ISupportInitialize

        Public Property BorderColor As Color
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBaseStyle As VisualStyle

        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(ByVal value As Object)
                Text = ValueText(value)
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' A picture box; ISupportInitialize comes from PictureBox.
    ''' </summary>
    Public Class C1PictureBox
        Inherits PictureBox
    End Class

    Friend Module InputText
        Friend Function ValueText(ByVal value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            Return value.ToString
        End Function
    End Module

End Namespace
