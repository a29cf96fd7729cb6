' Stand-in for the Teigha (ODA) SDK PDF export: its parameters, the output file stream, page sizes
' and plot settings. ExportPDF writes a plain PDF by hand: one page per requested layout, its name
' in Helvetica at the top and its lines and circles fitted below.
Namespace Teigha.Runtime
    Public Enum FileShareMode
        DenyNo = 64
    End Enum
    Public Enum FileCreationDisposition
        CreateAlways = 2
    End Enum

    Public Class FileStreamBuf
        Inherits RXObject
        Friend ReadOnly Stream As IO.FileStream
        ''' <summary>
        ''' The shareMode and creationDisposition arguments are ignored here. The file is always
        ''' created or truncated and shared for reading and writing, whereas the ODA class opens it
        ''' the way those arguments ask.
        ''' </summary>
        Public Sub New(fileName As String, openForRead As Boolean, shareMode As FileShareMode, creationDisposition As FileCreationDisposition)
            Stream = New IO.FileStream(fileName, IO.FileMode.Create, If(openForRead, IO.FileAccess.ReadWrite, IO.FileAccess.Write), IO.FileShare.ReadWrite)
        End Sub
        Public Overrides Sub Dispose()
            Stream.Dispose()
            MyBase.Dispose()
        End Sub
    End Class
End Namespace

Namespace Teigha.DatabaseServices
    Public Class PlotSettings
        Inherits DBObject
        Friend CurrentStyleSheet As String
    End Class

    ''' <summary>Plot style sheets: none are installed with this stand-in.</summary>
    Public Class PlotSettingsValidator
        Public Shared ReadOnly Property Current As New PlotSettingsValidator
        Public Function GetPlotStyleSheetList() As System.Collections.Specialized.StringCollection
            Return New System.Collections.Specialized.StringCollection()
        End Function
        Public Sub SetCurrentStyleSheet(plotSettings As PlotSettings, styleSheet As String)
            plotSettings.CurrentStyleSheet = styleSheet
        End Sub
    End Class
End Namespace

Namespace Teigha.GraphicsSystem
    ''' <summary>Paper size in millimetres.</summary>
    Public Class PageParams
        Friend Width As Double = 210, Height As Double = 297
        Public Sub setParams(paperWidth As Double, paperHeight As Double)
            Width = paperWidth : Height = paperHeight
        End Sub
    End Class

    Public Class PageParamsCollection
        Inherits List(Of PageParams)
    End Class
End Namespace

Namespace Teigha.Export_Import
    Public Enum PDFExportFlags
        EmbededTTF = 1
    End Enum

    Public Class mPDFExportParams
        Inherits Runtime.RXObject
        Public Property Database As DatabaseServices.Database
        Public Property OutputStream As Runtime.FileStreamBuf
        Public Property Flags As PDFExportFlags
        Public Property Title As String = ""
        Public Property Author As String = ""
        Public Property Subject As String = ""
        Public Property Keywords As String = ""
        Public Property Creator As String = ""
        Public Property Producer As String = ""
        Public Property UseHLR As Boolean
        Public Property FlateCompression As Boolean
        Public Property ASCIIHEXEncodeStream As Boolean
        Public Property hatchDPI As UInt32 = 150
        ''' <summary>PDF version times ten: &amp;HE is PDF 1.4, &amp;HF PDF 1.5.</summary>
        Public Property Versions As Integer = &HE
        Public Property Layouts As New System.Collections.Specialized.StringCollection
        Public Property PageParams As New GraphicsSystem.PageParamsCollection
    End Class

    Public Class Export_Import
        Private Shared Function Str(s As String) As String
            Return "(" & s.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ")"
        End Function
        Private Shared Function Num(d As Double) As String
            Return d.ToString("0.###", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' In this stub, Flags, UseHLR, FlateCompression, ASCIIHEXEncodeStream and hatchDPI are
        ''' never read. As a result, no fonts are embedded, page streams are written uncompressed
        ''' and unencoded, and only the outlines from GsRender.Polylines are drawn. The ODA exporter
        ''' applies these settings and renders the drawing through its graphics system.
        ''' </summary>
        Public Shared Sub ExportPDF(p As mPDFExportParams)
            Dim db = p.Database
            Dim spaces As New Dictionary(Of String, DatabaseServices.ObjectId)(StringComparer.OrdinalIgnoreCase)
            For Each e As DatabaseServices.DBDictionaryEntry In CType(db.LayoutDictionaryId.GetObject(DatabaseServices.OpenMode.ForRead), DatabaseServices.DBDictionary)
                spaces(e.Key) = CType(e.Value.GetObject(DatabaseServices.OpenMode.ForRead), DatabaseServices.Layout).BlockTableRecordId
            Next
            Dim names = p.Layouts.Cast(Of String).ToList()
            If names.Count = 0 Then names.Add(DatabaseServices.LayoutManager.Current.CurrentLayout)
            Dim objs As New List(Of String) From {
                "<< /Type /Catalog /Pages 2 0 R >>", Nothing,
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>",
                String.Format("<< /Title {0} /Author {1} /Subject {2} /Keywords {3} /Creator {4} /Producer {5} >>",
                              Str(p.Title), Str(p.Author), Str(p.Subject), Str(p.Keywords), Str(p.Creator), Str(p.Producer))}
            Dim kids As New List(Of String)
            For i = 0 To names.Count - 1
                Dim pp = If(p.PageParams.Count = 0, New GraphicsSystem.PageParams(), p.PageParams(Math.Min(i, p.PageParams.Count - 1)))
                Dim w = pp.Width * 72 / 25.4, h = pp.Height * 72 / 25.4
                Dim c As New Text.StringBuilder()
                c.AppendLine("BT /F1 16 Tf 36 " & Num(h - 40) & " Td " & Str(names(i)) & " Tj ET")
                If spaces.ContainsKey(names(i)) Then
                    Dim pls = GraphicsSystem.GsRender.Polylines(db, spaces(names(i)))
                    Dim pts = pls.SelectMany(Function(a) a)
                    If pts.Any() Then
                        Dim x0 = pts.Min(Function(q) q.X), y0 = pts.Min(Function(q) q.Y)
                        Dim sx = pts.Max(Function(q) q.X) - x0, sy = pts.Max(Function(q) q.Y) - y0
                        Dim s = Math.Min((w - 72) / Math.Max(sx, 0.000001), (h - 108) / Math.Max(sy, 0.000001))
                        c.AppendLine("0.5 w")
                        For Each pl In pls
                            For j = 0 To pl.Length - 1
                                c.Append(Num(36 + (pl(j).X - x0) * s) & " " & Num(36 + (pl(j).Y - y0) * s) & If(j = 0, " m ", " l "))
                            Next
                            c.AppendLine("S")
                        Next
                    End If
                End If
                kids.Add((objs.Count + 1) & " 0 R")
                objs.Add(String.Format("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {0} {1}] /Resources << /Font << /F1 3 0 R >> >> /Contents {2} 0 R >>", Num(w), Num(h), objs.Count + 2))
                Dim enc = Text.Encoding.GetEncoding(1252)
                objs.Add("<< /Length " & enc.GetByteCount(c.ToString()) & " >>" & vbLf & "stream" & vbLf & c.ToString() & "endstream")
            Next
            objs(1) = "<< /Type /Pages /Kids [" & String.Join(" ", kids) & "] /Count " & kids.Count & " >>"
            Dim out As New IO.MemoryStream()
            Dim wr As New IO.StreamWriter(out, Text.Encoding.GetEncoding(1252)) With {.NewLine = vbLf}
            wr.Write("%PDF-" & (p.Versions \ 10) & "." & (p.Versions Mod 10) & vbLf & "%" & ChrW(&HE2) & ChrW(&HE3) & ChrW(&HCF) & ChrW(&HD3) & vbLf)
            Dim offsets As New List(Of Long)
            For i = 0 To objs.Count - 1
                wr.Flush()
                offsets.Add(out.Length)
                wr.Write((i + 1) & " 0 obj" & vbLf & objs(i) & vbLf & "endobj" & vbLf)
            Next
            wr.Flush()
            Dim xref = out.Length
            wr.Write("xref" & vbLf & "0 " & (objs.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each o In offsets
                wr.Write(o.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            wr.Write("trailer" & vbLf & "<< /Size " & (objs.Count + 1) & " /Root 1 0 R /Info 4 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            wr.Flush()
            out.WriteTo(p.OutputStream.Stream)
            p.OutputStream.Stream.Flush()
        End Sub
    End Class
End Namespace
