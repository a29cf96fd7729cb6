' Stand-in for Microsoft.Office.Core (Office shared types): only MsoTriState, as Shapes.AddPicture takes it.
Namespace Microsoft.Office.Core
    Public Enum MsoTriState
        msoFalse = 0
        msoCTrue = 1
    End Enum
End Namespace
