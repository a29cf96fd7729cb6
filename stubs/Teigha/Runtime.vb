' Stand-in for the Teigha (ODA) drawing SDK, namespace Teigha.Runtime: services, base objects, errors.
Namespace Teigha.Runtime
    Public Class DisposableWrapper
        Implements IDisposable
        Private m_disposed As Boolean
        Public ReadOnly Property IsDisposed As Boolean
            Get
                Return m_disposed
            End Get
        End Property
        ' Disposing a wrapper releases nothing: the live objects stay with their database.
        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            m_disposed = True
        End Sub
    End Class

    Public Class RXObject
        Inherits DisposableWrapper
    End Class

    Public Class Services
        Inherits RXObject
    End Class

    ''' <summary>
    ''' Only these statuses are declared, and they are numbered one after another from OK = 0. Their
    ''' numeric values need not match those of the SDK's much longer ErrorStatus enumeration.
    ''' </summary>
    Public Enum ErrorStatus
        OK = 0
        NotApplicable
        InvalidInput
        KeyNotFound
        DuplicateRecordName
        WasErased
        NullObjectId
        InvalidExtents
        FileNotFound
        FileAccessErr
        FileSharingViolation
        BadDwgHeader
    End Enum

    Public Class Exception
        Inherits System.Exception
        Private ReadOnly m_status As ErrorStatus
        Public Sub New(status As ErrorStatus)
            Me.New(status, status.ToString())
        End Sub
        Public Sub New(status As ErrorStatus, message As String)
            MyBase.New(message)
            m_status = status
        End Sub
        Public ReadOnly Property ErrorStatus As ErrorStatus
            Get
                Return m_status
            End Get
        End Property
    End Class

    Public Class RxVariant
        Inherits RXObject
        Private ReadOnly m_value As Object
        Public Sub New(value As Integer)
            m_value = value
        End Sub
        Public Sub New(value As Boolean)
            m_value = value
        End Sub
        Public Sub New(value As Double)
            m_value = value
        End Sub
        Public Sub New(value As String)
            m_value = value
        End Sub
        Public ReadOnly Property Value As Object
            Get
                Return m_value
            End Get
        End Property
    End Class
End Namespace

' Namespaces the project imports without using a member: one marker type each so the Imports resolve.
Namespace Teigha.TD
    Public NotInheritable Class TDNamespaceMarker
        Private Sub New()
        End Sub
    End Class
End Namespace
Namespace Teigha.LayerFilters
    Public NotInheritable Class LayerFiltersNamespaceMarker
        Private Sub New()
        End Sub
    End Class
End Namespace
Namespace Teigha.LayerManager
    Public NotInheritable Class LayerManagerNamespaceMarker
        Private Sub New()
        End Sub
    End Class
End Namespace
