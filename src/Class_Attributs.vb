' Reads and edits block references in the model space of a Teigha drawing database and shows them
' in Windows Forms grids. Liste_les_layer fills a combo column with layer names.
' Importer_Datagrdiview_Carnet_cable adds one grid row for each reference of a chosen block, and
' puts its attribute values into columns named after the tags. The handle string written into each
' row is the key that Bloc_Modification_Informations and Bloc_Modification_ATTRIBUTS later match
' to find the same reference and write changes back, each in its own committed transaction. Moving
' a reference goes through Maj_Positions_Attribut_Deplacement so that its attributes follow it.
Imports System
Imports System.Linq
Imports System.Runtime.InteropServices


Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices.Marshal

Imports Teigha.Colors
Imports Teigha.Runtime
Imports Teigha.DatabaseServices
Imports Teigha.GraphicsInterface
Imports Teigha.GraphicsSystem
Imports Teigha.Geometry



Public Class Class_Attributs
    Implements IDisposable
    Private disposed As Boolean = False
    ''' <summary>
    ''' This handle wraps IntPtr.Zero and so owns no real resource; Dispose(True) releases it once.
    ''' </summary>
    Private handle As SafeHandle = New SafeFileHandle(IntPtr.Zero, True)

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The disposed flag turns later calls into no-ops, so Dispose can be called more than once
        ' without releasing the handle twice.
        If disposed Then
            Return
        End If

        ' Managed members are released only when disposing is True, which is the path taken by the
        ' public Dispose.
        If disposing Then
            handle.Dispose()
            ' Free other state (managed objects).
        End If

        disposed = True

    End Sub

    ''' <summary>
    ''' Clears the column's items and then adds the name of every layer in the layer table, except
    ''' xref layers, in table order. The progress bar advances once per layer, including excluded
    ''' ones.
    ''' </summary>
    Sub Liste_les_layer(db As Database, ByRef LAYER As DataGridViewComboBoxColumn)
        LAYER.Items.Clear()
        Using tr = db.TransactionManager.StartTransaction()
            Using acLyrTbl As LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForWrite, False, True)
                For Each obRef As ObjectId In acLyrTbl
                    Form_DRANERO_BrasaNix.Progress_Bar_UP()
                    Using acLyrTblRec As LayerTableRecord = tr.GetObject(obRef, OpenMode.ForWrite, False, True)
                        ' ToUpper makes the test case-insensitive, because InStr returns 0 only
                        ' when the text is absent. For example, "Plan_xref_01" gives 6 and is
                        ' skipped, while "Murs" gives 0 and is listed.
                        Dim Int As Integer = InStr(acLyrTblRec.Name.ToUpper, "XREF") 'Les calques Xref ne peuvent etre décalés -> Exclusion 
                        If Int = 0 Then LAYER.Items.Add(acLyrTblRec.Name)
                    End Using
                Next
            End Using
            ' Nothing is modified here, and committing simply closes the transaction normally.
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Scans every model space entity and adds one row for each block reference whose resolved name
    ''' equals Str_name_bloc_a_importer. Each row gets the name, colour text, layer, handle, X and
    ''' Y, and then one column per attribute tag. Rows are appended, so rows from earlier calls stay
    ''' in the grid.
    ''' </summary>
    Public Sub Importer_Datagrdiview_Carnet_cable(ByRef DataGridView_Blocs As DataGridView, database As Database, ByRef Str_name_bloc_a_importer As String)
        'Remplir le datagridview 1 par bloc trouvé     
        Dim Existant As Boolean = False
        Using T = database.TransactionManager.StartTransaction()
            Using bt As BlockTable = database.BlockTableId.GetObject(OpenMode.ForRead)
                Using btr As BlockTableRecord = T.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                    For Each objId As ObjectId In btr
                        ' The progress bar advances once per model space entity, whether or not it
                        ' matches.
                        Form_DRANERO_BrasaNix.Progress_Bar_UP()
                        ' Any exception while reading one entity is swallowed, and that entity is
                        ' skipped without a row.
                        Try
                            Using Dbobj As DBObject = T.GetObject(objId, OpenMode.ForRead, False, True)
                                Dim Str_class_name As String = ""
                                Try
                                    Str_class_name = Dbobj.GetType().Name
                                Catch
                                End Try
                                ' The exact runtime type name is compared, so only objects of type
                                ' BlockReference itself are read and derived types are not.
                                If Str_class_name = "BlockReference" Then
                                    Using bref As BlockReference = Dbobj
                                        Dim Str_Name_Dynamique As String = ""
                                        ' Dynamic references are resolved through
                                        ' Str_True_Name_Bloc_Dynamique before matching, and other
                                        ' references use their own name.
                                        If Not bref.IsDynamicBlock Then
                                            Str_Name_Dynamique = bref.Name
                                        Else
                                            Using Class_DRANERO_Teigha_cls As New Class_DRANERO_Teigha
                                                Str_Name_Dynamique = Class_DRANERO_Teigha_cls.Str_True_Name_Bloc_Dynamique(T, bref)
                                            End Using
                                        End If


                                        ' The match is an exact, case-sensitive string comparison.
                                        If Str_name_bloc_a_importer = Str_Name_Dynamique Then
                                            Existant = True
                                            ' Rows.Add returns the new row index N. The grid must
                                            ' already contain the columns NOM_BLOC, COULEUR,
                                            ' LAYER, HANDLE, POSITION_X and POSITION_Y, or the
                                            ' Item lookups throw and the row is left partly
                                            ' filled.
                                            Dim N = DataGridView_Blocs.Rows.Add
                                            DataGridView_Blocs.Item("NOM_BLOC", N).Value = Str_Name_Dynamique
                                            DataGridView_Blocs.Item("COULEUR", N).Value = Couleur_en_texte(bref.Color.ColorIndex.ToString)
                                            DataGridView_Blocs.Item("LAYER", N).Value = bref.Layer
                                            ' This handle string is what the Bloc_Modification
                                            ' methods compare against bRef.Handle.ToString to find
                                            ' this reference again.
                                            DataGridView_Blocs.Item("HANDLE", N).Value = objId.Handle.ToString
                                            ' Only X and Y are stored, and the Z coordinate is not
                                            ' shown in the grid.
                                            DataGridView_Blocs.Item("POSITION_X", N).Value = bref.Position.Coordinate(0)
                                            DataGridView_Blocs.Item("POSITION_Y", N).Value = bref.Position.Coordinate(1)
                                            Importer_Attribut_dans_datagridview(bref, DataGridView_Blocs, N)

                                        End If
                                    End Using
                                End If


                            End Using
                        Catch
                        End Try
                    Next
                End Using
            End Using
        End Using

        ' The message appears only when no reference matched during the whole scan.
        If Existant = False Then MsgBox(My.Resources.Resources.Bloc_introuvable_sur_le_plan, vbInformation, "DRANERO-BrasaNix")
    End Sub

    ''' <summary>
    ''' Turns an ACI colour index given as text into a French colour name. Indexes 1 to 6 get names,
    ''' 256 becomes "DuCalque" (by layer) and 0 becomes "DuBloc" (by block). Any other value is
    ''' returned unchanged; for example, "7" returns "7".
    ''' </summary>
    Private Function Couleur_en_texte(Color_Index As String) As String
        Couleur_en_texte = Color_Index
        If Color_Index = "1" Then
            Couleur_en_texte = "Rouge"
        ElseIf Color_Index = "2" Then
            Couleur_en_texte = "Jaune"
        ElseIf Color_Index = "3" Then
            Couleur_en_texte = "Vert"
        ElseIf Color_Index = "4" Then
            Couleur_en_texte = "Cyan"
        ElseIf Color_Index = "5" Then
            Couleur_en_texte = "Bleu"
        ElseIf Color_Index = "6" Then
            Couleur_en_texte = "Magenta"
        ElseIf Color_Index = "256" Then
            Couleur_en_texte = "DuCalque"
        ElseIf Color_Index = "0" Then
            Couleur_en_texte = "DuBloc"
        End If
    End Function

    ''' <summary>
    ''' For each attribute of the reference, finds or creates a grid column named after its tag and
    ''' writes the attribute text into row Int_row. Columns are shared by all rows, so a tag met on
    ''' any reference adds a column for every row.
    ''' </summary>
    Private Sub Importer_Attribut_dans_datagridview(ByRef BRef_Description As BlockReference,
                                                    ByRef DataGridView_Attributs As DataGridView,
                                                    Int_row As Integer)
        Dim i As Integer
        For i = 0 To BRef_Description.AttributeCollection.Count - 1
            Using attref As AttributeReference = BRef_Description.AttributeCollection.Item(i).GetObject(OpenMode.ForRead, False, True)
                Dim Str_Att_reference_tag As String = attref.Tag
                Dim Str_Att_reference_textstring As String = attref.TextString
                Dim Existant As Boolean = False
                ' This is a linear search by column name, so its cost grows with the column count
                ' for each attribute.
                For IntCol = 0 To DataGridView_Attributs.ColumnCount - 1
                    If DataGridView_Attributs.Columns(IntCol).Name = Str_Att_reference_tag Then
                        Existant = True
                        Exit For
                    End If
                Next
                If Existant = False Then
                    Dim Int As Integer = DataGridView_Attributs.Columns.Add(Str_Att_reference_tag, Str_Att_reference_tag)
                    DataGridView_Attributs.Columns(Int).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    ' New columns default to a grey background, so rows whose reference lacks this
                    ' tag stay grey, while cells that receive a value are turned white below.
                    DataGridView_Attributs.Columns(Int).DefaultCellStyle.BackColor = SystemColors.ControlLight
                End If
                DataGridView_Attributs.Item(Str_Att_reference_tag, Int_row).Style.BackColor = System.Drawing.Color.White 'Attentiion cette ligne doit etre placé en premier apres AutoSizeMode, ne pas la placer avant cette ligne ou apres
                ' If one reference has two attributes with the same tag, the last one written
                ' wins.
                DataGridView_Attributs.Item(Str_Att_reference_tag, Int_row).Value = Str_Att_reference_textstring


                'LECTURE DES CHAMPS ATTRIBUTS 
            End Using
        Next

    End Sub

    ''' <summary>
    ''' Finds the model space reference whose handle string equals Str_Handle and applies each
    ''' optional change. A zero or Nothing argument means "leave unchanged", so this method cannot
    ''' move a reference to X or Y exactly 0, or set colour index 0 (by block). All changes are made
    ''' in one transaction, committed at the end.
    ''' </summary>
    Sub Bloc_Modification_Informations(db As Database, Str_Handle As String,
                                       Optional Double_Position_X As Double = 0,
                                       Optional DOuble_Position_Y As Double = 0,
                                       Optional Int_COuleur As Integer = 0,
                                       Optional Str_Layer As String = Nothing)


        Using tr = db.TransactionManager.StartTransaction()
            Using bt As BlockTable = db.BlockTableId.GetObject(OpenMode.ForWrite)
                Using acBlkTblRec As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    Using btrEnum As BlockTableRecordEnumerator = acBlkTblRec.GetEnumerator()

                        While btrEnum.MoveNext()
                            Try
                                Dim objId As ObjectId = btrEnum.Current
                                ' Every model space object is opened for write while being
                                ' scanned, and the loop keeps going after a match.
                                Using dbObj As DBObject = tr.GetObject(objId, OpenMode.ForWrite, False, True)
                                    Dim Str_class_name As String = ""
                                    Try
                                        Str_class_name = dbObj.GetType().Name
                                    Catch
                                    End Try
                                    If Str_class_name = "BlockReference" Then
                                        Using bRef As BlockReference = dbObj
                                            If bRef.Handle.ToString = Str_Handle Then
                                                If Int_COuleur <> 0 Then
                                                    Try
                                                        ' CShort throws OverflowException for values outside
                                                        ' the Short range, and the Catch then leaves the
                                                        ' colour unchanged.
                                                        bRef.Color = Teigha.Colors.Color.FromColorIndex(Teigha.Colors.ColorMethod.ByAci, CShort(Int_COuleur))
                                                    Catch
                                                    End Try
                                                End If
                                                If Double_Position_X <> 0 Then
                                                    Try
                                                        ' Only X is replaced, and the current Y and Z are
                                                        ' kept.
                                                        Dim Point_Original As New Point3d(Double_Position_X, bRef.Position.Coordinate(1), bRef.Position.Coordinate(2))
                                                        bRef.Position = Point_Original
                                                        ' After the move, the attributes are realigned to
                                                        ' the new block transform so they travel with the
                                                        ' reference.
                                                        Call Maj_Positions_Attribut_Deplacement(bRef, tr)
                                                    Catch ex As Teigha.Runtime.Exception
                                                    End Try
                                                End If
                                                If DOuble_Position_Y <> 0 Then
                                                    ' The point is rebuilt from the current position, so
                                                    ' when both X and Y are given, the X already applied
                                                    ' above is kept.
                                                    Dim Point_Original As New Point3d(bRef.Position.Coordinate(0), DOuble_Position_Y, bRef.Position.Coordinate(2))
                                                    bRef.Position = Point_Original
                                                    Call Maj_Positions_Attribut_Deplacement(bRef, tr)
                                                End If

                                                ' In VB, comparing a String with Nothing treats
                                                ' Nothing as empty, so both Nothing and "" skip the
                                                ' layer change.
                                                If Str_Layer <> Nothing Then
                                                    Try
                                                        ' Setting a layer name that the database rejects
                                                        ' throws, and the Catch leaves the layer unchanged.
                                                        bRef.Layer = Str_Layer
                                                    Catch
                                                    End Try

                                                End If
                                            End If
                                        End Using
                                    End If

                                End Using
                            Catch
                            End Try
                        End While
                    End Using
                End Using
            End Using
            tr.Commit()
        End Using
    End Sub



    ''' <summary>
    ''' Sets the text of the first attribute whose tag equals Str_TAG on the reference whose handle
    ''' string equals Str_Handle, and then commits. Tag matching is exact and case-sensitive.
    ''' </summary>
    Sub Bloc_Modification_ATTRIBUTS(db As Database, Str_Handle As String, Str_TAG As String, Str_Textstring As String)
        Using tr = db.TransactionManager.StartTransaction()
            Using bt As BlockTable = db.BlockTableId.GetObject(OpenMode.ForWrite)
                Using acBlkTblRec As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    Using btrEnum As BlockTableRecordEnumerator = acBlkTblRec.GetEnumerator()

                        While btrEnum.MoveNext()
                            Try
                                Dim objId As ObjectId = btrEnum.Current
                                Using dbObj As DBObject = tr.GetObject(objId, OpenMode.ForWrite, False, True)
                                    Dim Str_class_name As String = ""
                                    Try
                                        Str_class_name = dbObj.GetType().Name
                                    Catch
                                    End Try

                                    If Str_class_name = "BlockReference" Then
                                        Using bref As BlockReference = dbObj
                                            If bref.Handle.ToString = Str_Handle Then
                                                For i = 0 To bref.AttributeCollection.Count - 1
                                                    Using attref As AttributeReference = bref.AttributeCollection.Item(i).GetObject(OpenMode.ForWrite, False, True)
                                                        If attref.Tag = Str_TAG Then
                                                            attref.TextString = Str_Textstring
                                                            ' Exit While ends the whole model space scan after
                                                            ' the first tag match, and the enclosing Using
                                                            ' blocks still dispose before the commit. If the
                                                            ' handle matches but no tag does, the scan simply
                                                            ' continues.
                                                            Exit While
                                                        End If
                                                    End Using
                                                Next
                                            End If
                                        End Using
                                    End If
                                End Using
                            Catch
                            End Try
                        End While
                    End Using
                End Using
            End Using
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Re-applies each attribute definition of the block to the matching attribute reference using
    ''' the reference's current BlockTransform, so that position and alignment follow a move, while
    ''' keeping the entered text.
    ''' </summary>
    Private Sub Maj_Positions_Attribut_Deplacement(ByRef bRef As BlockReference, ByRef tm As Transaction)

        ' With On Error Resume Next, any failure inside is skipped and execution goes on to the
        ' next statement, so the caller sees no exception from here.
        On Error Resume Next
        Dim attColl As AttributeCollection = bRef.AttributeCollection
        ' REGLE DU BUG s'il existe au moins un attribut
        If attColl.Count > 0 Then

            Using bTbl As BlockTableRecord = tm.GetObject(bRef.BlockTableRecord,
                                                  OpenMode.ForWrite)
                Dim attId As ObjectId
                For Each attId In attColl
                    Using attref As AttributeReference = tm.GetObject(attId,
                                                             OpenMode.ForWrite)
                        Dim id As ObjectId
                        ' For each attribute reference, every entity of the block definition is
                        ' scanned, so the cost is attributes times definition entities.
                        For Each id In bTbl
                            Using obj As DBObject = tm.GetObject(id, OpenMode.ForRead)
                                Dim attDef As AttributeDefinition = TryCast(obj,
                                                                AttributeDefinition)
                                If attDef IsNot Nothing Then
                                    ' REGLE DU BUG -> Pas de correspondance TAG Attrbidefinition et  Tag attributereference
                                    If attref.Tag = attDef.Tag Then
                                        'CONSERVE LE TEXTE SAISI AVANT DEPLACEMENT
                                        Dim Str_SAvetexte = attref.TextString

                                        ' SetAttributeFromBlock takes its values from the
                                        ' definition, which is why the text is saved before the
                                        ' call and put back after it.
                                        attref.SetAttributeFromBlock(attDef, bRef.BlockTransform)
                                        'RACCROCHE LE TEXTE SAISI AVANT DEPLACEMENT
                                        attref.TextString = Str_SAvetexte
                                    End If
                                End If
                            End Using
                        Next
                    End Using
                Next
            End Using

        End If
    End Sub


End Class
