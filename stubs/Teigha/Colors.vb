' Stand-in for the Teigha (ODA) drawing SDK, namespace Teigha.Colors: AutoCAD colour index (ACI) colours.
Namespace Teigha.Colors
    ''' <summary>
    ''' Only four methods exist in this stub. The library's ColorMethod also has ByColor (&amp;HC2),
    ''' ByPen, Foreground and others.
    ''' </summary>
    Public Enum ColorMethod
        ByLayer = &HC0
        ByBlock = &HC1
        ByAci = &HC3
        None = &HC8
    End Enum

    Public Class Color
        Inherits Teigha.Runtime.RXObject
        Private ReadOnly m_method As ColorMethod
        Private ReadOnly m_index As Short
        Private Sub New(method As ColorMethod, index As Short)
            m_method = method
            m_index = index
        End Sub
        ' Index 256 is "by layer" and 0 "by block", whatever the method given.
        Public Shared Function FromColorIndex(method As ColorMethod, index As Short) As Color
            If index < 0 OrElse index > 256 Then Throw New Teigha.Runtime.Exception(Teigha.Runtime.ErrorStatus.InvalidInput, "Invalid color index")
            If index = 256 Then method = ColorMethod.ByLayer
            If index = 0 Then method = ColorMethod.ByBlock
            If method = ColorMethod.ByLayer Then index = 256
            If method = ColorMethod.ByBlock Then index = 0
            Return New Color(method, index)
        End Function
        Public ReadOnly Property ColorIndex As Short
            Get
                Return m_index
            End Get
        End Property
        Public ReadOnly Property ColorMethod As ColorMethod
            Get
                Return m_method
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return m_index.ToString()
        End Function
    End Class
End Namespace
