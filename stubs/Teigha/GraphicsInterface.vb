' Stand-in for the Teigha (ODA) SDK graphics interface: drawables and the draw contexts handed to
' them, and the raster image a bitmap device renders into.
Namespace Teigha.GraphicsInterface
    Public Enum FillType
        FillNever = 2
    End Enum

    Public MustInherit Class Drawable
        Inherits Runtime.RXObject
        Protected MustOverride Sub SubViewportDraw(vd As ViewportDraw)
        Protected MustOverride Function SubSetAttributes(traits As DrawableTraits) As Integer
        Protected MustOverride Function SubViewportDrawLogicalFlags(vd As ViewportDraw) As Integer
        Protected MustOverride Function SubWorldDraw(wd As WorldDraw) As Boolean
        Public MustOverride ReadOnly Property IsPersistent As Boolean
        Public MustOverride ReadOnly Property Id As DatabaseServices.ObjectId
        ' World draw first; False asks for the per-viewport draw.
        Friend Sub Draw(wd As WorldDraw, vd As ViewportDraw)
            SubSetAttributes(New DrawableTraits())
            If Not SubWorldDraw(wd) Then SubViewportDraw(vd)
        End Sub
    End Class

    Public Class DrawableTraits
        Inherits Runtime.RXObject
    End Class

    Public Class SubEntityTraits
        Inherits DrawableTraits
        Public Property FillType As FillType
    End Class

    Public Class PathNode
        Inherits Runtime.RXObject
    End Class

    ''' <summary>Draws world-coordinate polygons onto a device graphics through a world-to-device matrix.</summary>
    Public Class ViewportGeometry
        Inherits Runtime.RXObject
        Friend G As Drawing.Graphics, Pen As Drawing.Pen, ToDevice As Geometry.Matrix3d
        Public Sub Polygon(pts As Geometry.Point3dCollection)
            Dim p As New List(Of Drawing.PointF)
            For Each pt As Geometry.Point3d In pts
                Dim d = pt.TransformBy(ToDevice)
                p.Add(New Drawing.PointF(CSng(d.X), CSng(d.Y)))
            Next
            ' Only the outline is drawn, whatever SubEntityTraits.FillType holds. The library
            ' fills the polygon when the fill type asks for it.
            If p.Count > 1 Then G.DrawPolygon(Pen, p.ToArray())
        End Sub
    End Class

    Public Class Viewport
        Inherits Runtime.RXObject
        Friend View As GraphicsSystem.View
        Public ReadOnly Property WorldToEyeTransform As Geometry.Matrix3d
            Get
                Return View.ViewingMatrix
            End Get
        End Property
        Public ReadOnly Property EyeToWorldTransform As Geometry.Matrix3d
            Get
                Return View.ViewingMatrix.Inverse()
            End Get
        End Property
    End Class

    Public Class WorldDraw
        Inherits Runtime.RXObject
    End Class

    Public Class ViewportDraw
        Inherits Runtime.RXObject
        Friend Vp As Viewport, Geom As ViewportGeometry, Traits As New SubEntityTraits()
        Public ReadOnly Property Viewport As Viewport
            Get
                Return Vp
            End Get
        End Property
        Public ReadOnly Property Geometry As ViewportGeometry
            Get
                Return Geom
            End Get
        End Property
        Public ReadOnly Property SubEntityTraits As SubEntityTraits
            Get
                Return Traits
            End Get
        End Property
    End Class

    ''' <summary>24-bit raster: rows bottom-up, each padded to a multiple of 4 bytes.</summary>
    Public Class GIRasterImage
        Inherits Runtime.RXObject
        Private ReadOnly _bytes As Byte()
        Friend Sub New(bytes As Byte())
            _bytes = bytes
        End Sub
        Public Function ScanLines() As Byte()
            Return _bytes
        End Function
    End Class
End Namespace
