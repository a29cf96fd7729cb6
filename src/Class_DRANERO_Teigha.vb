' Wraps Teigha drawing-database work for a Windows Forms host. It opens DWG files, attaches an
' on-screen GDI device to a panel, lists layouts, and zooms to or renders off-screen images of
' block references found by handle or by resolved name. It also clears model space, layouts and
' layer states, and saves. The class keeps no drawing state: the caller owns the Database,
' LayoutHelperDevice and LayoutManager, which are passed ByRef, filled by Open_DWG, used by the
' zoom and image methods, and released by Arret_Teigha. Redraws and progress go through the main
' form, and block names are matched against a nomenclature grid.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Teigha.Runtime
Imports Teigha.DatabaseServices
Imports Teigha.Colors
Imports Teigha.Geometry
Imports Teigha.LayerManager
Imports Teigha.GraphicsInterface
Imports Teigha.GraphicsSystem

''' <summary>
''' Instances are short-lived helpers; several methods below create a fresh instance inside a Using
''' block, which is why IDisposable is implemented even though no member holds drawing data.
''' </summary>
Public Class Class_DRANERO_Teigha
    Implements IDisposable
    ''' <summary>
    ''' Set once Dispose has run so that later Dispose calls do nothing.
    ''' </summary>
    Dim disposed As Boolean = False
    ''' <summary>
    ''' Wraps a zero handle, so disposing it releases no operating-system resource; it is the only
    ''' object the dispose pattern below has to release.
    ''' </summary>
    Dim handle As Runtime.InteropServices.SafeHandle = New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)
    ''' <summary>
    ''' Public entry of the dispose pattern; suppressing finalization tells the runtime no finalizer
    ''' work is left after an explicit dispose.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposed flag makes repeated calls harmless; the handle is released only when called
    ''' with disposing True.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
                handle.Dispose()
            End If
            disposed = True
        End If
    End Sub

    ''' <summary>
    ''' Adds a reference to the named block definition in model space at the integer point given.
    ''' When both zone corners are passed, it scales the reference uniformly to fit the rectangle
    ''' they span and shifts it so its extents centre sits on the requested point. Any failure,
    ''' including an unknown block name, is swallowed and nothing is committed.
    ''' </summary>
    Public Sub Insertion_Bloc_Model_Space(ByRef db As Database, Str_nom_bloc As String, ptIns_X As Integer, ptIns_Y As Integer, Optional Zone_Point1 As Point3d = Nothing, Optional Zone_Point2 As Point3d = Nothing)
        Try
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim bt As BlockTable = DirectCast(db.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
                Try
                    Using bt
                        Dim pointStart As Point3d = New Point3d(ptIns_X, ptIns_Y, 0.0)
                        ' Indexing the block table by name throws when the block does not exist;
                        ' the outer Catch then abandons the insertion.
                        Dim blkId As ObjectId = bt.Item(Str_nom_bloc)
                        Using appDb As Database = bt.Database
                            Using btr As BlockTableRecord = DirectCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)
                                Using bRef As New BlockReference(pointStart, blkId)
                                    Dim objID = btr.AppendEntity(bRef)
                                    ' Advances the main form's progress bar once per inserted
                                    ' block, before any scaling.
                                    Form_DRANERO_BrasaNix.Progress_Bar_UP()
                                    ' A Point3d parameter left at Nothing equals the origin, so
                                    ' fitting only happens when neither corner is at (0,0,0).
                                    If Zone_Point1 <> Nothing And Zone_Point2 <> Nothing Then
                                        ' The new entity is reopened by its ObjectId for write so
                                        ' its geometric extents reflect the appended reference.
                                        Using newBR As BlockReference = objID.GetObject(OpenMode.ForWrite, False, True)
                                            ' Width and height come from the reference's extents
                                            ' at its initial scale; the ratios below compare them
                                            ' with the zone size.
                                            Dim Largeur_bloc As Double = newBR.GeometricExtents.MaxPoint.X - newBR.GeometricExtents.MinPoint.X
                                            Dim hauteur_bloc As Double = newBR.GeometricExtents.MaxPoint.Y - newBR.GeometricExtents.MinPoint.Y
                                            Dim Largeur_zone_impression As Double
                                            Dim hauteur_zone_impression As Double
                                            ' Corners may come in any order; taking the larger
                                            ' minus the smaller keeps both zone dimensions
                                            ' positive.
                                            If Zone_Point1.Y < Zone_Point2.Y Then
                                                hauteur_zone_impression = Zone_Point2.Y - Zone_Point1.Y
                                            Else
                                                hauteur_zone_impression = Zone_Point1.Y - Zone_Point2.Y
                                            End If
                                            If Zone_Point1.X < Zone_Point2.X Then
                                                Largeur_zone_impression = Zone_Point2.X - Zone_Point1.X
                                            Else
                                                Largeur_zone_impression = Zone_Point1.X - Zone_Point2.X
                                            End If

                                            ' Starts by fitting the height, then falls back to the
                                            ' width ratio when the scaled width would overflow.
                                            ' Example: zone 200 by 100, block 40 by 10 gives ratio
                                            ' 100/10 = 10, width 400 > 200, so ratio becomes
                                            ' 200/40 = 5 and the block ends at 200 by 50.
                                            Dim Ratio_Bloc = hauteur_zone_impression / hauteur_bloc
                                            If Ratio_Bloc * Largeur_bloc > Largeur_zone_impression Then
                                                Ratio_Bloc = Largeur_zone_impression / Largeur_bloc
                                            End If

                                            ' A failed scale is reported in a message box but does
                                            ' not stop the re-centring below.
                                            Try
                                                newBR.ScaleFactors = New Scale3d(Ratio_Bloc, Ratio_Bloc, Ratio_Bloc)
                                            Catch exp As Teigha.Runtime.Exception
                                                MsgBox(exp.Message)
                                            End Try

                                            Dim Centre_bloc As Double() = New Double(2) {}
                                            ' Extents are read again after scaling, so this centre
                                            ' is that of the scaled reference.
                                            Centre_bloc(0) = newBR.GeometricExtents.MinPoint.X + (newBR.GeometricExtents.MaxPoint.X - newBR.GeometricExtents.MinPoint.X) / 2
                                            Centre_bloc(1) = newBR.GeometricExtents.MinPoint.Y + (newBR.GeometricExtents.MaxPoint.Y - newBR.GeometricExtents.MinPoint.Y) / 2
                                            Centre_bloc(2) = 0
                                            Dim Position_bloc As Double() = New Double(2) {}
                                            ' New position = 2 × position − centre, which moves
                                            ' the extents centre onto the old insertion point.
                                            ' Example: position (100,50) with centre (130,70)
                                            ' gives new position (70,30), and the centre then
                                            ' lands at (100,50).
                                            Position_bloc(0) = newBR.Position.X - (Centre_bloc(0) - newBR.Position.X)
                                            Position_bloc(1) = newBR.Position.Y - (Centre_bloc(1) - newBR.Position.Y)
                                            Position_bloc(2) = 0
                                            Dim destPt As Point3d = New Point3d(Position_bloc(0), Position_bloc(1), 0)
                                            newBR.Position = destPt
                                        End Using
                                    End If
                                End Using
                            End Using
                        End Using
                    End Using
                Finally
                    If bt IsNot Nothing Then
                        bt.Dispose()
                    End If
                End Try
                ' Committed only when nothing above threw; an exception skips this and the
                ' transaction rolls back on disposal.
                tr.Commit()
            End Using
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Creates one attribute reference on the given block reference for each attribute definition
    ''' in its block record, placed by the reference's block transform. It does not check for
    ''' attributes already present, so calling it twice on the same reference appends a second set.
    ''' </summary>
    Public Sub Actualisation_attribut(ByVal brefId As ObjectId)
        Using blockRef As BlockReference = brefId.GetObject(OpenMode.ForWrite, False, True)
            Dim bt As BlockTableRecord = blockRef.BlockTableRecord.GetObject(OpenMode.ForWrite, False, True)
            Try
                If bt.HasAttributeDefinitions Then
                    ' Walks every entity of the definition and keeps only the attribute
                    ' definitions; other geometry is opened for read and released.
                    For Each id As ObjectId In bt
                        Using obj As DBObject = id.GetObject(OpenMode.ForRead)
                            If TypeOf obj Is AttributeDefinition Then
                                Using attDef As AttributeDefinition = obj
                                    Using attRef As AttributeReference = New AttributeReference()
                                        ' SetAttributeFromBlock copies tag, default text and
                                        ' placement from the definition, transformed into the
                                        ' reference's position, scale and rotation.
                                        attRef.SetAttributeFromBlock(attDef, blockRef.BlockTransform)
                                        blockRef.AttributeCollection.AppendAttribute(attRef)
                                    End Using
                                End Using
                            End If
                        End Using
                    Next
                End If
            Finally
                If bt IsNot Nothing Then
                    bt.Dispose()
                End If
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Copies the drawing to a sibling backup file with the extension .plsbak, overwriting an older
    ''' backup. Any copy error is silently ignored.
    ''' </summary>
    Public Sub Creation_Bac_DRANERO_File_DWG(Str_File_path As String)
        Try
            ' Drops the last four characters, assumed to be ".dwg": "C:\plans\a.dwg" becomes
            ' "C:\plans\a.plsbak". A path shorter than four characters throws and ends in the
            ' empty Catch.
            Dim Str_File_path_BAC As String = Mid(Str_File_path, 1, Str_File_path.Length - 4) + ".plsbak"
            My.Computer.FileSystem.CopyFile(Str_File_path, Str_File_path_BAC, True)
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Tears down the graphics device, the database and the Teigha services in that order, so the
    ''' services are released after the objects that depend on them.
    ''' </summary>
    Public Sub Arret_Teigha(ByRef hDevice As LayoutHelperDevice, ByRef db As Database, ByRef svcs As Teigha.Runtime.Services)
        ' Forcing a collection and waiting for finalizers first lets pending wrapped Teigha
        ' objects release their native parts while the services still exist.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        ' Each disposal has its own empty Catch, so a failure on one object still lets the next
        ' one be released.
        If IsNothing(hDevice) = False Then
            Try
                hDevice.Dispose()
            Catch
            End Try
        End If
        If IsNothing(db) = False Then
            Try
                db.Dispose()
            Catch
            End Try
        End If
        If IsNothing(svcs) = False Then
            Try
                svcs.Dispose()
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills the combo box with the drawing's layout names ordered by tab order rather than by
    ''' dictionary order.
    ''' </summary>
    Public Sub Liste_Layout_dans_ToolStripcombobox(ByRef MyCombobox As ToolStripComboBox, ByRef db As Database)
        MyCombobox.Items.Clear()
        ' An off-screen DataGridView serves only as a two-column table that can be sorted by tab
        ' order; it is never shown.
        Dim Dgv_Layouts As DataGridView = New DataGridView()
        Dgv_Layouts.Columns.Add("Column_Name", "Column_Name")
        Dgv_Layouts.Columns.Add("Column_TabOrder", "Column_TabOrder")
        Dim lay_Dic As DBDictionary = DirectCast(db.LayoutDictionaryId.GetObject(OpenMode.ForRead), DBDictionary)
        Using lay_Dic
            For Each ent As DBDictionaryEntry In lay_Dic
                Dim rowNo As Integer = Dgv_Layouts.Rows.Add()
                Dim ItemID As ObjectId = ent.Value
                ' A separate transaction is started and ended for each layout entry just to read
                ' its TabOrder.
                Using curTrans As TransactionManager = db.TransactionManager
                    Using tr As Transaction = curTrans.StartTransaction()
                        Using curLayout As DBObject = tr.GetObject(ItemID, OpenMode.ForRead, False, True)
                            Dim curLayoutP As Layout = CType(curLayout, Layout)
                            Dgv_Layouts("Column_TabOrder", rowNo).Value = curLayoutP.TabOrder
                            Dgv_Layouts("Column_Name", rowNo).Value = ent.Key
                        End Using
                    End Using
                End Using
            Next
        End Using
        ' Sorts ascending by TabOrder, so the combo box follows the order of the drawing's layout
        ' tabs.
        Dgv_Layouts.Sort(Dgv_Layouts.Columns("Column_TabOrder"), System.ComponentModel.ListSortDirection.Ascending)
        For rowno2 = 0 To Dgv_Layouts.RowCount - 1
            ' Rows whose name is empty are skipped, so blank entries never reach the combo box.
            If Not Dgv_Layouts("Column_Name", rowno2).Value = "" Then
                MyCombobox.Items.Add(Dgv_Layouts("Column_Name", rowno2).Value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Permanently deletes a temporary folder and its contents without using the recycle bin.
    ''' </summary>
    Public Sub Effacer_dossier_temp(Str_adresse_dossier As String)
        'Effacer dossier temporaire
        On Error Resume Next
        ' An empty path is ignored. File.Exists is false for folders, so the delete is attempted
        ' only when the path does not name an existing file. On Error Resume Next hides any
        ' failure.
        If Not Str_adresse_dossier = "" Then
            If File.Exists(Str_adresse_dossier) = False Then
                My.Computer.FileSystem.DeleteDirectory(Str_adresse_dossier, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads a DWG into a new Database with no graphics attached, for reading or editing without
    ''' display.
    ''' </summary>
    Public Sub Open_Lite_DWG_Database(ByRef db As Database, Str_adresse_fichier_dwg As String)
        Try
            'Creation d'une database avec tout l'environnement
            db = New Database(False, False)
            'La database est connectée au Dwg
            db.ReadDwgFile(Str_adresse_fichier_dwg, FileOpenMode.OpenForReadAndAllShare, False, "")
        Catch exp As Teigha.Runtime.Exception
            ' The Database is assigned before ReadDwgFile, so on a read error the caller's
            ' variable holds an empty Database and only a message box reports the failure.
            MsgBox(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a DWG for display: it reads the file, builds the GDI device on the panel, makes the
    ''' database the working one, and optionally lists layouts and switches to model space. The
    ''' steps must stay in this order, because LayoutManager.Current and the layout listing act on
    ''' the working database set here.
    ''' </summary>
    Public Sub Open_DWG(ByRef db As Database, ByRef hDevice As LayoutHelperDevice, ByRef lm As LayoutManager, ByRef MyCombobox As ToolStripComboBox, ByRef Panel1 As System.Windows.Forms.Panel, Str_adresse_fichier_dwg As String, ByRef Bool_modification_du_dwg As Boolean, Optional MYToolStripcombobox As ToolStripComboBox = Nothing, Optional Bool_Active_Espace_modele As Boolean = False, Optional ByRef Bool_Erreur As Boolean = False)
        Try
            'Creation d'une database avec tout l'environnement
            db = New Database(False, False)
            'La database est connectée au Dwg
            db.ReadDwgFile(Str_adresse_fichier_dwg, FileOpenMode.OpenForReadAndAllShare, False, "")

            'Initialisation db dans le Hdevice
            initializeGraphics(Panel1, db, hDevice)
            ' Asks the main form to repaint now that the device exists.
            Form_DRANERO_BrasaNix.Only_Update_dessin()

            'Definition db WORKS
            HostApplicationServices.WorkingDatabase = db
            'Recuperation des layouts
            lm = LayoutManager.Current
            '***** On liste les layouts ******
            If MYToolStripcombobox IsNot Nothing Then
                ' The optional MYToolStripcombobox only decides whether listing happens; the list
                ' and the current layout name always go to MyCombobox.
                Liste_Layout_dans_ToolStripcombobox(MyCombobox, db)
                MyCombobox.Text = LayoutManager.Current.CurrentLayout
            End If

            ' Setting the combo text to "Model" is what switches to model space; this method does
            ' nothing more to change the layout.
            If Bool_Active_Espace_modele = True Then
                If Not MyCombobox.Text = "Model" Then
                    MyCombobox.Text = "Model"
                End If
            End If
            ' Reset only after every step succeeded, marking the freshly opened drawing as
            ' unmodified.
            Bool_modification_du_dwg = False
        Catch exp As Teigha.Runtime.Exception
            MsgBox(exp.Message)
            ' Only Teigha exceptions set the error flag; other exception types propagate to the
            ' caller.
            Bool_Erreur = True
        End Try
    End Sub

    ''' <summary>
    ''' Re-attaches an already loaded database to the display: it repaints, makes the database the
    ''' working one and refreshes the layout list, without reading a file or rebuilding the device
    ''' as Open_DWG does.
    ''' </summary>
    Public Sub Transfert_DWG(ByRef db As Database, ByRef hDevice As LayoutHelperDevice, ByRef lm As LayoutManager, ByRef MyCombobox As ToolStripComboBox, ByRef Panel1 As System.Windows.Forms.Panel, Str_adresse_fichier_dwg As String, Optional MYToolStripcombobox As ToolStripComboBox = Nothing, Optional Bool_Active_Espace_modele As Boolean = False, Optional ByRef Bool_Erreur As Boolean = False)
        Try
            ' Uses the main form's Update_dessin rather than Only_Update_dessin, which Open_DWG
            ' calls.
            Form_DRANERO_BrasaNix.Update_dessin()
            'Definition db WORKS
            HostApplicationServices.WorkingDatabase = db

            'Recuperation des layouts
            lm = LayoutManager.Current
            '***** On liste les layouts ******
            If MYToolStripcombobox IsNot Nothing Then
                Liste_Layout_dans_ToolStripcombobox(MyCombobox, db)
                MyCombobox.Text = LayoutManager.Current.CurrentLayout
            End If

            If Bool_Active_Espace_modele = True Then
                If Not MyCombobox.Text = "Model" Then
                    MyCombobox.Text = "Model"
                End If
            End If
        Catch exp As Teigha.Runtime.Exception
            MsgBox(exp.Message)
            Bool_Erreur = True
        End Try
    End Sub

    ''' <summary>
    ''' Builds the on-screen device: it loads the Windows GDI module, points the device at the
    ''' panel's window handle, creates layout views for the database and sizes them to the panel.
    ''' Every failure is swallowed, so hDevice may stay Nothing and the later zoom and image methods
    ''' would then fail.
    ''' </summary>
    Public Sub initializeGraphics(ByRef panel1 As System.Windows.Forms.Panel, ByRef db As Database, ByRef hDevice As LayoutHelperDevice)
        Try
            ' LoadModule loads the named graphics module through the Teigha dynamic linker; its
            ' device type decides how drawings are rasterised.
            Using sysMod As GsModule = DirectCast(SystemObjects.DynamicLinker.LoadModule("WinGDI.txv", False, True), GsModule)
                Using dev As Device = sysMod.CreateDevice()
                    Using dct As Dictionary = dev.Properties
                        ' Each property is written only when the device reports it, so a module
                        ' lacking one still initialises.
                        If dct.Contains("WindowHWND") Then
                            dct.AtPut("WindowHWND", New RxVariant(panel1.Handle.ToInt32()))
                        End If

                        If dct.Contains("DoubleBufferEnabled") Then
                            dct.AtPut("DoubleBufferEnabled", New RxVariant(True))
                        End If

                        If dct.Contains("EnableSoftwareHLR") Then
                            dct.AtPut("EnableSoftwareHLR", New RxVariant(True))
                        End If

                        If dct.Contains("DiscardBackFaces") Then
                            dct.AtPut("DiscardBackFaces", New RxVariant(True))
                        End If
                    End Using

                    ' UseGsModel asks Teigha to cache the drawing's graphics, so redraws after
                    ' zooms need not regenerate every entity.
                    Dim ctx As ContextForDbDatabase = New ContextForDbDatabase(db)
                    ctx.UseGsModel = True
                    ' SetupActiveLayoutViews creates the views of the active layout on the device;
                    ' hDevice is the object the rest of the class zooms and renders through.
                    hDevice = LayoutHelperDevice.SetupActiveLayoutViews(dev, ctx)
                    ' Dark palette for the on-screen view; the bitmap exports use the light
                    ' palette with a white background instead.
                    hDevice.SetLogicalPalette(Device.DarkPalette)
                End Using
            End Using

            ' The device must know the panel size before zooming, otherwise the view's field width
            ' and height do not match the control.
            hDevice.OnSize(panel1.Bounds)
            hDevice.ActiveView.Zoom(1.0)

            ' Zoom(1.0) keeps the scale; the dolly then shifts the view by 10 drawing units along
            ' the view's X axis.
            hDevice.ActiveView.Dolly(10.0, 0.0, 0.0)
        Catch : End Try
    End Sub 'GraphicsPanel_initializeGraphics

    ''' <summary>
    ''' Fits the active view to the rectangle between two world points, keeping the aspect ratio so
    ''' the whole rectangle stays visible.
    ''' </summary>
    Public Sub ZoomWindow(ByRef hDevice As LayoutHelperDevice, ByVal pt1 As Point3d, ByVal pt2 As Point3d)
        Using Vue_active As Teigha.GraphicsSystem.View = hDevice.ActiveView
            Using pViewPE As AbstractViewPE = New AbstractViewPE(Vue_active)
                ' Corners are moved into eye coordinates, whose origin is the view target, so the
                ' rectangle's centre can be used directly as a dolly offset.
                pt1 = pt1.TransformBy(pViewPE.WorldToEye)
                pt2 = pt2.TransformBy(pViewPE.WorldToEye)
                Dim ptDiff As Vector3d = pt2 - pt1
                ' Skipped when the rectangle is flat in X or in Y (under 1e-10 after projection),
                ' which would otherwise divide by zero below.
                If (((ptDiff.X < -0.0000000001) OrElse (ptDiff.X > 0.0000000001)) AndAlso ((ptDiff.Y < -0.0000000001) OrElse (ptDiff.Y > 0.0000000001))) Then
                    ' Centre of the rectangle; dollying by it recentres the view there.
                    Dim ptTarget As Point3d = pt1 + (ptDiff / 2.0)
                    Vue_active.Dolly(ptTarget.GetAsVector())
                    ' Each factor says how much the current field must shrink to fit that side of
                    ' the rectangle.
                    Dim dZoomX As Double = Vue_active.FieldWidth / Math.Abs(ptDiff.X)
                    Dim dZoomY As Double = Vue_active.FieldHeight / Math.Abs(ptDiff.Y)
                    ' The smaller factor wins so neither side is cut off. Example: field 100 by 50
                    ' and rectangle 20 by 20 give 5 and 2.5; zooming 2.5 leaves a field of 40 by
                    ' 20.
                    Vue_active.Zoom(If((dZoomX < dZoomY), dZoomX, dZoomY))
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the name a user sees for a block reference. Anonymous dynamic-block records carry
    ''' "*" in their name, and their real name is read from the record's extended data.
    ''' </summary>
    Public Function Str_True_Name_Bloc_Dynamique(ByRef ta As Transaction, ByRef Bloc_en_cours As BlockReference) As String
        Dim Str_bloc As String = ""
        Dim BTR_ID As ObjectId = Bloc_en_cours.DynamicBlockTableRecord
        Using btr As BlockTableRecord = ta.GetObject(BTR_ID, OpenMode.ForRead)
            Str_bloc = btr.Name
            ' Records without "*" are returned under their own name; nothing else is examined.
            If InStr(Str_bloc, "*") <> 0 Then
                Dim rb As ResultBuffer = btr.XData
                If rb IsNot Nothing Then
                    Dim rbArray As ResultBufferEnumerator = rb.GetEnumerator()
                    While rbArray.MoveNext()
                        ' The extended-data entry whose value is the string
                        ' "AcDbDynamicBlockTrueName" is followed by the real name, so the next
                        ' entry is taken.
                        If rbArray.Current.Value.ToString() = "AcDbDynamicBlockTrueName" Then
                            Try
                                ' If the marker is the last entry, reading the next one fails, the
                                ' empty Catch ignores it, and the scan goes on with the anonymous
                                ' name still in place.
                                rbArray.MoveNext()
                                Str_bloc = rbArray.Current.Value.ToString()
                                Exit While
                            Catch
                            End Try
                        End If
                    End While
                End If
            End If
        End Using
        ' Falls back to the record name when there is no extended data or no marker.
        Return Str_bloc
    End Function
    ''' <summary>
    ''' Renders the current on-screen views to an off-screen DirectX bitmap of pWidth by pHeight
    ''' pixels and saves it as a JPEG at the given path. The on-screen device supplies only the view
    ''' parameters; geometry is taken from the database again through a new context.
    ''' </summary>
    Public Sub Image_export(database As Database, helperDevice As LayoutHelperDevice, pWidth As Integer, pHeight As Integer, Str_Adresse_image As String)
        Using sysMod As GsModule = DirectCast(SystemObjects.DynamicLinker.LoadModule("WinDirectX.txv", False, True), GsModule)
            Using bitmapDevice As Device = sysMod.CreateBitmapDevice()
                Using ctx As ContextForDbDatabase = New ContextForDbDatabase(database)
                    ' The bitmap device gets its own views for the active layout; the loop below
                    ' copies camera settings into them by index, so both devices must hold at
                    ' least the same number of views.
                    Using bitmapHelperDevice As LayoutHelperDevice = LayoutHelperDevice.SetupActiveLayoutViews(bitmapDevice, ctx)
                        bitmapHelperDevice.SetLogicalPalette(Device.LightPalette)
                        bitmapHelperDevice.BackgroundColor = System.Drawing.Color.White

                        ' The client rectangle sets the output resolution; callers in this class
                        ' pass 210 by 96.
                        Dim clientRectangle As Rectangle = New Rectangle(0, 0, pWidth, pHeight)
                        bitmapHelperDevice.OnSize(clientRectangle)
                        ' AbstractViewPE.SetView copies the on-screen view's position, target and
                        ' field into the bitmap view, so the image shows exactly what the panel
                        ' shows.
                        For i As Integer = 0 To bitmapHelperDevice.NumViews - 1
                            Using bitmapView As AbstractViewPE = New AbstractViewPE(bitmapHelperDevice.ViewAt(i))
                                bitmapView.SetView(helperDevice.ViewAt(i))
                            End Using
                        Next
                        ' Update renders the frame into the device's raster image, which is read
                        ' back below.
                        bitmapHelperDevice.Update()

                        Using dct As Dictionary = bitmapDevice.Properties
                            ' The rendered frame is exposed as the device property "RasterImage";
                            ' nothing is saved when it is not a GIRasterImage.
                            Dim rasterImagePropertyName As RXObject = dct.At("RasterImage")
                            If TypeOf rasterImagePropertyName Is GIRasterImage Then
                                Dim rasterImage As GIRasterImage = TryCast(rasterImagePropertyName, GIRasterImage)
                                'Restore image from bitmap device to objects
                                Dim bitmap1 As New System.Drawing.Bitmap(pWidth, pHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                                ' ScanLines returns the raw pixel rows, three bytes per pixel.
                                Dim scanLines As Byte() = rasterImage.ScanLines()
                                ' LockBits gives direct access to the bitmap's pixel memory. Its
                                ' rows are padded to a multiple of 4 bytes, 632 for a 210-pixel
                                ' width (630 rounded up), and the raw copy relies on the raster
                                ' using the same row layout.
                                Dim lockData = bitmap1.LockBits(New Rectangle(0, 0, pWidth, pHeight), ImageLockMode.ReadWrite, bitmap1.PixelFormat)
                                Marshal.Copy(scanLines, 0, lockData.Scan0, scanLines.Length)
                                bitmap1.UnlockBits(lockData)
                                ' The raster's rows run bottom to top, so the bitmap is flipped
                                ' vertically before saving.
                                bitmap1.RotateFlip(RotateFlipType.RotateNoneFlipY)
                                bitmap1.Save(Str_Adresse_image, ImageFormat.Jpeg)
                                bitmap1.Dispose()
                            End If
                            ' The property object is released whether or not an image was
                            ' produced.
                            rasterImagePropertyName.Dispose()
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Same rendering as Image_export, but the bitmap goes back to the caller through
    ''' MyBitmap_Colonne instead of being written to disk. The caller then owns it and must dispose
    ''' it.
    ''' </summary>
    Public Sub Image_dans_datagridview(ByRef MyBitmap_Colonne As Bitmap, ByRef database As Database, helperDevice As LayoutHelperDevice, pWidth As Integer, pHeight As Integer)
        ' Any error skips just the failing statement; when the bitmap is never assigned,
        ' MyBitmap_Colonne keeps its previous value.
        On Error Resume Next
        Using sysMod As GsModule = DirectCast(SystemObjects.DynamicLinker.LoadModule("WinDirectX.txv", False, True), GsModule)
            Using bitmapDevice As Device = sysMod.CreateBitmapDevice()
                Using ctx As ContextForDbDatabase = New ContextForDbDatabase(database)
                    Using bitmapHelperDevice As LayoutHelperDevice = LayoutHelperDevice.SetupActiveLayoutViews(bitmapDevice, ctx)
                        bitmapHelperDevice.SetLogicalPalette(Device.LightPalette)
                        bitmapHelperDevice.BackgroundColor = System.Drawing.Color.White

                        Dim clientRectangle As Rectangle = New Rectangle(0, 0, pWidth, pHeight)
                        bitmapHelperDevice.OnSize(clientRectangle)
                        For i As Integer = 0 To bitmapHelperDevice.NumViews - 1
                            Using bitmapView As AbstractViewPE = New AbstractViewPE(bitmapHelperDevice.ViewAt(i))
                                bitmapView.SetView(helperDevice.ViewAt(i))
                            End Using
                        Next
                        ' Update is given the client rectangle here, limiting the redraw to the
                        ' output area.
                        bitmapHelperDevice.Update(clientRectangle)

                        Using dct As Dictionary = bitmapDevice.Properties
                            Dim rasterImagePropertyName As RXObject = dct.At("RasterImage")
                            If TypeOf rasterImagePropertyName Is GIRasterImage Then
                                Dim rasterImage As GIRasterImage = TryCast(rasterImagePropertyName, GIRasterImage)
                                'Restore image from bitmap device to objects
                                Dim bitmap1 As New System.Drawing.Bitmap(pWidth, pHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                                Dim scanLines As Byte() = rasterImage.ScanLines()
                                Dim lockData = bitmap1.LockBits(New Rectangle(0, 0, pWidth, pHeight), ImageLockMode.ReadWrite, bitmap1.PixelFormat)
                                Marshal.Copy(scanLines, 0, lockData.Scan0, scanLines.Length)
                                bitmap1.UnlockBits(lockData)
                                bitmap1.RotateFlip(RotateFlipType.RotateNoneFlipY)
                                ' Passes the flipped bitmap out by reference; it is not disposed
                                ' here.
                                MyBitmap_Colonne = bitmap1
                            End If
                            rasterImagePropertyName.Dispose()
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Sub


#Region "IMAGES_&_BLOCS"

    ''' <summary>
    ''' Returns the model-space extents {minX, minY, maxX, maxY} of the entity whose handle string
    ''' equals str_handle_Bloc, or {0,0,0,0} when none matches.
    ''' </summary>
    Public Function Boundig_bloc_Handle(ByRef db As Database, str_handle_Bloc As String) As Double()
        ' The all-zero result is what callers receive when nothing is found or every candidate
        ' fails.
        Boundig_bloc_Handle = New Double() {0, 0, 0, 0}
        Using ta As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = DirectCast(db.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
            Try
                Using bt
                    Using btr As BlockTableRecord = DirectCast(ta.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)
                        Using rbTable As BlockTableRecordEnumerator = btr.GetEnumerator()
                            Try
                                ' Scans model space in enumeration order and stops at the first
                                ' match; per-entity errors are caught so one bad entity does not
                                ' end the search.
                                While rbTable.MoveNext()
                                    Try
                                        Dim oID As ObjectId = rbTable.Current
                                        Using dbObj As DBObject = ta.GetObject(oID, OpenMode.ForRead, False, True)
                                            Dim Switch_Type As String = ""
                                            Try
                                                Switch_Type = dbObj.[GetType]().Name
                                            Catch
                                            End Try
                                            Dim Handle_bloc_Str As String = dbObj.Handle.ToString
                                            ' Handles are compared as text, so the argument must
                                            ' match Handle.ToString exactly.
                                            If Handle_bloc_Str = str_handle_Bloc Then
                                                ' A matching entity that is not a BlockReference
                                                ' fails this conversion; the inner Catch skips it
                                                ' and the scan continues.
                                                Using BlockRef As BlockReference = dbObj
                                                    Boundig_bloc_Handle.SetValue(BlockRef.GeometricExtents.MinPoint.X, 0)
                                                    Boundig_bloc_Handle.SetValue(BlockRef.GeometricExtents.MinPoint.Y, 1)
                                                    Boundig_bloc_Handle.SetValue(BlockRef.GeometricExtents.MaxPoint.X, 2)
                                                    Boundig_bloc_Handle.SetValue(BlockRef.GeometricExtents.MaxPoint.Y, 3)
                                                    ' Exit Function leaves through the Using blocks, so
                                                    ' the entity and transaction are still disposed.
                                                    Exit Function
                                                End Using
                                            End If
                                        End Using
                                    Catch
                                    End Try
                                End While
                            Catch
                            End Try
                        End Using
                    End Using
                End Using
            Finally
                If bt IsNot Nothing Then
                    bt.Dispose()
                End If
            End Try
        End Using
    End Function


    ''' <summary>
    ''' Zooms the on-screen device onto the entity with the given handle in the current space (model
    ''' or paper), then repaints. The transaction is never committed, so the method changes nothing
    ''' in the database.
    ''' </summary>
    Public Sub Afficher_bloc_Handle(ByRef hDevice As LayoutHelperDevice, ByRef db As Database, ByRef Panel1 As System.Windows.Forms.Panel, str_handle_Bloc As String)
        Using ta As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = DirectCast(db.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
            Try
                ' Searches the current space, unlike Boundig_bloc_Handle, which looks only in
                ' model space.
                Using btr As BlockTableRecord = DirectCast(db.CurrentSpaceId.GetObject(OpenMode.ForWrite, False, True), BlockTableRecord)
                    Using rbTable As BlockTableRecordEnumerator = btr.GetEnumerator()
                        Try
                            While rbTable.MoveNext()
                                Try
                                    Dim oID As ObjectId = rbTable.Current
                                    Using dbObj As DBObject = ta.GetObject(oID, OpenMode.ForRead, False, True)
                                        Dim Switch_Type As String = ""
                                        Try
                                            Switch_Type = dbObj.[GetType]().Name
                                        Catch
                                        End Try
                                        Dim Handle_bloc_Str As String = dbObj.Handle.ToString
                                        ' Same text comparison of handles as in
                                        ' Boundig_bloc_Handle; the first match ends the method.
                                        If Handle_bloc_Str = str_handle_Bloc Then
                                            Using BlockRef As BlockReference = dbObj
                                                ' Resizing to the panel first makes the zoom below
                                                ' use the control's current field.
                                                hDevice.OnSize(Panel1.Bounds)
                                                Try
                                                    ZoomWindow(hDevice, BlockRef.GeometricExtents.MinPoint, BlockRef.GeometricExtents.MaxPoint)
                                                Catch
                                                End Try
                                                Form_DRANERO_BrasaNix.Only_Update_dessin()
                                                ' Returning right after the redraw stops the scan
                                                ' after the first hit.
                                                Exit Sub
                                            End Using
                                        End If
                                    End Using
                                Catch
                                End Try
                            End While
                        Catch
                        End Try
                    End Using
                End Using
            Finally
                If bt IsNot Nothing Then
                    bt.Dispose()
                End If
            End Try
        End Using
    End Sub


    ''' <summary>
    ''' Finds the first block reference in the current space whose resolved name equals
    ''' str_nom_blocs, zooms the display onto it and, if asked, saves a 210 by 96 JPEG of that view.
    ''' The resolved name is the same one MAJ_COLONNE_HANDLE_ZOOM_IMAGE and
    ''' Inserer_image__bloc_HDEVICE compute, so a name found there leads to the same reference here.
    ''' </summary>
    Public Sub Afficher_bloc_HDEVICE_et_creer_image(ByRef hDevice As LayoutHelperDevice, ByRef db As Database, ByRef Panel1 As System.Windows.Forms.Panel, str_nom_blocs As String, Bool_Creer_image As Boolean, str_bloc_dynamique_visiblite As String, Str_Adresse_Image As String, DatagridView_Nomenclature As DataGridView)
        ' ======= ZOOM SUR LES BLOCS =================
        Using ta As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = DirectCast(db.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
            Try
                Using btr As BlockTableRecord = DirectCast(db.CurrentSpaceId.GetObject(OpenMode.ForWrite, False, True), BlockTableRecord)
                    Using rbTable As BlockTableRecordEnumerator = btr.GetEnumerator()
                        Try
                            While rbTable.MoveNext()
                                Try
                                    Dim oID As ObjectId = rbTable.Current
                                    Using dbObj As DBObject = ta.GetObject(oID, OpenMode.ForRead, False, True)
                                        Dim Switch_Type As String = ""
                                        Try
                                            Switch_Type = dbObj.[GetType]().Name
                                        Catch
                                        End Try
                                        ' Entities are filtered by runtime type name; anything
                                        ' that is not exactly a BlockReference is passed over.
                                        If Switch_Type = "BlockReference" Then
                                            Using BlockRef As BlockReference = dbObj
                                                Dim Str_true_Name_bloc As String = ""
                                                ' ==== Analyse bloc reellement dynamique ======
                                                If BlockRef.IsDynamicBlock = False Then
                                                    ' Plain blocks are matched under their record name.
                                                    Str_true_Name_bloc = BlockRef.Name
                                                Else
                                                    ' A fresh helper instance resolves the real name of
                                                    ' anonymous dynamic-block records.
                                                    Using class_teigha As New Class_DRANERO_Teigha
                                                        Str_true_Name_bloc = class_teigha.Str_True_Name_Bloc_Dynamique(ta, BlockRef)
                                                    End Using

                                                    ' With a non-empty visibility argument, the
                                                    ' nomenclature class may adjust the name from the
                                                    ' reference's visibility state; only the emptiness
                                                    ' of the argument is tested here.
                                                    If Not str_bloc_dynamique_visiblite = "" Then
                                                        Using class_nomemclature As New Class_DRANERO_Nomenclature
                                                            Str_true_Name_bloc = class_nomemclature.Verification_visiblite_bloc_dynamique(DatagridView_Nomenclature, oID, Str_true_Name_bloc, False)
                                                        End Using
                                                    End If
                                                End If

                                                ' With the main form's NOVA menu item checked, an
                                                ' 11-character suffix starting with "_" or "-" is
                                                ' stripped. Example: "PUMP_0123456789" (15
                                                ' characters) has "_" at index 4 and becomes "PUMP".
                                                If Form_DRANERO_BrasaNix.ToolStripMenuItem_NOVA.Checked = True Then
                                                    ' Names of 11 characters or fewer are kept as they
                                                    ' are; the test needs at least one character before
                                                    ' the separator.
                                                    If Str_true_Name_bloc.Length > 11 Then
                                                        If Str_true_Name_bloc(Str_true_Name_bloc.Length - 11) = "_" Or Str_true_Name_bloc(Str_true_Name_bloc.Length - 11) = "-" Then
                                                            Str_true_Name_bloc = Str_true_Name_bloc.Substring(0, Str_true_Name_bloc.Length - 11)
                                                        End If
                                                    End If
                                                End If
                                                ' Looks for the nomenclature row describing this
                                                ' block so names for attribute-dependent variants
                                                ' are built the same way the grid built them.
                                                For I As Integer = 0 To DatagridView_Nomenclature.RowCount - 1
                                                    ' The grid's block name, with its block-reference
                                                    ' text removed, is compared with the resolved name.
                                                    ' Example: "ABC_REF" with reference "_REF" gives
                                                    ' "ABC".
                                                    Dim bloc_prime As String = Replace(DatagridView_Nomenclature.Item("Column_Nom_Bloc", I).Value, DatagridView_Nomenclature.Item("Column_Block_Reference", I).Value, "")
                                                    If bloc_prime = Str_true_Name_bloc Then
                                                        ' Only rows flagged in Column_Att_Reference change
                                                        ' the name; the first such match ends the row loop.
                                                        If DatagridView_Nomenclature.Item("Column_Att_Reference", I).Value = True Then
                                                            Using class_nomemclature As New Class_DRANERO_Nomenclature
                                                                Str_true_Name_bloc = class_nomemclature.Verification_creation_bloc_en_fonction_att_reference(DatagridView_Nomenclature, oID, Str_true_Name_bloc, False)
                                                                Exit For
                                                            End Using
                                                        End If
                                                    End If
                                                Next
                                                ' An exact, case-sensitive string match against the
                                                ' requested name decides the hit.
                                                If Str_true_Name_bloc = str_nom_blocs Then
                                                    hDevice.OnSize(Panel1.Bounds)
                                                    Try
                                                        ZoomWindow(hDevice, BlockRef.GeometricExtents.MinPoint, BlockRef.GeometricExtents.MaxPoint)
                                                    Catch
                                                    End Try
                                                    Form_DRANERO_BrasaNix.Only_Update_dessin()
                                                    If Bool_Creer_image = True Then
                                                        ' The export reads the views from hDevice, so it
                                                        ' runs after the zoom and redraw and captures the
                                                        ' zoomed view.
                                                        Image_export(db, hDevice, 210, 96, Str_Adresse_Image)
                                                    End If
                                                    ' Stops at the first matching reference; later
                                                    ' duplicates are never shown.
                                                    Exit While
                                                End If
                                            End Using
                                        End If
                                    End Using
                                Catch
                                End Try
                            End While
                        Catch
                        End Try
                    End Using
                End Using
            Finally
                If bt IsNot Nothing Then
                    bt.Dispose()
                End If
            End Try
        End Using

    End Sub
    ''' <summary>
    ''' Same search and name resolution as Afficher_bloc_HDEVICE_et_creer_image, but the image of
    ''' the zoomed view is returned as a bitmap for the nomenclature grid instead of a file. The
    ''' whole body is wrapped in an empty Catch, so any failure leaves MyBitmap_Colonne unchanged.
    ''' </summary>
    Public Sub Inserer_image__bloc_HDEVICE(ByRef MyBitmap_Colonne As Bitmap, ByRef hDevice As LayoutHelperDevice, ByRef db As Database, ByRef Panel1 As System.Windows.Forms.Panel, str_nom_blocs As String, Bool_Creer_image As Boolean, str_bloc_dynamique_visiblite As String, DatagridView_Nomenclature As DataGridView)
        Try
            Using ta As Transaction = db.TransactionManager.StartTransaction()
                ' Tables and entities are opened for write here although nothing is modified, and
                ' the transaction is never committed.
                Dim bt As BlockTable = DirectCast(db.BlockTableId.GetObject(OpenMode.ForWrite), BlockTable)
                Try
                    Using btr As BlockTableRecord = DirectCast(db.CurrentSpaceId.GetObject(OpenMode.ForWrite, False, True), BlockTableRecord)
                        Using rbTable As BlockTableRecordEnumerator = btr.GetEnumerator()
                            Try
                                While rbTable.MoveNext()
                                    Try
                                        Dim oID As ObjectId = rbTable.Current
                                        ' Each entity is opened for write with erased objects
                                        ' allowed; an entity that cannot be opened this way throws
                                        ' and is skipped by the inner Catch.
                                        Using dbObj As DBObject = ta.GetObject(oID, OpenMode.ForWrite, False, True)
                                            Dim Switch_Type As String = ""
                                            Try
                                                Switch_Type = dbObj.[GetType]().Name
                                            Catch
                                            End Try
                                            If Switch_Type = "BlockReference" Then
                                                Using BlockRef As BlockReference = dbObj
                                                    Dim Str_true_Name_bloc As String = ""
                                                    ' ==== Analyse bloc reellement dynamique ======
                                                    If BlockRef.IsDynamicBlock = False Then
                                                        Str_true_Name_bloc = BlockRef.Name
                                                    Else
                                                        Using class_teigha As New Class_DRANERO_Teigha
                                                            Str_true_Name_bloc = class_teigha.Str_True_Name_Bloc_Dynamique(ta, BlockRef)
                                                        End Using

                                                        If Not str_bloc_dynamique_visiblite = "" Then
                                                            Using class_nomemclature As New Class_DRANERO_Nomenclature
                                                                Str_true_Name_bloc = class_nomemclature.Verification_visiblite_bloc_dynamique(DatagridView_Nomenclature, oID, Str_true_Name_bloc, False)
                                                            End Using
                                                        End If
                                                    End If
                                                    If Form_DRANERO_BrasaNix.ToolStripMenuItem_NOVA.Checked = True Then
                                                        If Str_true_Name_bloc.Length > 11 Then
                                                            If Str_true_Name_bloc(Str_true_Name_bloc.Length - 11) = "_" Or Str_true_Name_bloc(Str_true_Name_bloc.Length - 11) = "-" Then
                                                                Str_true_Name_bloc = Str_true_Name_bloc.Substring(0, Str_true_Name_bloc.Length - 11)
                                                            End If
                                                        End If
                                                    End If
                                                    For I As Integer = 0 To DatagridView_Nomenclature.RowCount - 1
                                                        Dim bloc_prime As String = Replace(DatagridView_Nomenclature.Item("Column_Nom_Bloc", I).Value, DatagridView_Nomenclature.Item("Column_Block_Reference", I).Value, "")
                                                        If bloc_prime = Str_true_Name_bloc Then
                                                            If DatagridView_Nomenclature.Item("Column_Att_Reference", I).Value = True Then
                                                                Using class_nomemclature As New Class_DRANERO_Nomenclature
                                                                    Str_true_Name_bloc = class_nomemclature.Verification_creation_bloc_en_fonction_att_reference(DatagridView_Nomenclature, oID, Str_true_Name_bloc, False)
                                                                    Exit For
                                                                End Using
                                                            End If
                                                        End If
                                                    Next
                                                    If Str_true_Name_bloc = str_nom_blocs Then
                                                        hDevice.OnSize(Panel1.Bounds)
                                                        Try
                                                            ZoomWindow(hDevice, BlockRef.GeometricExtents.MinPoint, BlockRef.GeometricExtents.MaxPoint)
                                                        Catch
                                                        End Try
                                                        Form_DRANERO_BrasaNix.Only_Update_dessin()
                                                        If Bool_Creer_image = True Then
                                                            ' Produces the 210 by 96 bitmap from the current,
                                                            ' just-zoomed device state.
                                                            Image_dans_datagridview(MyBitmap_Colonne, db, hDevice, 210, 96)
                                                        End If
                                                        ' The first match ends the search, so only one image
                                                        ' is produced per call.
                                                        Exit While
                                                    End If
                                                End Using
                                            End If
                                        End Using
                                    Catch
                                    End Try
                                End While
                            Catch
                            End Try
                        End Using
                    End Using
                Finally
                    If bt IsNot Nothing Then
                        bt.Dispose()
                    End If
                End Try
            End Using
        Catch
        End Try
    End Sub

#End Region

#Region "IMAGES_&_BLOCS_BIS"

    ''' <summary>
    ''' Stores in row Int_line of the nomenclature grid the handle of a block reference in the
    ''' current space whose resolved name equals str_nom_blocs. Names are resolved as in the zoom
    ''' methods above. Unlike them, the scan does not stop at a match, so with duplicates the last
    ''' reference enumerated wins.
    ''' </summary>
    Public Sub MAJ_COLONNE_HANDLE_ZOOM_IMAGE(ByRef db As Database, str_nom_blocs As String, str_bloc_dynamique_visiblite As String, DatagridView_Nomenclature As DataGridView, Int_line As Integer)
        Try
            Using ta As Transaction = db.TransactionManager.StartTransaction()
                Dim bt As BlockTable = DirectCast(db.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
                Try
                    Using btr As BlockTableRecord = DirectCast(db.CurrentSpaceId.GetObject(OpenMode.ForWrite, False, True), BlockTableRecord)
                        Using rbTable As BlockTableRecordEnumerator = btr.GetEnumerator()
                            Try
                                While rbTable.MoveNext()
                                    Try
                                        Dim oID As ObjectId = rbTable.Current
                                        Using dbObj As DBObject = ta.GetObject(oID, OpenMode.ForRead, False, True)
                                            Dim Switch_Type As String = ""
                                            Try
                                                Switch_Type = dbObj.[GetType]().Name
                                            Catch
                                            End Try
                                            ' Non-block entities are passed over without changing
                                            ' the grid.
                                            If Switch_Type = "BlockReference" Then
                                                Using BlockRef As BlockReference = dbObj
                                                    Dim Str_true_Name_bloc As String = ""
                                                    ' ==== Analyse bloc reellement dynamique ======
                                                    If BlockRef.IsDynamicBlock = False Then
                                                        Str_true_Name_bloc = BlockRef.Name
                                                    Else
                                                        Using class_teigha As New Class_DRANERO_Teigha
                                                            Str_true_Name_bloc = class_teigha.Str_True_Name_Bloc_Dynamique(ta, BlockRef)
                                                        End Using

                                                        If Not str_bloc_dynamique_visiblite = "" Then
                                                            Using class_nomemclature As New Class_DRANERO_Nomenclature
                                                                Str_true_Name_bloc = class_nomemclature.Verification_visiblite_bloc_dynamique(DatagridView_Nomenclature, oID, Str_true_Name_bloc, False)
                                                            End Using
                                                        End If
                                                    End If
                                                    If Form_DRANERO_BrasaNix.ToolStripMenuItem_NOVA.Checked = True Then
                                                        If Str_true_Name_bloc.Length > 11 Then
                                                            If Str_true_Name_bloc(Str_true_Name_bloc.Length - 11) = "_" Or Str_true_Name_bloc(Str_true_Name_bloc.Length - 11) = "-" Then
                                                                Str_true_Name_bloc = Str_true_Name_bloc.Substring(0, Str_true_Name_bloc.Length - 11)
                                                            End If
                                                        End If
                                                    End If
                                                    For I As Integer = 0 To DatagridView_Nomenclature.RowCount - 1
                                                        Dim bloc_prime As String = Replace(DatagridView_Nomenclature.Item("Column_Nom_Bloc", I).Value, DatagridView_Nomenclature.Item("Column_Block_Reference", I).Value, "")
                                                        If bloc_prime = Str_true_Name_bloc Then
                                                            If DatagridView_Nomenclature.Item("Column_Att_Reference", I).Value = True Then
                                                                Using class_nomemclature As New Class_DRANERO_Nomenclature
                                                                    Str_true_Name_bloc = class_nomemclature.Verification_creation_bloc_en_fonction_att_reference(DatagridView_Nomenclature, oID, Str_true_Name_bloc, False)
                                                                    Exit For
                                                                End Using
                                                            End If
                                                        End If
                                                    Next
                                                    ' A match only writes Column_HANDLE;
                                                    ' Afficher_bloc_Handle and
                                                    ' Effacer_all_espace_object_DB_SAUF_BLOC later find
                                                    ' the reference by that handle.
                                                    If Str_true_Name_bloc = str_nom_blocs Then
                                                        ' The handle is stored as text, in the same form the
                                                        ' handle lookups compare against.
                                                        DatagridView_Nomenclature.Item("Column_HANDLE", Int_line).Value = BlockRef.Handle.ToString()
                                                    End If
                                                End Using
                                            End If
                                        End Using
                                    Catch
                                    End Try
                                End While
                            Catch
                            End Try
                        End Using
                    End Using
                Finally
                    If bt IsNot Nothing Then
                        bt.Dispose()
                    End If
                End Try
            End Using
        Catch
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Applies checkbox states to layers by name: checked in the on/off list turns a layer on,
    ''' unchecked turns it off; checked in the frozen list thaws it, unchecked freezes it. Layers
    ''' absent from the lists keep their state.
    ''' </summary>
    Public Sub Maj_etat_layer(ByRef db As Database, CheckedListBox_save_layer_ON_OFF As CheckedListBox, CheckedListBox_save_layer_FROZEN As CheckedListBox)
        ' Now lets create our transaction
        If CheckedListBox_save_layer_ON_OFF.Items.Count > 0 Then
            ' Nothing runs when the on/off list is empty; otherwise all changes are committed in
            ' one transaction.
            Using ta As Transaction = db.TransactionManager.StartTransaction()
                Using table As LayerTable = DirectCast(ta.GetObject(db.LayerTableId, OpenMode.ForWrite, False, True), LayerTable)
                    For Each ltrID As ObjectId In table
                        Using ltr As LayerTableRecord = DirectCast(ta.GetObject(ltrID, OpenMode.ForWrite, False, True), LayerTableRecord)
                            Dim Str_layer_db As String = ltr.Name
                            ' Both lists are read at the same index I, so they must hold the same
                            ' layer names in the same order, with the frozen list at least as long
                            ' as the on/off list.
                            For I = 0 To CheckedListBox_save_layer_ON_OFF.Items.Count - 1
                                ' Names are compared exactly, including case.
                                If Str_layer_db = CheckedListBox_save_layer_ON_OFF.Items.Item(I).ToString Then
                                    If CheckedListBox_save_layer_ON_OFF.GetItemChecked(I) = True Then
                                        ltr.IsOff = False
                                    Else
                                        ltr.IsOff = True
                                    End If
                                End If
                                If Str_layer_db = CheckedListBox_save_layer_FROZEN.Items.Item(I).ToString Then
                                    If CheckedListBox_save_layer_FROZEN.GetItemChecked(I) = True Then
                                        ltr.IsFrozen = False
                                    Else
                                        ltr.IsFrozen = True
                                    End If
                                    ' The inner loop ends only on a frozen-list match; a layer
                                    ' matched only in the on/off list keeps scanning the remaining
                                    ' indices.
                                    Exit For
                                End If
                            Next
                        End Using
                    Next
                End Using
                ' Commits the on/off and freeze changes together.
                ta.Commit()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Saves the database to its own file. If that file is locked by another process, the user may
    ''' save under a new name instead. bool_save is only ever set to False here, so the caller's
    ''' value shows success.
    ''' </summary>
    Public Sub Save_DB(ByRef db As Database, Optional ByRef bool_save As Boolean = True, Optional ByRef OpenFileDialog_DWG As OpenFileDialog = Nothing)
        Try
            db.Save()
        Catch exp As Teigha.Runtime.Exception
            ' Only a sharing violation leads to the Save As offer; any other Teigha error ends
            ' with a message and bool_save False.
            If exp.ErrorStatus = ErrorStatus.FileSharingViolation Then
                ' The question and title come from the project resources; Yes opens a Save dialog.
                If MsgBox(My.Resources.Impossible_d_enregistrer_le_fi, MsgBoxStyle.YesNo, My.Resources.DRANERO_BrasaNix_Lecture_seul) = MsgBoxResult.Yes Then
                    Dim Dlg_Sauvegarde As New SaveFileDialog()
                    Dlg_Sauvegarde.Filter = "Fichiers DWG(*.dwg)|*.dwg"
                    If Dlg_Sauvegarde.ShowDialog() = DialogResult.OK Then
                        ' SaveAs keeps the version the file was read in, so the copy matches the
                        ' original DWG format.
                        db.SaveAs(Dlg_Sauvegarde.FileName, db.OriginalFileVersion)
                        ' The open-file dialog's file name is updated so later operations refer to
                        ' the new file.
                        If OpenFileDialog_DWG IsNot Nothing Then OpenFileDialog_DWG.FileName = Dlg_Sauvegarde.FileName
                    Else
                        bool_save = False
                        Exit Sub
                    End If
                Else
                    ' Declining or cancelling is reported as a failed save.
                    bool_save = False
                    Exit Sub
                End If

            Else
                ' Non-Teigha exceptions are not caught here and propagate to the caller.
                MsgBox("Erreur sauvegarde, vérifier que votre fichier n'est pas ouvert", MsgBoxStyle.Exclamation, "DRANERO-BrasaNix")
                bool_save = False
                Exit Sub
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Always asks for a target file and saves in the DWG version the caller chooses. bool_save
    ''' becomes False when the dialog is cancelled or the chosen file is in use.
    ''' </summary>
    Public Sub Save_AS_DB(ByRef db As Database, ByRef bool_save As Boolean, ByRef OpenFileDialog_DWG As OpenFileDialog, FileVersion As DwgVersion)
        Dim Dlg_Sauvegarde As New SaveFileDialog()
        Dlg_Sauvegarde.Filter = "Fichiers DWG(*.dwg)|*.dwg"
        If Dlg_Sauvegarde.ShowDialog() = DialogResult.OK Then
            Dim classoutils As Class_Outils = New Class_Outils
            ' Class_Outils.FileInUse is consulted first so the save does not try to overwrite a
            ' file another program holds open.
            If classoutils.FileInUse(Dlg_Sauvegarde.FileName) = False Then
                ' Errors from SaveAs are not caught and propagate to the caller.
                db.SaveAs(Dlg_Sauvegarde.FileName, FileVersion)
                If OpenFileDialog_DWG IsNot Nothing Then OpenFileDialog_DWG.FileName = Dlg_Sauvegarde.FileName
            Else
                MsgBox("Fichier en cours d'utilisation", MsgBoxStyle.Exclamation, "DRANERO-BrasaNix")
                ' The user is told, and the failure is returned in bool_save.
                bool_save = False
            End If
        Else
            bool_save = False
        End If
    End Sub


    ''' <summary>
    ''' Removes every paper-space layout except Model. DRANERO BRASANIX is created first because a
    ''' drawing must keep at least one paper-space layout, and the last existing one could not be
    ''' deleted otherwise. Names are compared in upper case, and a layout that fails to delete is
    ''' skipped.
    ''' </summary>
    Public Sub Effacer_All_presentation(ByRef db As Database)
        ' Layouts are created and deleted through the current LayoutManager, which acts on the
        ' working database that Open_DWG set.
        Dim Lm_courant As LayoutManager = LayoutManager.Current
        ' Creating this layout first leaves a paper-space layout in place after the deletions; if
        ' one of that name already exists, the call may throw and nothing below runs.
        Lm_courant.CreateLayout("DRANERO BRASANIX")
        Dim lay_Dic As DBDictionary = DirectCast(db.LayoutDictionaryId.GetObject(OpenMode.ForRead), DBDictionary)
        Using lay_Dic
            ' The entries are copied into a list first because DeleteLayout changes the dictionary
            ' being walked.
            For Each ent As DBDictionaryEntry In lay_Dic.Cast(Of DBDictionaryEntry).ToList()
                ' Progress advances once per dictionary entry, including the two that are kept.
                Form_DRANERO_BrasaNix.Progress_Bar_UP()
                ' Names are upper-cased before comparison, so "model" and "Model" are both kept.
                If Not ent.Key.ToUpper = "MODEL" Then
                    If Not ent.Key.ToUpper = "DRANERO BRASANIX" Then
                        Try
                            Lm_courant.DeleteLayout(ent.Key)
                        Catch
                        End Try
                    End If
                End If

            Next
        End Using
    End Sub

    ''' <summary>
    ''' Erases every entity in model space and commits; paper space and block definitions are left
    ''' alone.
    ''' </summary>
    Public Sub Effacer_all_espace_object_DB(ByRef db As Database)
        ' Now lets create our transaction
        Using ta As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = DirectCast(db.BlockTableId.GetObject(OpenMode.ForWrite, False, True), BlockTable)
            Try
                Using btr As BlockTableRecord = DirectCast(ta.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False, True), BlockTableRecord)
                    Using rbTable As BlockTableRecordEnumerator = btr.GetEnumerator()
                        ' Each erase has its own Catch, so an entity that cannot be opened or
                        ' erased is skipped and the rest are still removed.
                        While rbTable.MoveNext()
                            Try
                                Dim oID As ObjectId = rbTable.Current
                                Using dbObj As DBObject = ta.GetObject(oID, OpenMode.ForWrite, False, True)
                                    dbObj.Erase()
                                End Using
                            Catch
                            End Try
                        End While
                    End Using
                End Using
            Finally
                If bt IsNot Nothing Then
                    bt.Dispose()
                End If
            End Try
            ' Commit makes the erasures permanent; without it they would roll back on disposal.
            ta.Commit()
        End Using
    End Sub


    ''' <summary>
    ''' Clears model space except the block references whose handles appear in the grid's
    ''' Column_HANDLE, and lines those up along X in grid-row order, keeping each one's Y and Z.
    ''' </summary>
    Public Sub Effacer_all_espace_object_DB_SAUF_BLOC(ByRef db As Database, DataGridView_Nomenclature As DataGridView, Int_decallage_bloc As Double)
        Using ta As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = DirectCast(db.BlockTableId.GetObject(OpenMode.ForWrite, False, True), BlockTable)
            Using btr As BlockTableRecord = DirectCast(ta.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False, True), BlockTableRecord)
                Using rbTable As BlockTableRecordEnumerator = btr.GetEnumerator()
                    While rbTable.MoveNext()
                        Try
                            Dim oID As ObjectId = rbTable.Current
                            Using dbObj As DBObject = ta.GetObject(oID, OpenMode.ForWrite, False, True)
                                Dim Switch_Type As String = ""
                                Try
                                    Switch_Type = dbObj.[GetType]().Name
                                Catch
                                End Try
                                ' Every entity that is not a BlockReference is erased further
                                ' down.
                                If Switch_Type = "BlockReference" Then
                                    Using BlockRef As BlockReference = dbObj
                                        Dim Trouver_Handle_dans_datagrivew As Boolean = False
                                        ' The first grid row whose handle matches decides the new
                                        ' position.
                                        For I As Integer = 0 To DataGridView_Nomenclature.RowCount - 1
                                            Dim Str_DatagridView_Nomenclature As String = DataGridView_Nomenclature.Item("Column_HANDLE", I).Value
                                            ' Handles are compared as text, in the same form
                                            ' MAJ_COLONNE_HANDLE_ZOOM_IMAGE writes them.
                                            If dbObj.Handle.ToString() = Str_DatagridView_Nomenclature Then
                                                Trouver_Handle_dans_datagrivew = True
                                                ' X = offset × (row + 2). Example: offset 500 puts
                                                ' row 0 at 1000 and row 3 at 2500, so the first two
                                                ' slots stay empty.
                                                Dim pt1 As Point3d = New Point3d(Int_decallage_bloc * (I + 2), BlockRef.Position.Y, BlockRef.Position.Z)
                                                BlockRef.Position = pt1
                                                ' Moving the reference does not move its attributes;
                                                ' this realigns them with their definitions at the
                                                ' new insertion point.
                                                Maj_Positions_Attribut_Deplacement(BlockRef, ta)
                                                Exit For
                                            End If
                                        Next
                                        ' Block references with no handle in the grid are erased.
                                        If Trouver_Handle_dans_datagrivew = False Then
                                            dbObj.Erase()
                                        End If
                                        Exit Try
                                    End Using
                                Else
                                    ' Non-block entities in model space are always erased.
                                    dbObj.Erase()
                                End If
                            End Using
                        Catch
                        End Try
                    End While
                End Using
            End Using
            If bt IsNot Nothing Then
                bt.Dispose()
            End If
            ' A single commit applies all erasures and moves together.
            ta.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Realigns each attribute of a block reference with its definition after the reference moved,
    ''' while keeping the text the user entered. On Error Resume Next skips any failing statement.
    ''' </summary>
    Private Sub Maj_Positions_Attribut_Deplacement(ByRef bRef As BlockReference, ByRef tm As Transaction)
        ' On met à jour la position des attributs si leur taille a varié
        On Error Resume Next
        ' References without attributes are left untouched.
        Dim aRefs As AttributeCollection = bRef.AttributeCollection
        If aRefs.Count > 0 Then
            Using bdRef As BlockTableRecord = tm.GetObject(bRef.BlockTableRecord, OpenMode.ForWrite, False, True)
                For Each aId As ObjectId In aRefs
                    ' Each attribute is opened for write so both its geometry and its text can be
                    ' replaced.
                    Using aRef As AttributeReference = tm.GetObject(aId, OpenMode.ForWrite, False, True)
                        Dim match As Boolean = False
                        For Each oId2 In bdRef
                            Using obj As DBObject = tm.GetObject(oId2, OpenMode.ForRead, False, True)
                                If TypeOf obj Is AttributeDefinition Then
                                    Dim aDef As AttributeDefinition = CType(obj, AttributeDefinition)
                                    ' Attributes are paired with definitions by tag; every
                                    ' definition with that tag is applied.
                                    If aRef.Tag = aDef.Tag Then
                                        Dim Str_texte As String = aRef.TextString
                                        ' SetAttributeFromBlock resets position and formatting
                                        ' from the definition through the block transform, and
                                        ' also resets the text, so the value saved just above is
                                        ' written back on the next line.
                                        aRef.SetAttributeFromBlock(aDef, bRef.BlockTransform)
                                        aRef.TextString = Str_texte
                                        match = True
                                    End If
                                End If
                            End Using
                        Next
                        ' An attribute whose tag no longer exists in the definition has its text
                        ' cleared.
                        If Not match Then
                            aRef.TextString = ""
                        End If
                    End Using
                Next
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Zooms a view to the extents of what it shows, falling back to the layout's viewport extents
    ''' when the view cannot report usable extents.
    ''' </summary>
    Private Sub zoom_extents(ByRef db As Database, ByRef pView As Teigha.GraphicsSystem.View, ByRef pVpObj As DBObject)
        ' Get the layout extents if necessary
        On Error Resume Next
        Using pViewPE As AbstractViewPE = New AbstractViewPE(pView)
            Using bbox As New BoundBlock3d
                ' bOk reports whether the view could compute extents; bbox holds them when it
                ' could.
                Dim bOk As Boolean = pViewPE.GetViewExtents(bbox)
                ' In paper space, viewport number 1 is the sheet itself, so its extents are also
                ' replaced when they are empty or inverted (min not below max in X or Y).
                If TypeOf (pVpObj) Is Teigha.DatabaseServices.Viewport AndAlso CType(pVpObj, Teigha.DatabaseServices.Viewport).Number = 1 Then
                    If (Not bOk OrElse ((bbox.GetMinimumPoint().X >= bbox.GetMaximumPoint().X) OrElse (bbox.GetMinimumPoint().Y >= bbox.GetMaximumPoint().Y))) Then
                        bOk = get_layout_extents(db, pView, bbox)
                    End If
                Else
                    ' For other viewports, the fallback is used only when no extents could be
                    ' computed.
                    If Not bOk Then
                        bOk = get_layout_extents(db, pView, bbox)
                    End If
                End If
                ' The zoom is applied with whichever box was last filled.
                pViewPE.ZoomExtents(bbox)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Fills bbox with the extents of the active paper-space layout, in the view's eye coordinates
    ''' when taken from viewports, and returns True when the box is not a single point.
    ''' </summary>
    Private Function get_layout_extents(db As Database, pView As Teigha.GraphicsSystem.View, ByRef bbox As BoundBlock3d) As Boolean
        Using bt As BlockTable = db.BlockTableId.GetObject(OpenMode.ForRead)
            ' Uses the paper-space record of the block table to reach its layout.
            Dim objId As ObjectId = bt(BlockTableRecord.PaperSpace)
            Using paperspace As BlockTableRecord = objId.GetObject(OpenMode.ForRead)
                objId = paperspace.LayoutId
                Using Layout_courant As Layout = objId.GetObject(OpenMode.ForRead)
                    Dim bBox3d As New Extents3d()
                    ' When the layout has viewports, the box is built from them; otherwise the
                    ' layout's stored extents are used.
                    If Layout_courant.GetViewports().Count > 0 Then
                        Dim bFirst As Boolean = True
                        For Each v As ObjectId In Layout_courant.GetViewports()
                            ' The first viewport returned is the paper-space sheet viewport, so it
                            ' is left out and only the floating viewports make up the box.
                            If bFirst Then
                                bFirst = False
                            Else
                                Using acVpTemp As Teigha.DatabaseServices.Viewport = v.GetObject(OpenMode.ForRead)
                                    bBox3d.AddExtents(acVpTemp.GeometricExtents)
                                End Using
                            End If
                        Next
                        ' The union is moved into the view's coordinate system so it can be passed
                        ' to ZoomExtents of that view.
                        bBox3d.TransformBy(pView.ViewingMatrix)
                        bbox.Set(bBox3d.MinPoint(), bBox3d.MaxPoint())
                    Else
                        ' The layout's stored extents are used without transformation.
                        bBox3d = Layout_courant.Extents
                    End If
                    bbox.Set(bBox3d.MinPoint(), bBox3d.MaxPoint())
                    ' A box whose minimum equals its maximum has no size and counts as failure.
                    Return (bBox3d.MinPoint() <> bBox3d.MaxPoint())
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Returns the ObjectId of the viewport record the drawing currently displays, in model or
    ''' paper space.
    ''' </summary>
    Private Shared Function active_viewport_id(ByVal Db_active As Database) As ObjectId
        ' First define the active viewport object
        If (Db_active.TileMode) Then
            ' With TileMode on, model space is active, and its current viewport is a
            ' viewport-table record.
            Return Db_active.CurrentViewportTableRecordId
        Else
            ' In paper space the current viewport belongs to the layout of the current space's
            ' block record.
            Using paperspace As BlockTableRecord = Db_active.CurrentSpaceId.GetObject(OpenMode.ForRead)
                Using Layout_courant As Layout = paperspace.LayoutId.GetObject(OpenMode.ForRead)
                    Return Layout_courant.CurrentViewportId
                End Using
            End Using
        End If
    End Function
    ''' <summary>
    ''' Zooms the on-screen view to extents, writes that view into the drawing's active viewport so
    ''' the next save keeps it, and repaints.
    ''' </summary>
    Public Sub Modification_View_Extents_et_save_localisation_view(ByRef db As Database, ByRef hDevice As LayoutHelperDevice)
        ' Affectation du viewport
        Using dbObj As DBObject = active_viewport_id(db).GetObject(OpenMode.ForWrite, False, True)
            Using ctrl As AbstractViewportData = New AbstractViewportData(dbObj)
                Using Vue_active As Teigha.GraphicsSystem.View = hDevice.ActiveView
                    ' Zooming happens before SetView so the stored viewport receives the zoomed
                    ' camera.
                    zoom_extents(db, Vue_active, dbObj)
                    ' AbstractViewportData.SetView copies the view's camera into the viewport
                    ' record opened for write above.
                    ctrl.SetView(Vue_active)
                    ctrl.Dispose()
                    dbObj.Dispose()
                    ' Repaints the panel so it shows the zoomed view just stored.
                    Form_DRANERO_BrasaNix.Only_Update_dessin()
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Stores the current on-screen view into the drawing's active viewport without changing the
    ''' zoom, so saving keeps what the user sees.
    ''' </summary>
    Public Sub Save_localisation_view(ByRef db As Database, ByRef hDevice As LayoutHelperDevice)
        ' Affectation du viewport
        Using dbObj As DBObject = active_viewport_id(db).GetObject(OpenMode.ForWrite, False, True)
            Dim ctrl As AbstractViewportData = New AbstractViewportData(dbObj)
            Dim Vue_active As Teigha.GraphicsSystem.View = hDevice.ActiveView
            ' The view is copied as it stands; call this after the user's last pan or zoom and
            ' before saving.
            ctrl.SetView(Vue_active)
            ctrl.Dispose()
            dbObj.Dispose()
        End Using
    End Sub
End Class
