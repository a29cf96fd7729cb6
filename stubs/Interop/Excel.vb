' Stand-in for Microsoft.Office.Interop.Excel (Excel automation), only the members NomenclaturesDWG calls.
' Excel is a host program that cannot be had here: the workbooks are read and written by ClosedXML.
Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        ''' <summary>
        ''' Visible, UserControl and DisplayAlerts are only stored in this stub and change nothing,
        ''' whereas in Excel Visible shows the application window and DisplayAlerts decides whether
        ''' prompts appear.
        ''' </summary>
        Public Property Visible As Boolean
        Public Property UserControl As Boolean
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.Liste.LastOrDefault()
            End Get
        End Property
        Public Sub New()
            Workbooks = New Workbooks()
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly Liste As New List(Of Workbook)
        Public Function Open(Filename As String) As Workbook
            If Not System.IO.File.Exists(Filename) Then Throw New System.Runtime.InteropServices.COMException("'" & Filename & "' est introuvable.", &H800A03EC)
            Dim wb As New Workbook(Me, New ClosedXML.Excel.XLWorkbook(Filename), Filename)
            Liste.Add(wb)
            Return wb
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly Parent As Workbooks
        Private ReadOnly XL As ClosedXML.Excel.XLWorkbook
        Private ReadOnly Chemin As String
        Friend Sub New(p As Workbooks, wb As ClosedXML.Excel.XLWorkbook, f As String)
            Parent = p : XL = wb : Chemin = f
        End Sub
        Public ReadOnly Property ActiveSheet As Object
            Get
                Return New Worksheet(If(XL.Worksheets.FirstOrDefault(Function(w) w.TabActive), XL.Worksheet(1)))
            End Get
        End Property
        Public Sub Save()
            XL.SaveAs(Chemin)
        End Sub
        ''' <summary>
        ''' This stub discards unsaved changes without asking, whereas Excel's Close with no
        ''' SaveChanges argument prompts the user when alerts are on.
        ''' </summary>
        Public Sub Close()
            Parent.Liste.Remove(Me)
            XL.Dispose()
        End Sub
    End Class

    Public Class Worksheet
        Friend ReadOnly WS As ClosedXML.Excel.IXLWorksheet
        Friend Sub New(w As ClosedXML.Excel.IXLWorksheet)
            WS = w
        End Sub
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(WS, 1, 1, Range.MaxLignes, Range.MaxColonnes, False)
            End Get
        End Property
        Public ReadOnly Property Rows As Range
            Get
                Return New Range(WS, 1, 1, Range.MaxLignes, Range.MaxColonnes, True)
            End Get
        End Property
        Public ReadOnly Property Shapes As Shapes
            Get
                Return New Shapes(WS)
            End Get
        End Property
    End Class

    ''' <summary>A block of cells from (L1, C1) to (L2, C2); EnLignes when it came from Rows, so Item(i) gives row i.</summary>
    Public Class Range
        Friend Const MaxLignes As Integer = 1048576, MaxColonnes As Integer = 16384
        Private ReadOnly WS As ClosedXML.Excel.IXLWorksheet
        Private ReadOnly L1, C1, L2, C2 As Integer
        Private ReadOnly EnLignes As Boolean
        Friend Sub New(w As ClosedXML.Excel.IXLWorksheet, l1 As Integer, c1 As Integer, l2 As Integer, c2 As Integer, enLignes As Boolean)
            WS = w : Me.L1 = l1 : Me.C1 = c1 : Me.L2 = l2 : Me.C2 = c2 : Me.EnLignes = enLignes
        End Sub

        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Dim l As Integer = L1 + CInt(RowIndex) - 1
                If EnLignes Then
                    If l < L1 OrElse l > L2 Then Throw New System.Runtime.InteropServices.COMException("Rows.Item : index hors limites.", &H800A03EC)
                    Return New Range(WS, l, C1, l, C2, False)
                End If
                Dim c As Integer = C1 + CInt(ColumnIndex) - 1
                If l < 1 OrElse c < 1 OrElse l > MaxLignes OrElse c > MaxColonnes Then Throw New System.Runtime.InteropServices.COMException("Cells : index hors limites.", &H800A03EC)
                Return New Range(WS, l, c, l, c, False)
            End Get
        End Property

        Public Property Value As Object
            Get
                Dim v As ClosedXML.Excel.XLCellValue = WS.Cell(L1, C1).Value
                Select Case v.Type
                    Case ClosedXML.Excel.XLDataType.Blank : Return Nothing
                    Case ClosedXML.Excel.XLDataType.Number : Return v.GetNumber()
                    Case ClosedXML.Excel.XLDataType.Boolean : Return v.GetBoolean()
                    Case ClosedXML.Excel.XLDataType.DateTime : Return v.GetDateTime()
                    Case ClosedXML.Excel.XLDataType.Text : Return v.GetText()
                    ' An error cell comes back here as its text, whereas Excel's Value gives an
                    ' integer error code for it.
                    Case Else : Return v.ToString()
                End Select
            End Get
            Set(v As Object)
                Dim cel = WS.Cell(L1, C1)
                Dim d As Double
                If v Is Nothing OrElse TypeOf v Is DBNull Then
                    cel.Clear(ClosedXML.Excel.XLClearOptions.Contents)
                ElseIf TypeOf v Is String AndAlso CStr(v).StartsWith("'") Then
                    ' Excel keeps a leading apostrophe as a text mark, not as part of the value.
                    cel.SetValue(CStr(v).Substring(1)).Style.IncludeQuotePrefix = True
                ElseIf TypeOf v Is String AndAlso Double.TryParse(CStr(v), Globalization.NumberStyles.Float, Nothing, d) AndAlso Not (Double.IsNaN(d) OrElse Double.IsInfinity(d)) Then
                    ' As Excel does, text that reads as a number in the current culture becomes a number.
                    cel.SetValue(d)
                Else
                    cel.Value = ClosedXML.Excel.XLCellValue.FromObject(v)
                End If
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(WS.Range(L1, C1, L2, C2))
            End Get
        End Property

        Public WriteOnly Property RowHeight As Object
            Set(v As Object)
                For l As Integer = L1 To L2
                    ' Excel keeps heights in whole pixels (0.75 pt): 100 becomes 99.75.
                    WS.Row(l).Height = Math.Round(CDbl(v) / 0.75) * 0.75
                Next
            End Set
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(WS, 1, C1, MaxLignes, C2, False)
            End Get
        End Property

        Public Sub AutoFit()
            For Each col In WS.ColumnsUsed().Where(Function(k) k.ColumnNumber >= C1 AndAlso k.ColumnNumber <= C2).ToList()
                col.AdjustToContents()
            Next
        End Sub
    End Class

    Public Class Interior
        Private ReadOnly Plage As ClosedXML.Excel.IXLRange
        Friend Sub New(p As ClosedXML.Excel.IXLRange)
            Plage = p
        End Sub
        ''' <summary>Colour as a Win32 BGR value, as Excel takes it.</summary>
        Public WriteOnly Property Color As Object
            Set(v As Object)
                Plage.Style.Fill.SetBackgroundColor(ClosedXML.Excel.XLColor.FromColor(System.Drawing.ColorTranslator.FromWin32(CInt(v))))
            End Set
        End Property
    End Class

    Public Class Shapes
        Private ReadOnly WS As ClosedXML.Excel.IXLWorksheet
        Friend Sub New(w As ClosedXML.Excel.IXLWorksheet)
            WS = w
        End Sub
        ''' <summary>Embeds the picture at Left/Top with Width/Height, all in points (1 pt = 96/72 px).</summary>
        Public Sub AddPicture(Filename As String, LinkToFile As Microsoft.Office.Core.MsoTriState, SaveWithDocument As Microsoft.Office.Core.MsoTriState, Left As Single, Top As Single, Width As Single, Height As Single)
            ' LinkToFile and SaveWithDocument are ignored by this stub, so the picture is always
            ' embedded, unlike Excel, which can link to the file instead.
            Dim px = Function(pt As Single) CInt(Math.Round(pt * 96 / 72))
            WS.AddPicture(Filename).MoveTo(px(Left), px(Top)).WithSize(px(Width), px(Height))
        End Sub
    End Class

End Namespace
