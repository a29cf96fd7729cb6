' Stand-in for the Teigha (ODA) drawing SDK, namespace Teigha.Geometry: points, vectors, 4x4 matrices, extents.
Namespace Teigha.Geometry
    Public Structure Point2d
        Private ReadOnly m_x, m_y As Double
        Public Sub New(x As Double, y As Double)
            m_x = x : m_y = y
        End Sub
        Public ReadOnly Property X As Double
            Get
                Return m_x
            End Get
        End Property
        Public ReadOnly Property Y As Double
            Get
                Return m_y
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "({0},{1})", m_x, m_y)
        End Function
    End Structure

    Public Structure Vector3d
        Private ReadOnly m_x, m_y, m_z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            m_x = x : m_y = y : m_z = z
        End Sub
        Public ReadOnly Property X As Double
            Get
                Return m_x
            End Get
        End Property
        Public ReadOnly Property Y As Double
            Get
                Return m_y
            End Get
        End Property
        Public ReadOnly Property Z As Double
            Get
                Return m_z
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(m_x * m_x + m_y * m_y + m_z * m_z)
            End Get
        End Property
        Public Shared ReadOnly Property ZAxis As Vector3d
            Get
                Return New Vector3d(0, 0, 1)
            End Get
        End Property
        ' A vector ignores the translation part of the matrix.
        Public Function TransformBy(m As Matrix3d) As Vector3d
            Return New Vector3d(m(0, 0) * m_x + m(0, 1) * m_y + m(0, 2) * m_z, m(1, 0) * m_x + m(1, 1) * m_y + m(1, 2) * m_z, m(2, 0) * m_x + m(2, 1) * m_y + m(2, 2) * m_z)
        End Function
        Public Shared Operator -(a As Vector3d) As Vector3d
            Return New Vector3d(-a.m_x, -a.m_y, -a.m_z)
        End Operator
        Public Shared Operator /(a As Vector3d, s As Double) As Vector3d
            Return New Vector3d(a.m_x / s, a.m_y / s, a.m_z / s)
        End Operator
        Public Overrides Function ToString() As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "({0},{1},{2})", m_x, m_y, m_z)
        End Function
    End Structure

    Public Structure Point3d
        Private ReadOnly m_x, m_y, m_z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            m_x = x : m_y = y : m_z = z
        End Sub
        Public ReadOnly Property X As Double
            Get
                Return m_x
            End Get
        End Property
        Public ReadOnly Property Y As Double
            Get
                Return m_y
            End Get
        End Property
        Public ReadOnly Property Z As Double
            Get
                Return m_z
            End Get
        End Property
        Public ReadOnly Property Coordinate(index As Integer) As Double
            Get
                Select Case index
                    Case 0 : Return m_x
                    Case 1 : Return m_y
                    Case 2 : Return m_z
                End Select
                Throw New IndexOutOfRangeException()
            End Get
        End Property
        Public Shared ReadOnly Property Origin As Point3d
            Get
                Return New Point3d(0, 0, 0)
            End Get
        End Property
        Public Function GetAsVector() As Vector3d
            Return New Vector3d(m_x, m_y, m_z)
        End Function
        ' Full homogeneous transform: a projective matrix divides by w.
        Public Function TransformBy(m As Matrix3d) As Point3d
            Dim x = m(0, 0) * m_x + m(0, 1) * m_y + m(0, 2) * m_z + m(0, 3)
            Dim y = m(1, 0) * m_x + m(1, 1) * m_y + m(1, 2) * m_z + m(1, 3)
            Dim z = m(2, 0) * m_x + m(2, 1) * m_y + m(2, 2) * m_z + m(2, 3)
            Dim w = m(3, 0) * m_x + m(3, 1) * m_y + m(3, 2) * m_z + m(3, 3)
            If w <> 0 AndAlso w <> 1 Then Return New Point3d(x / w, y / w, z / w)
            Return New Point3d(x, y, z)
        End Function
        Public Shared Operator +(p As Point3d, v As Vector3d) As Point3d
            Return New Point3d(p.m_x + v.X, p.m_y + v.Y, p.m_z + v.Z)
        End Operator
        Public Shared Operator -(p As Point3d, v As Vector3d) As Point3d
            Return New Point3d(p.m_x - v.X, p.m_y - v.Y, p.m_z - v.Z)
        End Operator
        Public Shared Operator -(a As Point3d, b As Point3d) As Vector3d
            Return New Vector3d(a.m_x - b.m_x, a.m_y - b.m_y, a.m_z - b.m_z)
        End Operator
        Public Shared Operator *(m As Matrix3d, p As Point3d) As Point3d
            Return p.TransformBy(m)
        End Operator
        ''' <summary>
        ''' Coordinates are compared exactly here, so two points that differ only by rounding are
        ''' unequal. The library's operator compares them within the global tolerance instead.
        ''' </summary>
        Public Shared Operator =(a As Point3d, b As Point3d) As Boolean
            Return a.m_x = b.m_x AndAlso a.m_y = b.m_y AndAlso a.m_z = b.m_z
        End Operator
        Public Shared Operator <>(a As Point3d, b As Point3d) As Boolean
            Return Not a = b
        End Operator
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is Point3d AndAlso CType(obj, Point3d) = Me
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return m_x.GetHashCode() Xor (m_y.GetHashCode() << 1) Xor (m_z.GetHashCode() << 2)
        End Function
        Public Overrides Function ToString() As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "({0},{1},{2})", m_x, m_y, m_z)
        End Function
    End Structure

    Public Structure Scale3d
        Private ReadOnly m_x, m_y, m_z As Double
        Public Sub New(factor As Double)
            Me.New(factor, factor, factor)
        End Sub
        Public Sub New(x As Double, y As Double, z As Double)
            m_x = x : m_y = y : m_z = z
        End Sub
        Public ReadOnly Property X As Double
            Get
                Return m_x
            End Get
        End Property
        Public ReadOnly Property Y As Double
            Get
                Return m_y
            End Get
        End Property
        Public ReadOnly Property Z As Double
            Get
                Return m_z
            End Get
        End Property
    End Structure

    ''' <summary>4x4 matrix acting on column vectors (p' = M p); m(row, column).</summary>
    Public Structure Matrix3d
        Private m_v As Double()
        Public Sub New(values As Double())
            If values Is Nothing OrElse values.Length <> 16 Then Throw New ArgumentException("16 values expected")
            m_v = CType(values.Clone(), Double())
        End Sub
        ' A default (never set) structure acts as the identity.
        Default Public ReadOnly Property Item(row As Integer, column As Integer) As Double
            Get
                If m_v Is Nothing Then Return If(row = column, 1.0, 0.0)
                Return m_v(row * 4 + column)
            End Get
        End Property
        Public Function ToArray() As Double()
            Dim a(15) As Double
            For i = 0 To 15 : a(i) = Me(i \ 4, i Mod 4) : Next
            Return a
        End Function
        Public Shared ReadOnly Property Identity As Matrix3d
            Get
                Return New Matrix3d(New Double() {1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1})
            End Get
        End Property
        Public Shared Function Displacement(v As Vector3d) As Matrix3d
            Return New Matrix3d(New Double() {1, 0, 0, v.X, 0, 1, 0, v.Y, 0, 0, 1, v.Z, 0, 0, 0, 1})
        End Function
        ' Right-handed rotation of angle radians about the axis through center.
        Public Shared Function Rotation(angle As Double, axis As Vector3d, center As Point3d) As Matrix3d
            Dim l = axis.Length
            Dim x = axis.X / l, y = axis.Y / l, z = axis.Z / l
            Dim c = Math.Cos(angle), s = Math.Sin(angle), t = 1 - c
            Dim r As New Matrix3d(New Double() {t * x * x + c, t * x * y - s * z, t * x * z + s * y, 0,
                                                 t * x * y + s * z, t * y * y + c, t * y * z - s * x, 0,
                                                 t * x * z - s * y, t * y * z + s * x, t * z * z + c, 0,
                                                 0, 0, 0, 1})
            Return Displacement(center.GetAsVector()) * r * Displacement(-center.GetAsVector())
        End Function
        Public Shared Operator *(a As Matrix3d, b As Matrix3d) As Matrix3d
            Dim r(15) As Double
            For i = 0 To 3
                For j = 0 To 3
                    Dim s As Double = 0
                    For k = 0 To 3 : s += a(i, k) * b(k, j) : Next
                    r(i * 4 + j) = s
                Next
            Next
            Return New Matrix3d(r)
        End Operator
        ' Gauss-Jordan with partial pivoting; a singular matrix throws.
        Public Function Inverse() As Matrix3d
            Dim a = ToArray()
            Dim r = Identity.ToArray()
            For col = 0 To 3
                Dim piv = col
                For row = col + 1 To 3
                    If Math.Abs(a(row * 4 + col)) > Math.Abs(a(piv * 4 + col)) Then piv = row
                Next
                If Math.Abs(a(piv * 4 + col)) < 1.0E-300 Then Throw New Teigha.Runtime.Exception(Teigha.Runtime.ErrorStatus.NotApplicable, "Singular matrix")
                If piv <> col Then
                    For k = 0 To 3
                        Dim t = a(col * 4 + k) : a(col * 4 + k) = a(piv * 4 + k) : a(piv * 4 + k) = t
                        t = r(col * 4 + k) : r(col * 4 + k) = r(piv * 4 + k) : r(piv * 4 + k) = t
                    Next
                End If
                Dim d = a(col * 4 + col)
                For k = 0 To 3
                    a(col * 4 + k) /= d : r(col * 4 + k) /= d
                Next
                For row = 0 To 3
                    If row <> col Then
                        Dim f = a(row * 4 + col)
                        If f <> 0 Then
                            For k = 0 To 3
                                a(row * 4 + k) -= f * a(col * 4 + k) : r(row * 4 + k) -= f * r(col * 4 + k)
                            Next
                        End If
                    End If
                Next
            Next
            Return New Matrix3d(r)
        End Function
        Public Overrides Function ToString() As String
            Return "(" & String.Join(",", ToArray().Select(Function(d) d.ToString(Globalization.CultureInfo.InvariantCulture))) & ")"
        End Function
    End Structure

    Public Structure Extents3d
        Private m_min, m_max As Point3d
        Private m_set As Boolean
        Public Sub New(min As Point3d, max As Point3d)
            m_min = min : m_max = max : m_set = True
        End Sub
        Public ReadOnly Property MinPoint As Point3d
            Get
                Return m_min
            End Get
        End Property
        Public ReadOnly Property MaxPoint As Point3d
            Get
                Return m_max
            End Get
        End Property
        Public Sub AddPoint(p As Point3d)
            If Not m_set Then
                m_min = p : m_max = p : m_set = True
            Else
                m_min = New Point3d(Math.Min(m_min.X, p.X), Math.Min(m_min.Y, p.Y), Math.Min(m_min.Z, p.Z))
                m_max = New Point3d(Math.Max(m_max.X, p.X), Math.Max(m_max.Y, p.Y), Math.Max(m_max.Z, p.Z))
            End If
        End Sub
        Public Sub AddExtents(e As Extents3d)
            If Not e.m_set Then Return
            AddPoint(e.m_min) : AddPoint(e.m_max)
        End Sub
        ' The eight corners are transformed and the box is rebuilt around them.
        Public Sub TransformBy(m As Matrix3d)
            If Not m_set Then Return
            Dim a = m_min, b = m_max
            m_set = False
            For i = 0 To 7
                AddPoint(New Point3d(If((i And 1) = 0, a.X, b.X), If((i And 2) = 0, a.Y, b.Y), If((i And 4) = 0, a.Z, b.Z)).TransformBy(m))
            Next
        End Sub
        Public Overrides Function ToString() As String
            Return "(" & m_min.ToString() & "," & m_max.ToString() & ")"
        End Function
    End Structure

    Public Class BoundBlock3d
        Implements IDisposable
        Private m_min, m_max As Point3d
        Public Function [Set](min As Point3d, max As Point3d) As BoundBlock3d
            m_min = min : m_max = max
            Return Me
        End Function
        Public Function GetMinimumPoint() As Point3d
            Return m_min
        End Function
        Public Function GetMaximumPoint() As Point3d
            Return m_max
        End Function
        ''' <summary>
        ''' Dispose does nothing in this stub, whereas the library's class releases the native
        ''' object it wraps.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Point3dCollection
        Inherits System.Collections.ObjectModel.Collection(Of Point3d)
        Implements IDisposable
        ''' <summary>
        ''' Dispose does nothing in this stub, whereas the library's collection releases the native
        ''' object it wraps.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
