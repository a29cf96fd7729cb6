' Stand-in for the Teigha (ODA) drawing SDK, namespace Teigha.DatabaseServices: ids, objects, entities, tables, dictionaries.
Namespace Teigha.DatabaseServices
    Public Enum OpenMode
        ForRead = 0
        ForWrite = 1
    End Enum

    Public Structure Handle
        Private ReadOnly m_value As Long
        Public Sub New(value As Long)
            m_value = value
        End Sub
        Public ReadOnly Property Value As Long
            Get
                Return m_value
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return m_value.ToString("X")
        End Function
    End Structure

    ''' <summary>Points at a live object; OldIdPtr is a process-wide number that New ObjectId(IntPtr) resolves.</summary>
    Public Structure ObjectId
        Private Shared ReadOnly s_registry As New Dictionary(Of Long, WeakReference)
        Private Shared s_next As Long = 1
        Private ReadOnly m_obj As DBObject
        Friend Sub New(obj As DBObject)
            m_obj = obj
        End Sub
        Public Sub New(oldIdPtr As IntPtr)
            SyncLock s_registry
                Dim w As WeakReference = Nothing
                If s_registry.TryGetValue(oldIdPtr.ToInt64(), w) Then m_obj = TryCast(w.Target, DBObject)
            End SyncLock
        End Sub
        Friend Shared Function Register(obj As DBObject) As Long
            SyncLock s_registry
                Dim n = s_next
                s_next += 1
                s_registry(n) = New WeakReference(obj)
                Return n
            End SyncLock
        End Function
        Friend ReadOnly Property Target As DBObject
            Get
                Return m_obj
            End Get
        End Property
        Public Shared ReadOnly Property Null As ObjectId
            Get
                Return New ObjectId()
            End Get
        End Property
        Public ReadOnly Property IsErased As Boolean
            Get
                Return m_obj IsNot Nothing AndAlso m_obj.IsErased
            End Get
        End Property
        Public ReadOnly Property Handle As Handle
            Get
                If m_obj Is Nothing Then Return New Handle(0)
                Return m_obj.Handle
            End Get
        End Property
        Public ReadOnly Property Database As Database
            Get
                If m_obj Is Nothing Then Return Nothing
                Return m_obj.Database
            End Get
        End Property
        Public ReadOnly Property OldIdPtr As IntPtr
            Get
                If m_obj Is Nothing Then Return IntPtr.Zero
                Return New IntPtr(m_obj.Serial)
            End Get
        End Property
        Public Function GetObject(mode As OpenMode) As DBObject
            Return GetObject(mode, False, False)
        End Function
        Public Function GetObject(mode As OpenMode, openErased As Boolean) As DBObject
            Return GetObject(mode, openErased, False)
        End Function
        ''' <summary>
        ''' The mode and forceOpenOnLockedLayer are ignored and no open or closed state is tracked,
        ''' so the same live object comes back for every mode.
        ''' </summary>
        Public Function GetObject(mode As OpenMode, openErased As Boolean, forceOpenOnLockedLayer As Boolean) As DBObject
            If m_obj Is Nothing Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.NullObjectId, "Null object id")
            If m_obj.IsErased AndAlso Not openErased Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.WasErased, "Object was erased")
            Return m_obj
        End Function
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is ObjectId AndAlso CType(obj, ObjectId).m_obj Is m_obj
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return If(m_obj Is Nothing, 0, m_obj.Serial.GetHashCode())
        End Function
        Public Overrides Function ToString() As String
            Return "(" & OldIdPtr.ToInt64().ToString() & ")"
        End Function
    End Structure

    Public Class ObjectIdCollection
        Inherits System.Collections.ObjectModel.Collection(Of ObjectId)
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class DBObject
        Inherits Runtime.RXObject
        Friend ReadOnly Serial As Long
        Friend m_db As Database
        Friend m_handle As Long
        Private m_erased As Boolean
        Private m_xdata As ResultBuffer
        Public Sub New()
            Serial = ObjectId.Register(Me)
        End Sub
        Public ReadOnly Property ObjectId As ObjectId
            Get
                If m_db Is Nothing Then Return ObjectId.Null
                Return New ObjectId(Me)
            End Get
        End Property
        Public ReadOnly Property Id As ObjectId
            Get
                Return ObjectId
            End Get
        End Property
        Public ReadOnly Property Handle As Handle
            Get
                Return New Handle(m_handle)
            End Get
        End Property
        Public ReadOnly Property Database As Database
            Get
                Return m_db
            End Get
        End Property
        Public ReadOnly Property IsErased As Boolean
            Get
                Return m_erased
            End Get
        End Property
        Public Property XData As ResultBuffer
            Get
                Return m_xdata
            End Get
            Set(value As ResultBuffer)
                m_xdata = value
            End Set
        End Property
        ' Erasing only marks the object; owners skip erased objects when listing or saving.
        Public Overridable Sub [Erase]()
            m_erased = True
        End Sub
    End Class

    Public Class Entity
        Inherits DBObject
        Private m_layer As String = "0"
        Private m_color As Teigha.Colors.Color = Teigha.Colors.Color.FromColorIndex(Teigha.Colors.ColorMethod.ByLayer, 256)
        Public Property Layer As String
            Get
                Return m_layer
            End Get
            Set(value As String)
                If m_db IsNot Nothing AndAlso Not m_db.LayerTableInternal.Has(value) Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.KeyNotFound, "Layer not found: " & value)
                m_layer = value
            End Set
        End Property
        Public Property Color As Teigha.Colors.Color
            Get
                Return m_color
            End Get
            Set(value As Teigha.Colors.Color)
                m_color = value
            End Set
        End Property
        Public Property ColorIndex As Integer
            Get
                Return m_color.ColorIndex
            End Get
            Set(value As Integer)
                m_color = Teigha.Colors.Color.FromColorIndex(Teigha.Colors.ColorMethod.ByAci, CShort(value))
            End Set
        End Property
        ' Entities without geometry (hatches, solids, texts here) have no extents.
        Public ReadOnly Property GeometricExtents As Extents3d
            Get
                Dim e As New Extents3d()
                If Not AddExtents(e, Matrix3d.Identity) Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.InvalidExtents, "Invalid extents")
                Return e
            End Get
        End Property
        Friend Overridable Function AddExtents(ByRef e As Extents3d, m As Matrix3d) As Boolean
            Return False
        End Function
    End Class

    Public Class Line
        Inherits Entity
        Public Sub New(pointer1 As Point3d, pointer2 As Point3d)
            StartPoint = pointer1 : EndPoint = pointer2
        End Sub
        Public Property StartPoint As Point3d
        Public Property EndPoint As Point3d
        Friend Overrides Function AddExtents(ByRef e As Extents3d, m As Matrix3d) As Boolean
            e.AddPoint(StartPoint.TransformBy(m)) : e.AddPoint(EndPoint.TransformBy(m))
            Return True
        End Function
    End Class

    Public Class Circle
        Inherits Entity
        Public Sub New(center As Point3d, normal As Vector3d, radius As Double)
            ' The normal is not stored, so every circle is treated as lying parallel to the XY
            ' plane, including in AddExtents; the real Circle keeps the normal it is given.
            Me.Center = center : Me.Radius = radius
        End Sub
        Public Property Center As Point3d
        Public Property Radius As Double
        ' Exact box of the transformed circle (an ellipse under non-uniform scaling).
        Friend Overrides Function AddExtents(ByRef e As Extents3d, m As Matrix3d) As Boolean
            Dim c = Center.TransformBy(m)
            Dim dx = Radius * Math.Sqrt(m(0, 0) ^ 2 + m(0, 1) ^ 2), dy = Radius * Math.Sqrt(m(1, 0) ^ 2 + m(1, 1) ^ 2), dz = Radius * Math.Sqrt(m(2, 0) ^ 2 + m(2, 1) ^ 2)
            e.AddPoint(New Point3d(c.X - dx, c.Y - dy, c.Z - dz)) : e.AddPoint(New Point3d(c.X + dx, c.Y + dy, c.Z + dz))
            Return True
        End Function
    End Class

    Public Class Hatch
        Inherits Entity
    End Class

    Public Class Solid
        Inherits Entity
    End Class

    ' A layout's overall paper-space viewport; the view fields are kept in the XML form.
    Public Class Viewport
        Inherits Entity
        Public Property Number As Integer
        Public Property ViewCenter As Point2d
        Public Property ViewHeight As Double
        Public Property Width As Double
        Public Property Height As Double
    End Class

    ' The model-space view stored with the drawing (kept in the XML form).
    Public Class ViewportTableRecord
        Inherits DBObject
        Public Property CenterPoint As Point2d
        Public Property Height As Double
        Public Property Width As Double
    End Class

    Public Class AttributeDefinition
        Inherits Entity
        Public Property Tag As String = ""
        Public Property TextString As String = ""
        Public Property Position As Point3d
    End Class

    Public Class AttributeReference
        Inherits Entity
        Public Property Tag As String = ""
        Public Property TextString As String = ""
        Public Property Position As Point3d
        ' Takes tag, default text, layer and the definition's position carried through the block transform.
        Public Sub SetAttributeFromBlock(attDef As AttributeDefinition, blockTransform As Matrix3d)
            Tag = attDef.Tag
            TextString = attDef.TextString
            Position = attDef.Position.TransformBy(blockTransform)
            If m_db Is Nothing OrElse m_db.LayerTableInternal.Has(attDef.Layer) Then Layer = attDef.Layer
        End Sub
    End Class

    Public Class AttributeCollection
        Implements IEnumerable(Of ObjectId)
        Private ReadOnly m_ref As BlockReference
        Friend ReadOnly Items As New List(Of AttributeReference)
        Friend Sub New(owner As BlockReference)
            m_ref = owner
        End Sub
        Private Function Live() As List(Of AttributeReference)
            Return Items.Where(Function(a) Not a.IsErased).ToList()
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return Live().Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As ObjectId
            Get
                Return Live()(index).ObjectId
            End Get
        End Property
        Public Function AppendAttribute(attr As AttributeReference) As ObjectId
            Items.Add(attr)
            If m_ref.m_db IsNot Nothing Then m_ref.m_db.AddObject(attr)
            Return attr.ObjectId
        End Function
        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return Live().Select(Function(a) a.ObjectId).ToList().GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class DynamicBlockReferenceProperty
        Private ReadOnly m_ref As BlockReference
        Friend Sub New(owner As BlockReference)
            m_ref = owner
        End Sub
        Public ReadOnly Property PropertyName As String
            Get
                ' A fixed name here, whereas the real property reports the name given to the
                ' parameter in the block definition.
                Return "Visibility1"
            End Get
        End Property
        Public Property Value As Object
            Get
                Dim st = m_ref.DynamicDefinition.VisibilityStates
                If m_ref.VisibilityState = "" AndAlso st.Count > 0 Then Return st(0)
                Return m_ref.VisibilityState
            End Get
            Set(value As Object)
                ' Any string is accepted, with no check against the block's visibility states; the
                ' real property rejects a value outside its allowed list.
                m_ref.VisibilityState = CStr(value)
            End Set
        End Property
    End Class

    Public Class DynamicBlockReferencePropertyCollection
        Implements IEnumerable(Of DynamicBlockReferenceProperty)
        Private ReadOnly m_list As New List(Of DynamicBlockReferenceProperty)
        Friend Sub New(owner As BlockReference)
            Dim d = owner.DynamicDefinition
            ' At most one property is listed here, for visibility, while the real collection holds
            ' every dynamic property of the block, such as its origin.
            If d IsNot Nothing AndAlso d.VisibilityStates.Count > 0 Then m_list.Add(New DynamicBlockReferenceProperty(owner))
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return m_list.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As DynamicBlockReferenceProperty
            Get
                Return m_list(index)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of DynamicBlockReferenceProperty) Implements IEnumerable(Of DynamicBlockReferenceProperty).GetEnumerator
            Return m_list.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class BlockReference
        Inherits Entity
        Private m_btr As BlockTableRecord
        Friend m_dynBtr As BlockTableRecord
        Friend VisibilityState As String = ""
        Private ReadOnly m_atts As AttributeCollection
        Public Sub New(position As Point3d, blockTableRecord As ObjectId)
            m_atts = New AttributeCollection(Me)
            Me.Position = position
            m_btr = TryCast(blockTableRecord.Target, BlockTableRecord)
        End Sub
        Public Property Position As Point3d
        Public Property ScaleFactors As Scale3d = New Scale3d(1, 1, 1)
        Public Property Rotation As Double
        Public ReadOnly Property BlockTableRecord As ObjectId
            Get
                If m_btr Is Nothing Then Return ObjectId.Null
                Return m_btr.ObjectId
            End Get
        End Property
        Friend ReadOnly Property Definition As BlockTableRecord
            Get
                Return m_btr
            End Get
        End Property
        Friend ReadOnly Property DynamicDefinition As BlockTableRecord
            Get
                Return If(m_dynBtr, m_btr)
            End Get
        End Property
        Public ReadOnly Property DynamicBlockTableRecord As ObjectId
            Get
                Dim d = DynamicDefinition
                If d Is Nothing Then Return ObjectId.Null
                Return d.ObjectId
            End Get
        End Property
        Public ReadOnly Property IsDynamicBlock As Boolean
            Get
                Dim d = DynamicDefinition
                Return d IsNot Nothing AndAlso d.IsDynamicBlock
            End Get
        End Property
        Public ReadOnly Property DynamicBlockReferencePropertyCollection As DynamicBlockReferencePropertyCollection
            Get
                Return New DynamicBlockReferencePropertyCollection(Me)
            End Get
        End Property
        Public ReadOnly Property Name As String
            Get
                If m_btr Is Nothing Then Return ""
                Return m_btr.Name
            End Get
        End Property
        Public ReadOnly Property AttributeCollection As AttributeCollection
            Get
                Return m_atts
            End Get
        End Property
        ' Definition space -> world: move the base point to the origin, scale, rotate about Z, move to Position.
        Public ReadOnly Property BlockTransform As Matrix3d
            Get
                Dim org = If(m_btr Is Nothing, Point3d.Origin, m_btr.Origin)
                Dim s As New Matrix3d(New Double() {ScaleFactors.X, 0, 0, 0, 0, ScaleFactors.Y, 0, 0, 0, 0, ScaleFactors.Z, 0, 0, 0, 0, 1})
                Return Matrix3d.Displacement(Position.GetAsVector()) * Matrix3d.Rotation(Rotation, Vector3d.ZAxis, Point3d.Origin) * s * Matrix3d.Displacement(-org.GetAsVector())
            End Get
        End Property
        Friend Overrides Function AddExtents(ByRef e As Extents3d, m As Matrix3d) As Boolean
            If m_btr Is Nothing Then Return False
            Dim t = m * BlockTransform
            Dim any = False
            For Each ent In m_btr.Entities
                If Not ent.IsErased AndAlso ent IsNot Me Then any = ent.AddExtents(e, t) Or any
            Next
            Return any
        End Function
        Public Overrides Sub [Erase]()
            MyBase.Erase()
            For Each a In m_atts.Items : a.Erase() : Next
        End Sub
    End Class

    ''' <summary>Walks a list; reading Current before the first or after the last item fails.</summary>
    Public Class ListEnumerator(Of T)
        Implements IEnumerator(Of T)
        Private ReadOnly m_items As List(Of T)
        Private m_pos As Integer = -1
        Friend Sub New(items As List(Of T))
            m_items = items
        End Sub
        Public ReadOnly Property Current As T Implements IEnumerator(Of T).Current
            Get
                If m_pos < 0 OrElse m_pos >= m_items.Count Then Throw New InvalidOperationException()
                Return m_items(m_pos)
            End Get
        End Property
        Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            If m_pos < m_items.Count Then m_pos += 1
            Return m_pos < m_items.Count
        End Function
        Public Sub Reset() Implements IEnumerator.Reset
            m_pos = -1
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class BlockTableRecordEnumerator
        Inherits ListEnumerator(Of ObjectId)
        Friend Sub New(ids As List(Of ObjectId))
            MyBase.New(ids)
        End Sub
    End Class

    Public Class BlockTableRecord
        Inherits DBObject
        Implements IEnumerable(Of ObjectId)
        Public Shared ReadOnly ModelSpace As String = "*Model_Space"
        Public Shared ReadOnly PaperSpace As String = "*Paper_Space"
        Friend ReadOnly Entities As New List(Of Entity)
        Friend ReadOnly VisibilityStates As New List(Of String)
        Friend m_layout As Layout
        Friend m_dynamic As Boolean
        Public Property Name As String = ""
        Public Property Comments As String = ""
        Public Property Origin As Point3d
        Public Function AppendEntity(entity As Entity) As ObjectId
            Entities.Add(entity)
            If m_db IsNot Nothing Then m_db.AddEntity(entity)
            Return entity.ObjectId
        End Function
        Public ReadOnly Property HasAttributeDefinitions As Boolean
            Get
                Return Entities.Any(Function(e) TypeOf e Is AttributeDefinition AndAlso Not e.IsErased)
            End Get
        End Property
        Public ReadOnly Property IsLayout As Boolean
            Get
                Return m_layout IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property IsDynamicBlock As Boolean
            Get
                Return m_dynamic OrElse VisibilityStates.Count > 0
            End Get
        End Property
        Public ReadOnly Property LayoutId As ObjectId
            Get
                If m_layout Is Nothing Then Return ObjectId.Null
                Return m_layout.ObjectId
            End Get
        End Property
        Public Function GetEnumerator() As BlockTableRecordEnumerator
            Return New BlockTableRecordEnumerator(Entities.Where(Function(e) Not e.IsErased).Select(Function(e) e.ObjectId).ToList())
        End Function
        Private Function GetEnumerator1() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return GetEnumerator()
        End Function
        Private Function GetEnumerator2() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>Named records (blocks, layers) in insertion order; names compare without case.</summary>
    Public MustInherit Class SymbolTable
        Inherits DBObject
        Implements IEnumerable(Of ObjectId)
        Friend ReadOnly Records As New List(Of DBObject)
        Friend MustOverride Function RecordName(rec As DBObject) As String
        Friend Function Find(name As String) As DBObject
            Return Records.FirstOrDefault(Function(r) Not r.IsErased AndAlso String.Equals(RecordName(r), name, StringComparison.OrdinalIgnoreCase))
        End Function
        Public Function Has(name As String) As Boolean
            Return Find(name) IsNot Nothing
        End Function
        Default Public ReadOnly Property Item(name As String) As ObjectId
            Get
                Dim r = Find(name)
                If r Is Nothing Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.KeyNotFound, "Key not found: " & name)
                Return r.ObjectId
            End Get
        End Property
        Friend Function AddRecord(rec As DBObject) As ObjectId
            If Has(RecordName(rec)) Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.DuplicateRecordName, "Duplicate record name: " & RecordName(rec))
            Records.Add(rec)
            If m_db IsNot Nothing Then m_db.AddObject(rec)
            Return rec.ObjectId
        End Function
        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return Records.Where(Function(r) Not r.IsErased).Select(Function(r) r.ObjectId).ToList().GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class BlockTable
        Inherits SymbolTable
        Friend Overrides Function RecordName(rec As DBObject) As String
            Return CType(rec, BlockTableRecord).Name
        End Function
        Public Function Add(value As BlockTableRecord) As ObjectId
            Return AddRecord(value)
        End Function
    End Class

    Public Class LayerTableRecord
        Inherits DBObject
        Public Property Name As String = ""
        Public Property IsOff As Boolean
        Public Property IsFrozen As Boolean
        Public Property Color As Teigha.Colors.Color = Teigha.Colors.Color.FromColorIndex(Teigha.Colors.ColorMethod.ByAci, 7)
    End Class

    Public Class LayerTable
        Inherits SymbolTable
        Friend Overrides Function RecordName(rec As DBObject) As String
            Return CType(rec, LayerTableRecord).Name
        End Function
        Public Function Add(value As LayerTableRecord) As ObjectId
            Return AddRecord(value)
        End Function
    End Class

    Public Structure DBDictionaryEntry
        Private ReadOnly m_key As String
        Private ReadOnly m_value As ObjectId
        Public Sub New(key As String, value As ObjectId)
            m_key = key : m_value = value
        End Sub
        Public ReadOnly Property Key As String
            Get
                Return m_key
            End Get
        End Property
        Public ReadOnly Property Value As ObjectId
            Get
                Return m_value
            End Get
        End Property
    End Structure

    ''' <summary>Keyed objects in insertion order; keys compare without case; enumeration is live, so a change during it fails.</summary>
    Public Class DBDictionary
        Inherits DBObject
        Implements IEnumerable(Of DBDictionaryEntry)
        Friend ReadOnly Entries As New List(Of KeyValuePair(Of String, DBObject))
        Private Function IndexOf(key As String) As Integer
            Return Entries.FindIndex(Function(p) Not p.Value.IsErased AndAlso String.Equals(p.Key, key, StringComparison.OrdinalIgnoreCase))
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return Entries.Where(Function(p) Not p.Value.IsErased).Count()
            End Get
        End Property
        Public Function Contains(key As String) As Boolean
            Return IndexOf(key) >= 0
        End Function
        Public Function GetAt(key As String) As ObjectId
            Dim i = IndexOf(key)
            If i < 0 Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.KeyNotFound, "Key not found: " & key)
            Return Entries(i).Value.ObjectId
        End Function
        Public Function SetAt(key As String, value As DBObject) As ObjectId
            Dim i = IndexOf(key)
            If value.m_db Is Nothing AndAlso m_db IsNot Nothing Then m_db.AddObject(value)
            If i >= 0 Then
                Entries(i) = New KeyValuePair(Of String, DBObject)(key, value)
            Else
                Entries.Add(New KeyValuePair(Of String, DBObject)(key, value))
            End If
            Return value.ObjectId
        End Function
        Public Function Remove(key As String) As ObjectId
            Dim i = IndexOf(key)
            If i < 0 Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.KeyNotFound, "Key not found: " & key)
            Dim o = Entries(i).Value
            Entries.RemoveAt(i)
            Return o.ObjectId
        End Function
        Public Function GetEnumerator() As IEnumerator(Of DBDictionaryEntry) Implements IEnumerable(Of DBDictionaryEntry).GetEnumerator
            Return Entries.Where(Function(p) Not p.Value.IsErased).Select(Function(p) New DBDictionaryEntry(p.Key, p.Value.ObjectId)).GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Xrecord
        Inherits DBObject
        Public Property Data As ResultBuffer
    End Class

    Public Enum DxfCode
        Text = 1
    End Enum

    Public Structure TypedValue
        Private ReadOnly m_code As Short
        Private ReadOnly m_value As Object
        Public Sub New(typeCode As Integer, value As Object)
            m_code = CShort(typeCode) : m_value = value
        End Sub
        Public ReadOnly Property TypeCode As Short
            Get
                Return m_code
            End Get
        End Property
        Public ReadOnly Property Value As Object
            Get
                Return m_value
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return "(" & m_code & "," & Convert.ToString(m_value, Globalization.CultureInfo.InvariantCulture) & ")"
        End Function
    End Structure

    Public Class ResultBufferEnumerator
        Inherits ListEnumerator(Of TypedValue)
        Friend Sub New(values As List(Of TypedValue))
            MyBase.New(values)
        End Sub
    End Class

    Public Class ResultBuffer
        Inherits Runtime.DisposableWrapper
        Implements IEnumerable
        Private ReadOnly m_values As New List(Of TypedValue)
        Public Sub New()
        End Sub
        Public Sub New(ParamArray values As TypedValue())
            m_values.AddRange(values)
        End Sub
        Public Sub Add(value As TypedValue)
            m_values.Add(value)
        End Sub
        Public Function AsArray() As TypedValue()
            Return m_values.ToArray()
        End Function
        Public Function GetEnumerator() As ResultBufferEnumerator
            Return New ResultBufferEnumerator(New List(Of TypedValue)(m_values))
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class
End Namespace
