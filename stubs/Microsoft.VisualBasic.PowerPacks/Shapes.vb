' Stand-in for the line and shape controls of Microsoft.VisualBasic.PowerPacks (ShapeContainer,
' OvalShape, LineShape, RectangleShape), which cannot be had here. A small working replacement: the
' container is a transparent control that draws its shapes at their positions in their border
' colours. Only the members the program calls (Formprueba1.Designer.vb) are here.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks

    Public MustInherit Class Shape
        Public Property Name As String
        Public Property BorderColor As Color = SystemColors.WindowText

        Friend MustOverride Sub Dibujar(ByVal g As Graphics, ByVal lapiz As Pen)
    End Class

    Public Class LineShape
        Inherits Shape
        Public Property X1 As Integer
        Public Property Y1 As Integer
        Public Property X2 As Integer
        Public Property Y2 As Integer

        Friend Overrides Sub Dibujar(ByVal g As Graphics, ByVal lapiz As Pen)
            g.DrawLine(lapiz, X1, Y1, X2, Y2)
        End Sub
    End Class

    Public Class RectangleShape
        Inherits Shape
        Public Property Location As Point
        Public Property Size As Size

        Friend Overrides Sub Dibujar(ByVal g As Graphics, ByVal lapiz As Pen)
            g.DrawRectangle(lapiz, New Rectangle(Location, Size))
        End Sub
    End Class

    Public Class OvalShape
        Inherits RectangleShape

        Friend Overrides Sub Dibujar(ByVal g As Graphics, ByVal lapiz As Pen)
            g.DrawEllipse(lapiz, New Rectangle(Location, Size))
        End Sub
    End Class

    Public Class ShapeCollection
        Inherits List(Of Shape)

        Private ReadOnly contenedor As ShapeContainer

        Friend Sub New(ByVal contenedor As ShapeContainer)
            Me.contenedor = contenedor
        End Sub

        Public Overloads Sub AddRange(ByVal shapes As Shape())
            MyBase.AddRange(shapes)
            contenedor.Invalidate()
        End Sub
    End Class

    ''' <summary>The control that holds the shapes and draws them.</summary>
    Public Class ShapeContainer
        Inherits Control

        Public ReadOnly Property Shapes As ShapeCollection

        Public Sub New()
            Shapes = New ShapeCollection(Me)
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            BackColor = Color.Transparent
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each forma As Shape In Shapes
                Using lapiz As New Pen(forma.BorderColor)
                    forma.Dibujar(e.Graphics, lapiz)
                End Using
            Next
        End Sub
    End Class

End Namespace
