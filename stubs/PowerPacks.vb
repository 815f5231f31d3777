' Stand-in for the shape controls of the Visual Basic Power Packs (Microsoft.VisualBasic.PowerPacks),
' which no package registry serves for net48 and which Mono does not ship. Own code written from
' its callers in src/ (the connection LED of frmThread) and not recalled from the maker's. It
' carries only the members those callers use: a ShapeContainer control that paints its shapes, and
' an OvalShape drawn as an ellipse filled with FillColor.
Imports System.Drawing.Drawing2D

Namespace Microsoft.VisualBasic.PowerPacks

    Public Enum FillStyle
        Transparent
        Solid
    End Enum

    ''' <summary>A control that draws the shapes in Shapes, in order, over its background.</summary>
    Public Class ShapeContainer
        Inherits Control

        Public ReadOnly Property Shapes As ShapeCollection

        Public Sub New()
            Shapes = New ShapeCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            For Each s As Shape In Shapes
                s.Draw(e.Graphics)
            Next
        End Sub
    End Class

    ''' <summary>The shapes of one container; adding a shape makes the container its parent.</summary>
    Public Class ShapeCollection
        Inherits System.Collections.ObjectModel.Collection(Of Shape)

        Private ReadOnly m_owner As ShapeContainer

        Friend Sub New(owner As ShapeContainer)
            m_owner = owner
        End Sub

        Public Sub AddRange(shapes As Shape())
            For Each s As Shape In shapes
                Add(s)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Shape)
            MyBase.InsertItem(index, item)
            item.Parent = m_owner
            m_owner.Invalidate()
        End Sub
    End Class

    ''' <summary>A shape placed in a ShapeContainer; Location and Size are in its coordinates.</summary>
    Public MustInherit Class Shape
        Private m_location As Point
        Private m_size As Size

        Public Property Name As String = ""
        Public Property Parent As ShapeContainer

        Public Property Location As Point
            Get
                Return m_location
            End Get
            Set(value As Point)
                Repaint()
                m_location = value
                Repaint()
            End Set
        End Property

        Public Property Size As Size
            Get
                Return m_size
            End Get
            Set(value As Size)
                Repaint()
                m_size = value
                Repaint()
            End Set
        End Property

        Public ReadOnly Property Bounds As Rectangle
            Get
                Return New Rectangle(m_location, m_size)
            End Get
        End Property

        Friend MustOverride Sub Draw(g As Graphics)

        ''' <summary>Asks the container to redraw the area this shape covers.</summary>
        Protected Sub Repaint()
            If Parent IsNot Nothing Then
                Dim r As Rectangle = Bounds
                r.Inflate(1, 1)
                Parent.Invalidate(r)
            End If
        End Sub
    End Class

    Public Class OvalShape
        Inherits Shape

        Private m_fillColor As Color = Color.Transparent
        Private m_fillStyle As FillStyle = FillStyle.Transparent

        Public Property FillColor As Color
            Get
                Return m_fillColor
            End Get
            Set(value As Color)
                m_fillColor = value
                Repaint()
            End Set
        End Property

        Public Property FillStyle As FillStyle
            Get
                Return m_fillStyle
            End Get
            Set(value As FillStyle)
                m_fillStyle = value
                Repaint()
            End Set
        End Property

        Friend Overrides Sub Draw(g As Graphics)
            If m_fillStyle = FillStyle.Solid Then
                Using b As New SolidBrush(m_fillColor)
                    g.FillEllipse(b, Bounds)
                End Using
            End If
        End Sub
    End Class

End Namespace
