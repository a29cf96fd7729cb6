' Stand-in for the Teigha (ODA) SDK display system: modules, devices, views with a 2-D camera,
' the property dictionary and the view helpers. Drawing itself is in Render.vb.
Namespace Teigha.Runtime
    Public Class Dictionary
        Inherits RXObject
        Friend ReadOnly Items As New System.Collections.Generic.Dictionary(Of String, RXObject)
        Public Function Contains(key As String) As Boolean
            Return Items.ContainsKey(key)
        End Function
        Public Function At(key As String) As RXObject
            Return Items(key)
        End Function
        Public Sub AtPut(key As String, value As RXObject)
            Items(key) = value
        End Sub
    End Class

    Public Class SystemObjects
        Public Shared ReadOnly Property DynamicLinker As New DynamicLinker
    End Class

    Public Class DynamicLinker
        ''' <summary>
        ''' All three arguments are ignored here, and any name gives a fresh GsModule. The library
        ''' loads the named module and fails when it cannot be found.
        ''' </summary>
        Public Function LoadModule(moduleName As String, silent As Boolean, demandLoad As Boolean) As RXObject
            Return New GraphicsSystem.GsModule()
        End Function
    End Class
End Namespace

Namespace Teigha.GraphicsSystem
    Public Enum RenderType
        Direct = 3
    End Enum

    Public Class GsModule
        Inherits Runtime.RXObject
        Public Function CreateDevice() As Device
            Dim d As New Device()
            d.Properties.AtPut("WindowHWND", New Runtime.RxVariant(0))
            Return d
        End Function
        Public Function CreateBitmapDevice() As Device
            Dim d As New Device()
            d.Properties.AtPut("RasterImage", New GraphicsInterface.GIRasterImage(New Byte() {}))
            Return d
        End Function
    End Class

    Public Class Model
        Inherits Runtime.RXObject
        Public Property RenderType As RenderType
        ' Views are drawn again in full on each Update, so a change needs no bookkeeping here.
        Public Sub OnModified(drawable As GraphicsInterface.Drawable, parent As GraphicsInterface.Drawable)
        End Sub
    End Class

    Public Class Device
        Inherits Runtime.RXObject
        Private _props As New Runtime.Dictionary()
        Friend Views As New List(Of View)
        Friend Rect As Drawing.Rectangle
        Friend Palette As Drawing.Color() = DarkPalette
        Friend Back As Drawing.Color? = Nothing
        Friend Db As DatabaseServices.Database
        Friend SpaceId As DatabaseServices.ObjectId

        Public Shared ReadOnly Property DarkPalette As Drawing.Color()
            Get
                Return {Drawing.Color.Black, Drawing.Color.Red, Drawing.Color.Yellow, Drawing.Color.Lime, Drawing.Color.Cyan, Drawing.Color.Blue, Drawing.Color.Magenta, Drawing.Color.White}
            End Get
        End Property
        Public Shared ReadOnly Property LightPalette As Drawing.Color()
            Get
                Return {Drawing.Color.White, Drawing.Color.Red, Drawing.Color.Yellow, Drawing.Color.Lime, Drawing.Color.Cyan, Drawing.Color.Blue, Drawing.Color.Magenta, Drawing.Color.Black}
            End Get
        End Property
        Public ReadOnly Property Properties As Runtime.Dictionary
            Get
                Return _props
            End Get
        End Property
        Public Property BackgroundColor As Drawing.Color
            Get
                Return If(Back, Palette(0))
            End Get
            Set(value As Drawing.Color)
                Back = value
            End Set
        End Property
        Public ReadOnly Property NumViews As Integer
            Get
                Return Views.Count
            End Get
        End Property
        Public Function ViewAt(i As Integer) As View
            Return Views(i)
        End Function
        Public Function CreateModel() As Model
            Return New Model()
        End Function
        Public Sub SetLogicalPalette(palette As Drawing.Color())
            Me.Palette = palette
        End Sub
        Public Sub OnSize(r As Drawing.Rectangle)
            Rect = r
        End Sub
        Public Sub Update()
            GsRender.UpdateDevice(Me)
        End Sub
        Public Sub Update(r As Drawing.Rectangle)
            GsRender.UpdateDevice(Me)
        End Sub
        Friend Sub ShareFrom(d As Device)
            _props = d._props
        End Sub
    End Class

    Public Class LayoutHelperDevice
        Inherits Device
        Private _active As Integer

        Public Shared Function SetupActiveLayoutViews(dev As Device, ctx As ContextForDbDatabase) As LayoutHelperDevice
            Dim h As New LayoutHelperDevice()
            h.ShareFrom(dev)
            h.Db = ctx.Database
            h.SpaceId = GsRender.ActiveSpace(ctx.Database)
            Dim v As New View(h)
            Dim mn, mx As Geometry.Point3d
            If Not GsRender.LoadView(v) AndAlso GsRender.SpaceExtents(h, mn, mx) Then v.ZoomTo(mn, mx)
            h.Views.Add(v)
            Return h
        End Function
        Public ReadOnly Property ActiveView As View
            Get
                Return Views(_active)
            End Get
        End Property
        Public Sub MakeViewActive(v As View)
            _active = Views.IndexOf(v)
        End Sub
    End Class

    ''' <summary>2-D camera: target (cx, cy), field width and height; eye axes are the world axes.</summary>
    Public Class View
        Inherits Runtime.RXObject
        Friend Cx, Cy As Double
        Friend Fw As Double = 100, Fh As Double = 100
        Friend Drawables As New List(Of GraphicsInterface.Drawable)
        Private ReadOnly _dev As Device

        Friend Sub New(dev As Device)
            _dev = dev
        End Sub
        Public ReadOnly Property Device As Device
            Get
                Return _dev
            End Get
        End Property
        Public ReadOnly Property Position As Geometry.Point3d
            Get
                Return New Geometry.Point3d(Cx, Cy, 1)
            End Get
        End Property
        Public ReadOnly Property FieldWidth As Double
            Get
                Return Fw
            End Get
        End Property
        Public ReadOnly Property FieldHeight As Double
            Get
                Return Fh
            End Get
        End Property
        Public Sub Zoom(factor As Double)
            Fw /= factor : Fh /= factor
        End Sub
        Public Sub Dolly(v As Geometry.Vector3d)
            Dolly(v.X, v.Y, v.Z)
        End Sub
        ''' <summary>
        ''' The z offset is dropped, so the camera never moves along the view direction. The library
        ''' moves the position and target by all three components in eye coordinates.
        ''' </summary>
        Public Sub Dolly(x As Double, y As Double, z As Double)
            Cx += x : Cy += y
        End Sub
        Public Sub Add(d As GraphicsInterface.Drawable, m As Model)
            Drawables.Add(d)
        End Sub
        Friend Sub ZoomTo(mn As Geometry.Point3d, mx As Geometry.Point3d)
            Cx = (mn.X + mx.X) / 2 : Cy = (mn.Y + mx.Y) / 2
            Fw = mx.X - mn.X : Fh = mx.Y - mn.Y
        End Sub
        Friend Sub CopyFrom(v As View)
            Cx = v.Cx : Cy = v.Cy : Fw = v.Fw : Fh = v.Fh
        End Sub
        ' Pixels per drawing unit: the whole field fits in the device rectangle.
        Friend ReadOnly Property Scale As Double
            Get
                Return Math.Min(_dev.Rect.Width / Fw, _dev.Rect.Height / Fh)
            End Get
        End Property
        Private Shared Function M(a As Double, b As Double, c As Double, d As Double, e As Double, f As Double) As Geometry.Matrix3d
            Return New Geometry.Matrix3d(New Double() {a, 0, 0, b, 0, c, 0, d, 0, 0, e, f, 0, 0, 0, 1})
        End Function
        Public ReadOnly Property ViewingMatrix As Geometry.Matrix3d
            Get
                Return M(1, -Cx, 1, -Cy, 1, 0)
            End Get
        End Property
        Public ReadOnly Property ProjectionMatrix As Geometry.Matrix3d
            Get
                Return M(2 * Scale / _dev.Rect.Width, 0, 2 * Scale / _dev.Rect.Height, 0, 1, 0)
            End Get
        End Property
        Public ReadOnly Property ScreenMatrix As Geometry.Matrix3d
            Get
                Dim r = _dev.Rect
                Return M(r.Width / 2, r.X + r.Width / 2, -r.Height / 2, r.Y + r.Height / 2, 1, 0)
            End Get
        End Property
        Public ReadOnly Property WorldToDeviceMatrix As Geometry.Matrix3d
            Get
                Return ScreenMatrix * ProjectionMatrix * ViewingMatrix
            End Get
        End Property
    End Class

    Public Class ContextForDbDatabase
        Inherits Runtime.RXObject
        Friend ReadOnly Database As DatabaseServices.Database
        Public Sub New(db As DatabaseServices.Database)
            Database = db
        End Sub
        Public Property UseGsModel As Boolean
    End Class

    Public Class AbstractViewPE
        Inherits Runtime.RXObject
        Private ReadOnly _v As View
        Public Sub New(v As View)
            _v = v
        End Sub
        Public ReadOnly Property WorldToEye As Geometry.Matrix3d
            Get
                Return _v.ViewingMatrix
            End Get
        End Property
        Public Sub SetView(source As View)
            _v.CopyFrom(source)
        End Sub
        ''' <summary>World extents of what the view's device draws; False when it draws nothing.</summary>
        Public Function GetViewExtents(bbox As Geometry.BoundBlock3d) As Boolean
            Dim mn, mx As Geometry.Point3d
            If Not GsRender.SpaceExtents(_v.Device, mn, mx) Then Return False
            bbox.Set(mn, mx)
            Return True
        End Function
        Public Sub ZoomExtents(bbox As Geometry.BoundBlock3d)
            _v.ZoomTo(bbox.GetMinimumPoint(), bbox.GetMaximumPoint())
        End Sub
    End Class

    ''' <summary>Writes a view into a viewport object of the drawing (the view kept with the file).</summary>
    Public Class AbstractViewportData
        Inherits Runtime.RXObject
        Private ReadOnly _o As DatabaseServices.DBObject
        Public Sub New(o As DatabaseServices.DBObject)
            _o = o
        End Sub
        Public Sub SetView(v As View)
            GsRender.StoreView(_o, v)
        End Sub
    End Class

    Public Class DrawableDesc
        Inherits Runtime.RXObject
        Friend _parent As DrawableDesc
        Friend _persistId As IntPtr
        Public ReadOnly Property Parent As DrawableDesc
            Get
                Return _parent
            End Get
        End Property
        Public ReadOnly Property PersistId As IntPtr
            Get
                Return _persistId
            End Get
        End Property
        Public Property MarkedToSkip As Boolean
    End Class

    Public Enum SelectionReactorResult
        [Continue] = 0
    End Enum

    Public MustInherit Class SelectionReactor
        Inherits Runtime.RXObject
        Public MustOverride Function Selected(pDrawableDesc As DrawableDesc) As Boolean
        Public MustOverride Function Selected(pthNode As GraphicsInterface.PathNode, viewInfo As GraphicsInterface.Viewport) As SelectionReactorResult
    End Class
End Namespace
