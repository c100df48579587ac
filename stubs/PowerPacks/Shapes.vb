' Stands in for Visual Basic Power Packs (Microsoft.VisualBasic.PowerPacks.dll): the ShapeContainer
' and LineShape that frmSettings' designer places on a tab page. The container is a transparent
' control that draws its visible lines.
Namespace Microsoft.VisualBasic.PowerPacks

    ''' <summary>
    ''' A shape learns its container when it is added to the container's collection, so a change to
    ''' Visible repaints it, and on paint the container draws each visible shape.
    ''' </summary>
    Public MustInherit Class Shape
        Inherits System.ComponentModel.Component

        Private mVisible As Boolean = True
        Public Property Name As String
        Friend Property Parent As ShapeContainer

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                If Parent IsNot Nothing Then Parent.Invalidate()
            End Set
        End Property

        Friend MustOverride Sub Draw(ByVal g As Graphics)
    End Class

    Public Class LineShape
        Inherits Shape

        Public Property X1 As Integer
        Public Property X2 As Integer
        Public Property Y1 As Integer
        Public Property Y2 As Integer

        ''' <summary>
        ''' This stub always draws a thin line in the control-text colour, where the Power Packs
        ''' LineShape takes its BorderColor and BorderWidth.
        ''' </summary>
        Friend Overrides Sub Draw(ByVal g As Graphics)
            g.DrawLine(SystemPens.ControlText, X1, Y1, X2, Y2)
        End Sub
    End Class

    Public Class ShapeCollection
        Inherits System.Collections.ObjectModel.Collection(Of Shape)

        Private ReadOnly mOwner As ShapeContainer

        Friend Sub New(ByVal owner As ShapeContainer)
            mOwner = owner
        End Sub

        Public Sub AddRange(ByVal shapes() As Shape)
            For Each s As Shape In shapes
                Add(s)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Shape)
            MyBase.InsertItem(index, item)
            item.Parent = mOwner
            mOwner.Invalidate()
        End Sub
    End Class

    Public Class ShapeContainer
        Inherits UserControl

        Public ReadOnly Property Shapes As ShapeCollection

        Public Sub New()
            Shapes = New ShapeCollection(Me)
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.Transparent
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each s As Shape In Shapes
                If s.Visible Then s.Draw(e.Graphics)
            Next
        End Sub
    End Class
End Namespace
