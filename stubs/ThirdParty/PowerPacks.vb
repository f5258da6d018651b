' Stand-in for the Visual Basic PowerPacks shapes (not to be had here): a container that fills its
' parent and draws each of its lines from X1,Y1 to X2,Y2 in the line's BorderColor.

Namespace Microsoft.VisualBasic.PowerPacks

    Public Class ShapeContainer
        Inherits Control

        Public ReadOnly Property Shapes As New ShapeCollection(Me)

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
            Dock = DockStyle.Fill
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each shp As Shape In Shapes
                shp.Draw(e.Graphics)
            Next
        End Sub
    End Class

    Public Class ShapeCollection
        Inherits List(Of Shape)
        Private ReadOnly mContainer As ShapeContainer

        Friend Sub New(ByVal Container As ShapeContainer)
            mContainer = Container
        End Sub

        Public Overloads Sub AddRange(ByVal Shapes() As Shape)
            For Each shp As Shape In Shapes
                shp.Container = mContainer
                Add(shp)
            Next
            mContainer.Invalidate()
        End Sub
    End Class

    Public MustInherit Class Shape
        Friend Container As ShapeContainer
        Private mclrBorder As Color = SystemColors.WindowText
        Public Property Name As String
        Public Property Enabled As Boolean = True

        Public Property BorderColor() As Color
            Get
                Return mclrBorder
            End Get
            Set(ByVal value As Color)
                mclrBorder = value
                Changed()
            End Set
        End Property

        Protected Sub Changed()
            If Container IsNot Nothing Then Container.Invalidate()
        End Sub

        Friend MustOverride Sub Draw(ByVal g As Graphics)
    End Class

    Public Class LineShape
        Inherits Shape
        Private mintX1, mintY1, mintX2, mintY2 As Integer

        Public Property X1 As Integer
            Get
                Return mintX1
            End Get
            Set(ByVal value As Integer)
                mintX1 = value
                Changed()
            End Set
        End Property

        Public Property Y1 As Integer
            Get
                Return mintY1
            End Get
            Set(ByVal value As Integer)
                mintY1 = value
                Changed()
            End Set
        End Property

        Public Property X2 As Integer
            Get
                Return mintX2
            End Get
            Set(ByVal value As Integer)
                mintX2 = value
                Changed()
            End Set
        End Property

        Public Property Y2 As Integer
            Get
                Return mintY2
            End Get
            Set(ByVal value As Integer)
                mintY2 = value
                Changed()
            End Set
        End Property

        Friend Overrides Sub Draw(ByVal g As Graphics)
            ' The line is always drawn solid and one pixel wide here, while the PowerPacks
            ' LineShape also honours its BorderWidth and BorderStyle.
            Using pn As New Pen(BorderColor)
                g.DrawLine(pn, mintX1, mintY1, mintX2, mintY2)
            End Using
        End Sub
    End Class

End Namespace
