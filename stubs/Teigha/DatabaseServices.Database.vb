' Stand-in for the Teigha (ODA) drawing SDK, namespace Teigha.DatabaseServices: the in-memory Database, transactions and layouts.
Namespace Teigha.DatabaseServices
    Public Enum FileOpenMode
        OpenForReadAndWriteNoShare = 2
        OpenForReadAndAllShare = 3
    End Enum

    Public Enum DwgVersion
        AC1018 = 25
        AC1021 = 27
        AC1024 = 29
        AC1027 = 31
        AC1032 = 33
    End Enum

    Public Class HostApplicationServices
        Public Shared Property WorkingDatabase As Database
    End Class

    ''' <summary>Transactions hand out the live objects: Commit, Abort and Dispose all keep the changes made.</summary>
    Public Class Transaction
        Inherits Runtime.DisposableWrapper
        ''' <summary>
        ''' The mode is passed on but ignored by ObjectId.GetObject, so an object opened ForRead can
        ''' still be changed here, whereas the real SDK throws NotOpenForWrite when such an object
        ''' is modified.
        ''' </summary>
        Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            Return id.GetObject(mode, False, False)
        End Function
        Public Function GetObject(id As ObjectId, mode As OpenMode, openErased As Boolean) As DBObject
            Return id.GetObject(mode, openErased, False)
        End Function
        Public Function GetObject(id As ObjectId, mode As OpenMode, openErased As Boolean, forceOpenOnLockedLayer As Boolean) As DBObject
            Return id.GetObject(mode, openErased, forceOpenOnLockedLayer)
        End Function
        ''' <summary>
        ''' Empty body: the transaction never takes ownership of the new object, while the real call
        ''' registers it so that an aborted transaction removes it again.
        ''' </summary>
        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
        End Sub
        Public Sub Commit()
        End Sub
        ''' <summary>
        ''' A real Teigha transaction undoes its changes on Abort, and also on Dispose without a
        ''' Commit.
        ''' </summary>
        Public Sub Abort()
        End Sub
    End Class

    Public Class TransactionManager
        Inherits Runtime.DisposableWrapper
        Public Function StartTransaction() As Transaction
            Return New Transaction()
        End Function
    End Class

    Public Class Layout
        Inherits DBObject
        Friend m_btr As BlockTableRecord
        Friend ReadOnly OverallViewport As New Viewport() With {.Number = 1}
        Public Property LayoutName As String = ""
        Public Property TabOrder As Integer
        Public ReadOnly Property ModelType As Boolean
            Get
                Return m_btr IsNot Nothing AndAlso String.Equals(m_btr.Name, BlockTableRecord.ModelSpace, StringComparison.OrdinalIgnoreCase)
            End Get
        End Property
        Public ReadOnly Property BlockTableRecordId As ObjectId
            Get
                Return m_btr.ObjectId
            End Get
        End Property
        ' The drawings here hold no floating viewports.
        Public Function GetViewports() As ObjectIdCollection
            Return New ObjectIdCollection()
        End Function
        Public ReadOnly Property CurrentViewportId As ObjectId
            Get
                Return OverallViewport.ObjectId
            End Get
        End Property
        ' Box of the layout's entities, from the origin when it holds none.
        Public ReadOnly Property Extents As Extents3d
            Get
                Dim e As New Extents3d()
                For Each ent In m_btr.Entities
                    If Not ent.IsErased Then ent.AddExtents(e, Matrix3d.Identity)
                Next
                If e.MinPoint = e.MaxPoint AndAlso e.MinPoint = Point3d.Origin Then e.AddPoint(Point3d.Origin)
                Return e
            End Get
        End Property
    End Class

    ''' <summary>Works on the layouts of HostApplicationServices.WorkingDatabase.</summary>
    Public Class LayoutManager
        Inherits Runtime.RXObject
        Private ReadOnly m_db As Database
        Friend Sub New(db As Database)
            m_db = db
        End Sub
        Public Shared ReadOnly Property Current As LayoutManager
            Get
                Dim db = HostApplicationServices.WorkingDatabase
                If db Is Nothing Then Return Nothing
                Return db.LayoutManagerInternal
            End Get
        End Property
        Public Property CurrentLayout As String
            Get
                Return If(m_db.CurrentLayoutInternal Is Nothing, "", m_db.CurrentLayoutInternal.LayoutName)
            End Get
            Set(value As String)
                Dim l = m_db.FindLayout(value)
                If l Is Nothing Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.KeyNotFound, "Layout not found: " & value)
                m_db.CurrentLayoutInternal = l
            End Set
        End Property
        Public Function CreateLayout(name As String) As ObjectId
            If m_db.FindLayout(name) IsNot Nothing Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.DuplicateRecordName, "Layout exists: " & name)
            Return m_db.AddLayout(name, m_db.Layouts.Select(Function(l) l.TabOrder).DefaultIfEmpty(0).Max() + 1, 0).ObjectId
        End Function
        ' Model and the last paper-space layout cannot be deleted; the tabs after it move down by one.
        Public Sub DeleteLayout(name As String)
            Dim l = m_db.FindLayout(name)
            If l Is Nothing Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.KeyNotFound, "Layout not found: " & name)
            If l.ModelType OrElse m_db.Layouts.Where(Function(x) Not x.ModelType).Count() <= 1 Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.NotApplicable, "Layout cannot be deleted: " & name)
            m_db.LayoutDictionaryInternal.Remove(l.LayoutName)
            l.Erase() : l.m_btr.Erase()
            For Each ent In l.m_btr.Entities : ent.Erase() : Next
            For Each x In m_db.Layouts
                If x.TabOrder > l.TabOrder Then x.TabOrder -= 1
            Next
            If m_db.CurrentLayoutInternal Is l Then m_db.CurrentLayoutInternal = m_db.Layouts.OrderBy(Function(x) x.TabOrder).FirstOrDefault(Function(x) x.TabOrder >= l.TabOrder AndAlso Not x.ModelType)
            If m_db.CurrentLayoutInternal Is Nothing Then m_db.CurrentLayoutInternal = m_db.Layouts.OrderBy(Function(x) x.TabOrder).Last()
        End Sub
    End Class

    ''' <summary>
    ''' In-memory drawing. ReadDwgFile / Save / SaveAs use the plain XML form of DrawingXml.vb; the file
    ''' is only open while it is read or written.
    ''' </summary>
    Public Class Database
        Inherits Runtime.RXObject
        Friend NextHandle As Long = 1
        Private m_blockTable As BlockTable
        Private m_layerTable As LayerTable
        Private m_nod As DBDictionary
        Private m_layoutDict As DBDictionary
        Private m_vpRecord As ViewportTableRecord
        Private m_lm As LayoutManager
        Private m_current As Layout
        Private m_filename As String = ""
        Private m_version As DwgVersion = DwgVersion.AC1032

        Public Sub New()
            Me.New(True, True)
        End Sub
        ' With buildDefaultDrawing the database holds layer 0, Model and Layout1; otherwise it waits for ReadDwgFile.
        Public Sub New(buildDefaultDrawing As Boolean, noDocument As Boolean)
            Reset()
            If buildDefaultDrawing Then BuildDefault()
        End Sub
        Friend Sub Reset(Optional startHandle As Long = 1)
            NextHandle = startHandle
            m_blockTable = New BlockTable() : AddObject(m_blockTable)
            m_layerTable = New LayerTable() : AddObject(m_layerTable)
            m_nod = New DBDictionary() : AddObject(m_nod)
            m_layoutDict = New DBDictionary()
            m_nod.SetAt("ACAD_LAYOUT", m_layoutDict)
            m_vpRecord = New ViewportTableRecord() : AddObject(m_vpRecord)
            m_lm = New LayoutManager(Me)
            m_current = Nothing
        End Sub
        Friend Sub BuildDefault()
            If Not m_layerTable.Has("0") Then m_layerTable.Add(New LayerTableRecord() With {.Name = "0"})
            If FindLayout("Model") Is Nothing Then AddLayout("Model", 0, 0)
            If Not Layouts.Any(Function(l) Not l.ModelType) Then AddLayout("Layout1", 1, 0)
            If m_current Is Nothing Then m_current = FindLayout("Model")
        End Sub

        Friend Sub AddObject(obj As DBObject)
            obj.m_db = Me
            If obj.m_handle = 0 Then
                obj.m_handle = NextHandle
                NextHandle += 1
            ElseIf obj.m_handle >= NextHandle Then
                NextHandle = obj.m_handle + 1
            End If
        End Sub
        Friend Sub AddEntity(ent As Entity)
            AddObject(ent)
            Dim br = TryCast(ent, BlockReference)
            If br IsNot Nothing Then
                For Each a In br.AttributeCollection.Items : AddObject(a) : Next
            End If
        End Sub
        ' Model gets *Model_Space; the first paper layout *Paper_Space, the next ones *Paper_Space0, 1...
        Friend Function AddLayout(name As String, tab As Integer, handle As Long) As Layout
            Dim btrName As String
            If String.Equals(name, "Model", StringComparison.OrdinalIgnoreCase) AndAlso Not m_blockTable.Has(BlockTableRecord.ModelSpace) Then
                btrName = BlockTableRecord.ModelSpace
            ElseIf Not m_blockTable.Has(BlockTableRecord.PaperSpace) Then
                btrName = BlockTableRecord.PaperSpace
            Else
                Dim n = 0
                While m_blockTable.Has(BlockTableRecord.PaperSpace & n) : n += 1 : End While
                btrName = BlockTableRecord.PaperSpace & n
            End If
            Dim btr As New BlockTableRecord() With {.Name = btrName}
            m_blockTable.Add(btr)
            Dim l As New Layout() With {.LayoutName = name, .TabOrder = tab}
            l.m_handle = handle
            l.m_btr = btr : btr.m_layout = l
            m_layoutDict.SetAt(name, l)
            AddObject(l.OverallViewport)
            Return l
        End Function
        Friend Function FindLayout(name As String) As Layout
            Return Layouts.FirstOrDefault(Function(l) String.Equals(l.LayoutName, name, StringComparison.OrdinalIgnoreCase))
        End Function
        Friend ReadOnly Property Layouts As List(Of Layout)
            Get
                Return m_layoutDict.Entries.Select(Function(p) TryCast(p.Value, Layout)).Where(Function(l) l IsNot Nothing AndAlso Not l.IsErased).ToList()
            End Get
        End Property
        Friend ReadOnly Property BlockTableInternal As BlockTable
            Get
                Return m_blockTable
            End Get
        End Property
        Friend ReadOnly Property LayerTableInternal As LayerTable
            Get
                Return m_layerTable
            End Get
        End Property
        Friend ReadOnly Property NamedObjectsInternal As DBDictionary
            Get
                Return m_nod
            End Get
        End Property
        Friend ReadOnly Property LayoutDictionaryInternal As DBDictionary
            Get
                Return m_layoutDict
            End Get
        End Property
        Friend ReadOnly Property LayoutManagerInternal As LayoutManager
            Get
                Return m_lm
            End Get
        End Property
        Friend Property CurrentLayoutInternal As Layout
            Get
                Return m_current
            End Get
            Set(value As Layout)
                m_current = value
            End Set
        End Property
        Friend ReadOnly Property ViewportRecordInternal As ViewportTableRecord
            Get
                Return m_vpRecord
            End Get
        End Property
        Friend Property FileVersionInternal As DwgVersion
            Get
                Return m_version
            End Get
            Set(value As DwgVersion)
                m_version = value
            End Set
        End Property

        Public ReadOnly Property BlockTableId As ObjectId
            Get
                Return m_blockTable.ObjectId
            End Get
        End Property
        Public ReadOnly Property LayerTableId As ObjectId
            Get
                Return m_layerTable.ObjectId
            End Get
        End Property
        Public ReadOnly Property LayoutDictionaryId As ObjectId
            Get
                Return m_layoutDict.ObjectId
            End Get
        End Property
        Public ReadOnly Property NamedObjectsDictionaryId As ObjectId
            Get
                Return m_nod.ObjectId
            End Get
        End Property
        ' The block of the current layout (model space when Model is current).
        Public ReadOnly Property CurrentSpaceId As ObjectId
            Get
                If m_current IsNot Nothing Then Return m_current.BlockTableRecordId
                If m_blockTable.Has(BlockTableRecord.ModelSpace) Then Return m_blockTable(BlockTableRecord.ModelSpace)
                Return ObjectId.Null
            End Get
        End Property
        Public ReadOnly Property TileMode As Boolean
            Get
                Return m_current Is Nothing OrElse m_current.ModelType
            End Get
        End Property
        Public ReadOnly Property CurrentViewportTableRecordId As ObjectId
            Get
                Return m_vpRecord.ObjectId
            End Get
        End Property
        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return New TransactionManager()
            End Get
        End Property
        Public ReadOnly Property Filename As String
            Get
                Return m_filename
            End Get
        End Property
        Public ReadOnly Property OriginalFileVersion As DwgVersion
            Get
                Return m_version
            End Get
        End Property

        ''' <summary>
        ''' allowCPConversion and password are ignored here, while the real call uses the password
        ''' to open an encrypted drawing.
        ''' </summary>
        Public Sub ReadDwgFile(fileName As String, mode As FileOpenMode, allowCPConversion As Boolean, password As String)
            Dim share = If(mode = FileOpenMode.OpenForReadAndAllShare, IO.FileShare.ReadWrite, IO.FileShare.None)
            Dim doc As XDocument
            Try
                Using fs As New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read, share)
                    doc = XDocument.Load(fs)
                End Using
            Catch ex As IO.FileNotFoundException
                Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.FileNotFound, "File not found: " & fileName)
            Catch ex As IO.DirectoryNotFoundException
                Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.FileNotFound, "File not found: " & fileName)
            Catch ex As UnauthorizedAccessException
                Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.FileAccessErr, "File access error: " & fileName)
            Catch ex As Xml.XmlException
                Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.BadDwgHeader, "Not a drawing file: " & fileName)
            Catch ex As IO.IOException
                Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.FileSharingViolation, "File sharing violation: " & fileName)
            End Try
            If doc.Root Is Nothing OrElse doc.Root.Name.LocalName <> "drawing" Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.BadDwgHeader, "Not a drawing file: " & fileName)
            DrawingXml.Read(Me, doc.Root)
            m_filename = IO.Path.GetFullPath(fileName)
        End Sub

        Public Sub Save()
            If m_filename = "" Then Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.FileAccessErr, "The database has no file name")
            WriteFile(m_filename, m_version)
        End Sub
        Public Sub SaveAs(fileName As String, version As DwgVersion)
            WriteFile(fileName, version)
            m_filename = IO.Path.GetFullPath(fileName)
        End Sub
        ' The file is opened without sharing, so a file held by another process gives FileSharingViolation.
        Private Sub WriteFile(fileName As String, version As DwgVersion)
            Dim doc = DrawingXml.Write(Me, version)
            Try
                Using fs As New IO.FileStream(fileName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.None)
                    fs.SetLength(0)
                    doc.Save(fs)
                End Using
            Catch ex As UnauthorizedAccessException
                Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.FileAccessErr, "File access error: " & fileName)
            Catch ex As IO.DirectoryNotFoundException
                Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.FileAccessErr, "File access error: " & fileName)
            Catch ex As IO.IOException
                Throw New Teigha.Runtime.Exception(Runtime.ErrorStatus.FileSharingViolation, "File sharing violation: " & fileName)
            End Try
        End Sub
    End Class
End Namespace
