' Provides temporary on-screen graphics for interactive selection in a Teigha viewer: a
' non-persistent drawable base, a rubber-band rectangle drawn aligned to the screen, and a
' selection reactor that collects picked entity ids. RectFram attaches to a View through its own
' direct-render model. Each setValue moves the dragged corner and notifies that model so the
' rectangle redraws. SR receives drawable descriptors during selection and adds the ids of
' top-level entities under the given space to a collection owned by the caller.
Imports Teigha.Runtime
Imports Teigha.Colors
Imports Teigha.DatabaseServices
Imports Teigha.GraphicsSystem
Imports Teigha.GraphicsInterface
Imports Teigha.Geometry
Imports Teigha

Namespace OdViewExMgd
''' <summary>
''' A drawable that is not persistent and has a null ObjectId. SubWorldDraw returns False, so
''' drawing is left to SubViewportDraw, which subclasses override.
''' </summary>
Public Class DrawableImp
    Inherits Drawable
    Public Sub New()
    End Sub
    Protected Overrides Sub SubViewportDraw(ByVal vd As ViewportDraw)
    End Sub
    Protected Overrides Function SubSetAttributes(ByVal traits As DrawableTraits) As Integer
        Return 0
    End Function
    Protected Overrides Function SubViewportDrawLogicalFlags(ByVal vd As ViewportDraw) As Integer
        Return 0
    End Function
    Protected Overrides Function SubWorldDraw(ByVal wd As WorldDraw) As Boolean
        Return False
    End Function
    Public Overrides ReadOnly Property IsPersistent() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property Id() As ObjectId
        Get
            Return New ObjectId()
        End Get
    End Property

End Class
Friend Class RectFram
    Inherits DrawableImp
    Private [mod] As Model
    ''' <summary>
    ''' Corner 0 is the anchor and corner 2 is the dragged point; corners 1 and 3 are recomputed
    ''' from those two on each draw.
    ''' </summary>
    Private m_pts As Point3dCollection = New Point3dCollection()
    Public Sub New()
        m_pts.Add(New Point3d())
        m_pts.Add(New Point3d())
        m_pts.Add(New Point3d())
        m_pts.Add(New Point3d())
    End Sub
    Public Sub New(ByVal pt As Point3d)
        m_pts.Add(pt)
        m_pts.Add(pt)
        m_pts.Add(pt)
        m_pts.Add(pt)
    End Sub

    Protected Overrides Sub SubViewportDraw(ByVal vd As ViewportDraw)
        Using vp As Teigha.GraphicsInterface.Viewport = vd.Viewport, geom As ViewportGeometry = vd.Geometry
            vd.SubEntityTraits.FillType = FillType.FillNever
            ' In eye space, anchor (0,0) and dragged point (4,3) give corners (0,3) and (4,0).
            ' These are then mapped back to world space, so the rectangle stays aligned to the
            ' screen whatever the view orientation.
            Dim eyeXform As Matrix3d = vp.WorldToEyeTransform
            Dim pt As Point3d = eyeXform * m_pts(0)
            Dim pt2 As Point3d = eyeXform * m_pts(2)
            m_pts(1) = New Point3d(pt.X, pt2.Y, pt2.Z)
            m_pts(3) = New Point3d(pt2.X, pt.Y, pt2.Z)
            eyeXform = vp.EyeToWorldTransform
            m_pts(1) = m_pts(1).TransformBy(eyeXform)
            m_pts(3) = m_pts(3).TransformBy(eyeXform)
            geom.Polygon(m_pts)
        End Using
    End Sub

    Public Sub setValue(ByVal pt As Point3d)
        m_pts(2) = pt
        If (Not [mod] Is Nothing) Then
            [mod].OnModified(Me, Nothing)
        End If
    End Sub

    Public ReadOnly Property BasePoint() As Point3d
        Get
            Return m_pts(0)
        End Get
    End Property

    Public Sub Add(ByVal pView As View)
        If ([mod] Is Nothing) Then
            ' The model is created once, on the first Add. Until then, setValue only stores the
            ' point and triggers no redraw.
            [mod] = pView.Device.CreateModel()
            [mod].RenderType = RenderType.Direct
        End If
        pView.Add(Me, [mod])
    End Sub

End Class


Friend Class SR
    Inherits Teigha.GraphicsSystem.SelectionReactor
    Dim selected2 As ObjectIdCollection
    Dim spaceId As ObjectId

    Public Sub New(ByVal s As ObjectIdCollection, ByVal id As ObjectId)
        Me.spaceId = id
        Me.selected2 = s
    End Sub

    Public Overrides Function Selected(ByVal pDrawableDesc As Teigha.GraphicsSystem.DrawableDesc) As Boolean
        Dim pDrawableDesc1 As DrawableDesc = pDrawableDesc

        ' This climbs to the ancestor whose parent has no parent, which is the entity sitting
        ' directly under the top-level space.
        If Not pDrawableDesc1.Parent Is Nothing Then
            While Not pDrawableDesc1.Parent.Parent Is Nothing
                pDrawableDesc1 = pDrawableDesc1.Parent
            End While
            ' Only persistent entities whose parent is the given space are collected.
            If pDrawableDesc1.PersistId <> IntPtr.Zero AndAlso pDrawableDesc1.Parent.PersistId = spaceId.OldIdPtr Then

                ' Marking the entity to skip stops its sub-drawables from being reported again.
                pDrawableDesc1.MarkedToSkip = True

                Dim oid As New ObjectId(pDrawableDesc1.PersistId)

                If Not selected2.Contains(oid) Then selected2.Add(oid)

            End If

            ' True is returned for any descriptor that has a parent, even when nothing was
            ' collected.
            Return True
        End If

        Return False
    End Function
    Public Overrides Function Selected(pthNode As PathNode, viewInfo As Teigha.GraphicsInterface.Viewport) As SelectionReactorResult
        ' This overload returns a fixed result, whatever its arguments are.
        Return CType(&H80000000, Teigha.GraphicsSystem.SelectionReactorResult)

    End Function

End Class
End Namespace
