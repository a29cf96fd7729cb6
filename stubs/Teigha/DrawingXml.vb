' Stand-in for the Teigha (ODA) drawing SDK: the plain XML form that Database.ReadDwgFile / Save / SaveAs
' use in place of DWG (the file keeps its .dwg name). Missing attributes take defaults (0, scale 1, an entity's
' layer "0" and colour 256 = by layer, a layer's colour 7); handles are hex strings, new ones are allocated above the highest.
' <drawing version="AC1032" current="Model">             version: DwgVersion name; current: current layout
'   <layer name="0" off="false" frozen="false" color="7"/>
'   <block name="VANNE" description="Vanne 1/4 tour">   named block definition. name="*U2" trueName="VANNE_DYN":
'                                                         anonymous dynamic block (XData: AcDbDynamicBlockTrueName,
'                                                         true name); dynamic="true" marks a dynamic block;
'     <state name="Ouvert"/>                              visibility states (make the block dynamic; the first is the default)
'     <line x1="0" y1="0" x2="10" y2="0" layer="0" color="256"/>  (z1, z2 optional)
'     <circle cx="5" cy="5" r="2"/>  <hatch/>  <solid/>    (every entity may carry handle, layer, color)
'     <attdef tag="REFERENCE" text="" x="0" y="-2"/>
'   </block>
'   <layout name="Model" tab="0"/>  <layout name="Folio 1" tab="1"> ...paper-space entities... </layout>
'   <model>                                                model-space entities
'     <insert handle="2A" block="VANNE" dynblock="" layer="0" color="256" x="0" y="0" z="0" sx="1" sy="1" sz="1"
'             rotation="0" visibility="Ouvert">           rotation in degrees; dynblock: the dynamic block
'       <attrib tag="REFERENCE" text="R1"/>                 definition when block is an anonymous copy of it;
'     </insert>                                            attrib x/y/z default to the attdef through the transform
'   </model>
'   <view cx="0" cy="0" height="0" width="0"/>             model view (ViewportTableRecord); a <view> in a
'                                                          <layout> is its overall viewport (ViewCenter, ViewHeight,
'                                                          and the viewport's own width/pwidth, height/pheight)
'   <dictionary name="...">                               entry of the named-objects dictionary (may nest)
'     <xrecord name="..."><value code="1">text</value></xrecord>
'   </dictionary>
' </drawing>
Namespace Teigha.DatabaseServices
    Friend Module DrawingXml
        Private ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Private Const TrueNameApp As String = "AcDbDynamicBlockTrueName"

        Private Function S(e As XElement, name As String, Optional def As String = "") As String
            Dim a = e.Attribute(name)
            Return If(a Is Nothing, def, a.Value)
        End Function
        Private Function D(e As XElement, name As String, Optional def As Double = 0) As Double
            Dim v As Double
            Return If(Double.TryParse(S(e, name), Globalization.NumberStyles.Float, Inv, v), v, def)
        End Function
        Private Function B(e As XElement, name As String) As Boolean
            Return String.Equals(S(e, name), "true", StringComparison.OrdinalIgnoreCase) OrElse S(e, name) = "1"
        End Function
        Private Function H(e As XElement) As Long
            Dim v As Long
            Return If(Long.TryParse(S(e, "handle"), Globalization.NumberStyles.HexNumber, Inv, v), v, 0)
        End Function
        Private Function F(v As Double) As String
            Return v.ToString("R", Inv)
        End Function

        Public Sub Read(db As Database, root As XElement)
            Dim maxH = root.Descendants().Select(Function(x) H(x)).DefaultIfEmpty(0).Max()
            db.Reset(maxH + 1)
            Dim v As DwgVersion
            ' An unknown version name falls back to AC1032, and any numeric attribute that fails
            ' to parse takes its default, so a malformed file still loads here, whereas Teigha's
            ' ReadDwgFile throws on a drawing it cannot read.
            db.FileVersionInternal = If([Enum].TryParse(S(root, "version", "AC1032"), v), v, DwgVersion.AC1032)
            For Each e In root.Elements("layer")
                Dim l As New LayerTableRecord() With {.Name = S(e, "name", "0"), .IsOff = B(e, "off"), .IsFrozen = B(e, "frozen"), .Color = Colors.Color.FromColorIndex(Colors.ColorMethod.ByAci, CShort(D(e, "color", 7)))}
                l.m_handle = H(e)
                If Not db.LayerTableInternal.Has(l.Name) Then db.LayerTableInternal.Add(l)
            Next
            If Not db.LayerTableInternal.Has("0") Then db.LayerTableInternal.Add(New LayerTableRecord() With {.Name = "0"})
            Dim bt = db.BlockTableInternal
            For Each e In root.Elements("block")
                Dim btr As New BlockTableRecord() With {.Name = S(e, "name"), .Comments = S(e, "description")}
                btr.m_handle = H(e)
                btr.m_dynamic = B(e, "dynamic") OrElse S(e, "trueName") <> ""
                If S(e, "trueName") <> "" Then btr.XData = New ResultBuffer(New TypedValue(1001, TrueNameApp), New TypedValue(1000, S(e, "trueName")))
                For Each st In e.Elements("state") : btr.VisibilityStates.Add(S(st, "name")) : Next
                If Not bt.Has(btr.Name) Then bt.Add(btr)
            Next
            For Each e In root.Elements("layout")
                If db.FindLayout(S(e, "name")) Is Nothing Then db.AddLayout(S(e, "name"), CInt(D(e, "tab")), H(e))
            Next
            If db.FindLayout("Model") Is Nothing Then db.AddLayout("Model", 0, 0)
            For Each e In root.Elements("block")
                ReadEntities(db, e, CType(bt(S(e, "name")).GetObject(OpenMode.ForRead), BlockTableRecord))
            Next
            For Each e In root.Elements("layout")
                ReadEntities(db, e, db.FindLayout(S(e, "name")).m_btr)
            Next
            For Each e In root.Elements("model")
                ReadEntities(db, e, db.FindLayout("Model").m_btr)
            Next
            For Each e In root.Elements("view")
                Dim vr = db.ViewportRecordInternal
                vr.CenterPoint = New Point2d(D(e, "cx"), D(e, "cy")) : vr.Height = D(e, "height") : vr.Width = D(e, "width")
            Next
            For Each e In root.Elements("layout").Elements("view")
                Dim vp = db.FindLayout(S(e.Parent, "name")).OverallViewport
                vp.ViewCenter = New Point2d(D(e, "cx"), D(e, "cy")) : vp.ViewHeight = D(e, "height") : vp.Width = D(e, "pwidth") : vp.Height = D(e, "pheight")
            Next
            ReadDictionary(db, root, db.NamedObjectsInternal)
            db.CurrentLayoutInternal = If(db.FindLayout(S(root, "current", "Model")), db.FindLayout("Model"))
            db.BuildDefault()
        End Sub

        Private Function Block(db As Database, name As String) As BlockTableRecord
            If name = "" Then Return Nothing
            If Not db.BlockTableInternal.Has(name) Then db.BlockTableInternal.Add(New BlockTableRecord() With {.Name = name})
            Return CType(db.BlockTableInternal(name).GetObject(OpenMode.ForRead), BlockTableRecord)
        End Function

        Private Sub ReadEntities(db As Database, parent As XElement, btr As BlockTableRecord)
            For Each e In parent.Elements()
                Dim ent As Entity = Nothing
                ' Only line, circle, hatch, solid, attdef and insert become entities; any other
                ' element is skipped without error, whereas a real DWG database keeps every entity
                ' type it reads.
                Select Case e.Name.LocalName
                    Case "line" : ent = New Line(New Point3d(D(e, "x1"), D(e, "y1"), D(e, "z1")), New Point3d(D(e, "x2"), D(e, "y2"), D(e, "z2")))
                    ' The normal is always the Z axis, and Write stores no normal, so a circle
                    ' saved on another plane comes back in the XY plane, unlike Teigha's Circle,
                    ' which keeps its own Normal.
                    Case "circle" : ent = New Circle(New Point3d(D(e, "cx"), D(e, "cy"), D(e, "cz")), Vector3d.ZAxis, D(e, "r", 1))
                    ' A hatch or solid is created empty, with no loops, pattern or corner points;
                    ' only its handle, layer and colour survive a save and reload, unlike the
                    ' Teigha entities, which keep their geometry.
                    Case "hatch" : ent = New Hatch()
                    Case "solid" : ent = New Solid()
                    Case "attdef" : ent = New AttributeDefinition() With {.Tag = S(e, "tag"), .TextString = S(e, "text"), .Position = New Point3d(D(e, "x"), D(e, "y"), D(e, "z"))}
                    Case "insert"
                        Dim def = Block(db, S(e, "block"))
                        Dim br As New BlockReference(New Point3d(D(e, "x"), D(e, "y"), D(e, "z")), If(def Is Nothing, ObjectId.Null, def.ObjectId))
                        br.ScaleFactors = New Scale3d(D(e, "sx", 1), D(e, "sy", 1), D(e, "sz", 1))
                        br.Rotation = D(e, "rotation") * Math.PI / 180
                        br.m_dynBtr = Block(db, S(e, "dynblock"))
                        br.VisibilityState = S(e, "visibility")
                        ent = br
                End Select
                If ent Is Nothing Then Continue For
                Dim layer = S(e, "layer", "0")
                If Not db.LayerTableInternal.Has(layer) Then db.LayerTableInternal.Add(New LayerTableRecord() With {.Name = layer})
                ent.Layer = layer
                ent.ColorIndex = CInt(D(e, "color", 256))
                ent.m_handle = H(e)
                btr.AppendEntity(ent)
                Dim bref = TryCast(ent, BlockReference)
                If bref Is Nothing Then Continue For
                For Each a In e.Elements("attrib")
                    Dim ar As New AttributeReference() With {.Tag = S(a, "tag"), .TextString = S(a, "text"), .Position = bref.Position}
                    Dim ad = If(bref.Definition Is Nothing, Nothing, bref.Definition.Entities.OfType(Of AttributeDefinition)().FirstOrDefault(Function(x) x.Tag = ar.Tag))
                    If ad IsNot Nothing Then ar.Position = ad.Position.TransformBy(bref.BlockTransform)
                    If a.Attribute("x") IsNot Nothing Then ar.Position = New Point3d(D(a, "x"), D(a, "y"), D(a, "z"))
                    ar.Layer = If(db.LayerTableInternal.Has(S(a, "layer", layer)), S(a, "layer", layer), "0")
                    ar.m_handle = H(a)
                    bref.AttributeCollection.AppendAttribute(ar)
                Next
            Next
        End Sub

        Private Function ParseValue(code As Integer, text As String) As Object
            Dim d As Double
            ' Codes outside these ranges, such as the 330 pointer codes, are kept as plain
            ' strings, so a value that Teigha would hold as an ObjectId or other typed value reads
            ' back here as text.
            Select Case code
                Case 10 To 59, 110 To 149, 210 To 239, 1010 To 1059
                    Return If(Double.TryParse(text, Globalization.NumberStyles.Float, Inv, d), d, 0.0)
                Case 60 To 79, 170 To 179, 270 To 289, 1060 To 1070
                    Return CShort(If(Double.TryParse(text, Globalization.NumberStyles.Float, Inv, d), d, 0))
                Case 90 To 99, 1071
                    Return CInt(If(Double.TryParse(text, Globalization.NumberStyles.Float, Inv, d), d, 0))
                Case 290 To 299
                    Return String.Equals(text, "true", StringComparison.OrdinalIgnoreCase) OrElse text = "1"
            End Select
            Return text
        End Function

        Private Sub ReadDictionary(db As Database, parent As XElement, dict As DBDictionary)
            For Each e In parent.Elements()
                If e.Name.LocalName = "dictionary" Then
                    Dim sub1 As New DBDictionary()
                    sub1.m_handle = H(e)
                    dict.SetAt(S(e, "name"), sub1)
                    ReadDictionary(db, e, sub1)
                ElseIf e.Name.LocalName = "xrecord" Then
                    Dim rb As New ResultBuffer()
                    For Each x In e.Elements("value")
                        Dim code = CInt(D(x, "code", 1))
                        rb.Add(New TypedValue(code, ParseValue(code, x.Value)))
                    Next
                    Dim xr As New Xrecord() With {.Data = rb}
                    xr.m_handle = H(e)
                    dict.SetAt(S(e, "name"), xr)
                End If
            Next
        End Sub

        Public Function Write(db As Database, version As DwgVersion) As XDocument
            Dim root As New XElement("drawing", New XAttribute("version", version.ToString()), New XAttribute("current", If(db.CurrentLayoutInternal Is Nothing, "Model", db.CurrentLayoutInternal.LayoutName)))
            For Each r In db.LayerTableInternal.Records.Where(Function(x) Not x.IsErased).Cast(Of LayerTableRecord)()
                root.Add(New XElement("layer", New XAttribute("handle", r.Handle.ToString()), New XAttribute("name", r.Name), New XAttribute("off", If(r.IsOff, "true", "false")), New XAttribute("frozen", If(r.IsFrozen, "true", "false")), New XAttribute("color", r.Color.ColorIndex)))
            Next
            For Each btr In db.BlockTableInternal.Records.Where(Function(x) Not x.IsErased).Cast(Of BlockTableRecord)().Where(Function(x) Not x.IsLayout)
                Dim e As New XElement("block", New XAttribute("handle", btr.Handle.ToString()), New XAttribute("name", btr.Name))
                If btr.Comments <> "" Then e.Add(New XAttribute("description", btr.Comments))
                Dim tn = TrueName(btr)
                If tn <> "" Then e.Add(New XAttribute("trueName", tn))
                If btr.m_dynamic AndAlso tn = "" Then e.Add(New XAttribute("dynamic", "true"))
                For Each st In btr.VisibilityStates : e.Add(New XElement("state", New XAttribute("name", st))) : Next
                WriteEntities(btr, e)
                root.Add(e)
            Next
            For Each l In db.Layouts
                Dim e As New XElement("layout", New XAttribute("handle", l.Handle.ToString()), New XAttribute("name", l.LayoutName), New XAttribute("tab", l.TabOrder))
                If Not l.ModelType Then
                    Dim vp = l.OverallViewport
                    e.Add(New XElement("view", New XAttribute("cx", F(vp.ViewCenter.X)), New XAttribute("cy", F(vp.ViewCenter.Y)), New XAttribute("height", F(vp.ViewHeight)), New XAttribute("pwidth", F(vp.Width)), New XAttribute("pheight", F(vp.Height))))
                    WriteEntities(l.m_btr, e)
                End If
                root.Add(e)
            Next
            Dim vr = db.ViewportRecordInternal
            root.Add(New XElement("view", New XAttribute("cx", F(vr.CenterPoint.X)), New XAttribute("cy", F(vr.CenterPoint.Y)), New XAttribute("height", F(vr.Height)), New XAttribute("width", F(vr.Width))))
            Dim model As New XElement("model")
            WriteEntities(db.FindLayout("Model").m_btr, model)
            root.Add(model)
            WriteDictionary(db.NamedObjectsInternal, root, True)
            Return New XDocument(root)
        End Function

        Private Function TrueName(btr As BlockTableRecord) As String
            If btr.XData Is Nothing Then Return ""
            Dim a = btr.XData.AsArray()
            For i = 0 To a.Length - 2
                If Convert.ToString(a(i).Value) = TrueNameApp Then Return Convert.ToString(a(i + 1).Value)
            Next
            Return ""
        End Function

        Private Sub Common(e As XElement, ent As Entity)
            e.Add(New XAttribute("handle", ent.Handle.ToString()), New XAttribute("layer", ent.Layer), New XAttribute("color", ent.ColorIndex))
        End Sub

        Private Sub WriteEntities(btr As BlockTableRecord, parent As XElement)
            For Each ent In btr.Entities.Where(Function(x) Not x.IsErased)
                Dim e As XElement = Nothing
                If TypeOf ent Is Line Then
                    Dim l = CType(ent, Line)
                    e = New XElement("line") : Common(e, ent)
                    e.Add(New XAttribute("x1", F(l.StartPoint.X)), New XAttribute("y1", F(l.StartPoint.Y)), New XAttribute("z1", F(l.StartPoint.Z)), New XAttribute("x2", F(l.EndPoint.X)), New XAttribute("y2", F(l.EndPoint.Y)), New XAttribute("z2", F(l.EndPoint.Z)))
                ElseIf TypeOf ent Is Circle Then
                    Dim c = CType(ent, Circle)
                    e = New XElement("circle") : Common(e, ent)
                    e.Add(New XAttribute("cx", F(c.Center.X)), New XAttribute("cy", F(c.Center.Y)), New XAttribute("cz", F(c.Center.Z)), New XAttribute("r", F(c.Radius)))
                ElseIf TypeOf ent Is Hatch Then
                    e = New XElement("hatch") : Common(e, ent)
                ElseIf TypeOf ent Is Solid Then
                    e = New XElement("solid") : Common(e, ent)
                ElseIf TypeOf ent Is AttributeDefinition Then
                    Dim a = CType(ent, AttributeDefinition)
                    e = New XElement("attdef") : Common(e, ent)
                    e.Add(New XAttribute("tag", a.Tag), New XAttribute("text", a.TextString), New XAttribute("x", F(a.Position.X)), New XAttribute("y", F(a.Position.Y)), New XAttribute("z", F(a.Position.Z)))
                ElseIf TypeOf ent Is BlockReference Then
                    Dim br = CType(ent, BlockReference)
                    e = New XElement("insert") : Common(e, ent)
                    e.Add(New XAttribute("block", br.Name), New XAttribute("dynblock", If(br.m_dynBtr Is Nothing, "", br.m_dynBtr.Name)),
                          New XAttribute("x", F(br.Position.X)), New XAttribute("y", F(br.Position.Y)), New XAttribute("z", F(br.Position.Z)),
                          New XAttribute("sx", F(br.ScaleFactors.X)), New XAttribute("sy", F(br.ScaleFactors.Y)), New XAttribute("sz", F(br.ScaleFactors.Z)),
                          New XAttribute("rotation", F(br.Rotation * 180 / Math.PI)), New XAttribute("visibility", br.VisibilityState))
                    For Each a In br.AttributeCollection.Items.Where(Function(x) Not x.IsErased)
                        e.Add(New XElement("attrib", New XAttribute("handle", a.Handle.ToString()), New XAttribute("tag", a.Tag), New XAttribute("text", a.TextString), New XAttribute("layer", a.Layer),
                                           New XAttribute("x", F(a.Position.X)), New XAttribute("y", F(a.Position.Y)), New XAttribute("z", F(a.Position.Z))))
                    Next
                End If
                ' An entity of any type not matched above leaves e as Nothing and is left out of
                ' the saved file, whereas a real DWG save writes every entity in the block.
                If e IsNot Nothing Then parent.Add(e)
            Next
        End Sub

        Private Sub WriteDictionary(dict As DBDictionary, parent As XElement, isRoot As Boolean)
            For Each p In dict.Entries.Where(Function(x) Not x.Value.IsErased)
                If isRoot AndAlso p.Value Is dict.Database.LayoutDictionaryInternal Then Continue For
                If TypeOf p.Value Is DBDictionary Then
                    Dim e As New XElement("dictionary", New XAttribute("handle", p.Value.Handle.ToString()), New XAttribute("name", p.Key))
                    WriteDictionary(CType(p.Value, DBDictionary), e, False)
                    parent.Add(e)
                ElseIf TypeOf p.Value Is Xrecord Then
                    Dim e As New XElement("xrecord", New XAttribute("handle", p.Value.Handle.ToString()), New XAttribute("name", p.Key))
                    Dim rb = CType(p.Value, Xrecord).Data
                    If rb IsNot Nothing Then
                        For Each tv In rb.AsArray()
                            e.Add(New XElement("value", New XAttribute("code", tv.TypeCode), Convert.ToString(tv.Value, Inv)))
                        Next
                    End If
                    parent.Add(e)
                End If
            Next
        End Sub
    End Module
End Namespace
