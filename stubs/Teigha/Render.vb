' Stand-in for the Teigha (ODA) SDK renderer: a plain System.Drawing renderer of the lines and
' circles of the active layout (block references through their transform), for the window device
' (onto the control whose handle it was given) and the bitmap device (into its raster image).
Namespace Teigha.GraphicsSystem
    Friend Module GsRender
        Private Const Lim As Double = 1000000.0

        Friend Function ActiveSpace(db As DatabaseServices.Database) As DatabaseServices.ObjectId
            Return db.CurrentSpaceId
        End Function

        Private Function HiddenLayers(db As DatabaseServices.Database) As HashSet(Of String)
            Dim h As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each id As DatabaseServices.ObjectId In CType(db.LayerTableId.GetObject(DatabaseServices.OpenMode.ForRead), DatabaseServices.LayerTable)
                Dim l = CType(id.GetObject(DatabaseServices.OpenMode.ForRead), DatabaseServices.LayerTableRecord)
                If l.IsOff OrElse l.IsFrozen Then h.Add(l.Name)
            Next
            Return h
        End Function

        ' The visible entities of a block table record, each with the transform that places it.
        Private Iterator Function Entities(btrId As DatabaseServices.ObjectId, m As Geometry.Matrix3d, hidden As HashSet(Of String)) As IEnumerable(Of Tuple(Of DatabaseServices.Entity, Geometry.Matrix3d))
            For Each id As DatabaseServices.ObjectId In CType(btrId.GetObject(DatabaseServices.OpenMode.ForRead), DatabaseServices.BlockTableRecord)
                Dim e = TryCast(id.GetObject(DatabaseServices.OpenMode.ForRead), DatabaseServices.Entity)
                If e Is Nothing OrElse hidden.Contains(e.Layer) Then Continue For
                Yield Tuple.Create(e, m)
                Dim br = TryCast(e, DatabaseServices.BlockReference)
                If br IsNot Nothing Then
                    For Each t In Entities(br.BlockTableRecord, m * br.BlockTransform, hidden)
                        Yield t
                    Next
                End If
            Next
        End Function

        ''' <summary>Union of the geometric extents of the top-level visible entities of the device's layout.</summary>
        Friend Function SpaceExtents(dev As Device, ByRef mn As Geometry.Point3d, ByRef mx As Geometry.Point3d) As Boolean
            Dim x0 = Double.MaxValue, y0 = Double.MaxValue, x1 = Double.MinValue, y1 = Double.MinValue
            Dim hidden = HiddenLayers(dev.Db)
            For Each id As DatabaseServices.ObjectId In CType(dev.SpaceId.GetObject(DatabaseServices.OpenMode.ForRead), DatabaseServices.BlockTableRecord)
                Dim e = TryCast(id.GetObject(DatabaseServices.OpenMode.ForRead), DatabaseServices.Entity)
                If e Is Nothing OrElse hidden.Contains(e.Layer) Then Continue For
                Dim ext As Geometry.Extents3d
                Try
                    ext = e.GeometricExtents
                Catch ex As Runtime.Exception
                    Continue For
                End Try
                x0 = Math.Min(x0, ext.MinPoint.X) : y0 = Math.Min(y0, ext.MinPoint.Y)
                x1 = Math.Max(x1, ext.MaxPoint.X) : y1 = Math.Max(y1, ext.MaxPoint.Y)
            Next
            If x0 > x1 Then Return False
            mn = New Geometry.Point3d(x0, y0, 0) : mx = New Geometry.Point3d(x1, y1, 0)
            Return True
        End Function

        Private Function Pt(p As Geometry.Point3d, m As Geometry.Matrix3d) As Drawing.PointF
            Dim d = p.TransformBy(m)
            Return New Drawing.PointF(CSng(Math.Max(-Lim, Math.Min(Lim, d.X))), CSng(Math.Max(-Lim, Math.Min(Lim, d.Y))))
        End Function

        ''' <summary>The lines and circles (as 48-sided polygons) of a layout's visible entities, in world coordinates.</summary>
        Friend Function Polylines(db As DatabaseServices.Database, spaceId As DatabaseServices.ObjectId) As List(Of Geometry.Point3d())
            Dim r As New List(Of Geometry.Point3d())
            For Each t In Entities(spaceId, Geometry.Matrix3d.Identity, HiddenLayers(db))
                If TypeOf t.Item1 Is DatabaseServices.Line Then
                    Dim l = CType(t.Item1, DatabaseServices.Line)
                    r.Add({l.StartPoint.TransformBy(t.Item2), l.EndPoint.TransformBy(t.Item2)})
                ElseIf TypeOf t.Item1 Is DatabaseServices.Circle Then
                    Dim c = CType(t.Item1, DatabaseServices.Circle)
                    Dim p(48) As Geometry.Point3d
                    For i = 0 To 48
                        Dim a = i * Math.PI / 24
                        p(i) = New Geometry.Point3d(c.Center.X + c.Radius * Math.Cos(a), c.Center.Y + c.Radius * Math.Sin(a), c.Center.Z).TransformBy(t.Item2)
                    Next
                    r.Add(p)
                End If
            Next
            Return r
        End Function

        Private Sub DrawView(g As Drawing.Graphics, pen As Drawing.Pen, v As View)
            Dim w2d = v.WorldToDeviceMatrix
            For Each pl In Polylines(v.Device.Db, v.Device.SpaceId)
                g.DrawLines(pen, pl.Select(Function(q) Pt(q, w2d)).ToArray())
            Next
            Dim vd As New GraphicsInterface.ViewportDraw With {.Vp = New GraphicsInterface.Viewport With {.View = v},
                .Geom = New GraphicsInterface.ViewportGeometry With {.G = g, .Pen = pen, .ToDevice = w2d}}
            For Each d In v.Drawables
                d.Draw(New GraphicsInterface.WorldDraw(), vd)
            Next
        End Sub

        ''' <summary>Draws every view; the bitmap device keeps a 24-bit bottom-up raster, the window device paints its control.</summary>
        Friend Sub UpdateDevice(dev As Device)
            Dim r = dev.Rect
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Using bmp As New Drawing.Bitmap(r.Width, r.Height, Drawing.Imaging.PixelFormat.Format24bppRgb)
                ' Every line and circle is drawn with this one pen from palette entry 7, whatever
                ' colour the entity or its layer has. The SDK's devices draw each entity in its
                ' own resolved colour.
                Using g = Drawing.Graphics.FromImage(bmp), pen As New Drawing.Pen(dev.Palette(7))
                    g.Clear(dev.BackgroundColor)
                    g.TranslateTransform(-r.X, -r.Y)
                    For Each v In dev.Views
                        If Not Double.IsInfinity(v.Scale) AndAlso Not Double.IsNaN(v.Scale) Then DrawView(g, pen, v)
                    Next
                End Using
                If dev.Properties.Contains("RasterImage") Then
                    Dim stride = (r.Width * 3 + 3) And Not 3
                    Dim bytes(stride * r.Height - 1) As Byte
                    Dim data = bmp.LockBits(New Drawing.Rectangle(0, 0, r.Width, r.Height), Drawing.Imaging.ImageLockMode.ReadOnly, bmp.PixelFormat)
                    For y = 0 To r.Height - 1
                        System.Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, bytes, (r.Height - 1 - y) * stride, stride)
                    Next
                    bmp.UnlockBits(data)
                    dev.Properties.AtPut("RasterImage", New GraphicsInterface.GIRasterImage(bytes))
                Else
                    Dim hwnd = CInt(CType(dev.Properties.At("WindowHWND"), Runtime.RxVariant).Value)
                    Dim ctl = Windows.Forms.Control.FromHandle(New IntPtr(hwnd))
                    If ctl IsNot Nothing Then
                        Using cg = ctl.CreateGraphics()
                            cg.DrawImage(bmp, r.X, r.Y)
                        End Using
                    End If
                End If
            End Using
        End Sub

        ' The view kept with the drawing: the model view record, or the current viewport of a layout.
        Private Function ViewObject(db As DatabaseServices.Database, spaceId As DatabaseServices.ObjectId) As DatabaseServices.DBObject
            If db.TileMode Then Return db.CurrentViewportTableRecordId.GetObject(DatabaseServices.OpenMode.ForRead)
            Dim btr = CType(spaceId.GetObject(DatabaseServices.OpenMode.ForRead), DatabaseServices.BlockTableRecord)
            Return CType(btr.LayoutId.GetObject(DatabaseServices.OpenMode.ForRead), DatabaseServices.Layout).CurrentViewportId.GetObject(DatabaseServices.OpenMode.ForRead)
        End Function

        Friend Function LoadView(v As View) As Boolean
            Dim o = ViewObject(v.Device.Db, v.Device.SpaceId)
            If TypeOf o Is DatabaseServices.ViewportTableRecord Then
                Dim r = CType(o, DatabaseServices.ViewportTableRecord)
                If r.Height <= 0 Then Return False
                v.Cx = r.CenterPoint.X : v.Cy = r.CenterPoint.Y : v.Fh = r.Height : v.Fw = If(r.Width > 0, r.Width, r.Height)
            Else
                Dim p = CType(o, DatabaseServices.Viewport)
                If p.ViewHeight <= 0 Then Return False
                v.Cx = p.ViewCenter.X : v.Cy = p.ViewCenter.Y : v.Fh = p.ViewHeight : v.Fw = If(p.Height > 0, p.ViewHeight * p.Width / p.Height, p.ViewHeight)
            End If
            Return True
        End Function

        Friend Sub StoreView(o As DatabaseServices.DBObject, v As View)
            If TypeOf o Is DatabaseServices.ViewportTableRecord Then
                Dim r = CType(o, DatabaseServices.ViewportTableRecord)
                r.CenterPoint = New Geometry.Point2d(v.Cx, v.Cy) : r.Height = v.Fh : r.Width = v.Fw
            ElseIf TypeOf o Is DatabaseServices.Viewport Then
                Dim p = CType(o, DatabaseServices.Viewport)
                p.ViewCenter = New Geometry.Point2d(v.Cx, v.Cy) : p.ViewHeight = v.Fh : p.Width = v.Fw : p.Height = v.Fh
            End If
        End Sub
    End Module
End Namespace
