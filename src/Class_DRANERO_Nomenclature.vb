''' <summary>
''' Parts list of the drawing: one grid row per block name of model space. Names are resolved as
''' Class_DRANERO_Teigha resolves them when it reads the grid (dynamic true name, visibility
''' state, REFERENCE attribute); the refresh does not run with the NOVA option on. The values
''' typed in the grid are kept in the drawing, one Xrecord per row name in the
''' DRANERO_NOMENCLATURE dictionary of the named-objects dictionary.
''' </summary>
Public Class Class_DRANERO_Nomenclature
    Implements IDisposable
    Dim disposed As Boolean = False
    Dim handle As System.Runtime.InteropServices.SafeHandle = New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposed flag makes repeated calls do nothing, and the handle is released only on the
    ''' disposing path, which Dispose() takes.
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
    ''' Key of the per-drawing dictionary under the named-objects dictionary. Changing it makes
    ''' drawings saved earlier look as if they had no saved values, and a new empty dictionary is
    ''' then created beside the old one.
    ''' </summary>
    Const Str_Dictionnaire_Nomenclature As String = "DRANERO_NOMENCLATURE"

    ''' <summary>
    ''' Accumulator for one grid row while model space is scanned. Nom is the final row name and
    ''' Nom_prime the name before the REFERENCE value is appended, which is the key for the tick
    ''' boxes. Quantite counts placements and Quantite_Attribut sums their QUANTITE attributes.
    ''' </summary>
    Private Class Ligne_Nomenclature
        Public Nom, Nom_prime, Handle_bloc, Description, Visibilite, Reference As String
        Public Quantite As Integer
        Public Quantite_Attribut As Double
    End Class

    ''' <summary>
    ''' Writes the typed values into the drawing, then rebuilds the grid from the model-space
    ''' placements (only those on layers neither off nor frozen when Bool_bloc_visible). The check
    ''' boxes are kept per name without its reference value.
    ''' </summary>
    Public Sub MAJ_Nomenclature_du_DWG_NEW_VERSION_2017(ByRef db As Teigha.DatabaseServices.Database, ByVal Bool_bloc_visible As Boolean, ByRef DataGridView_Nomenclature As DataGridView)
        ' This must run first. The grid is cleared further down, so any value typed in the
        ' description, manufacturer or reference columns would be lost if it were not written to
        ' the Xrecords before the rebuild reads them back.
        Enregistrer_valeurs_saisies(db, DataGridView_Nomenclature)

        ' The tick boxes are not stored in the drawing, so they are carried over in memory. Each
        ' ticked row's name is kept after its reference value is removed, which is the form a new
        ' placement has before its own reference is appended.
        Dim Coche_Att_Quantite As New List(Of String)
        Dim Coche_Att_Reference As New List(Of String)
        For I As Integer = 0 To DataGridView_Nomenclature.RowCount - 1
            ' Example: row name "POMPEP12" with reference "P12" gives "POMPE". Replace removes
            ' every occurrence of the reference text, and the "" & prefix turns an empty cell into
            ' an empty string.
            Dim bloc_prime As String = "" & Replace(DataGridView_Nomenclature.Item("Column_Nom_Bloc", I).Value, DataGridView_Nomenclature.Item("Column_Block_Reference", I).Value, "")
            If DataGridView_Nomenclature.Item("Column_Att_Quantite", I).Value = True Then Coche_Att_Quantite.Add(bloc_prime)
            If DataGridView_Nomenclature.Item("Column_Att_Reference", I).Value = True Then Coche_Att_Reference.Add(bloc_prime)
        Next

        Dim Lignes As New List(Of Ligne_Nomenclature)
        Using ta As Teigha.DatabaseServices.Transaction = db.TransactionManager.StartTransaction()
            ' Layer names are collected once up front, so each placement's layer is tested with a
            ' list lookup instead of opening its layer record.
            Dim Calques_caches As New List(Of String)
            Using LayerTable As Teigha.DatabaseServices.LayerTable = ta.GetObject(db.LayerTableId, Teigha.DatabaseServices.OpenMode.ForRead)
                For Each ObjId As Teigha.DatabaseServices.ObjectId In LayerTable
                    Using ltr As Teigha.DatabaseServices.LayerTableRecord = ta.GetObject(ObjId, Teigha.DatabaseServices.OpenMode.ForRead)
                        If ltr.IsOff = True Or ltr.IsFrozen = True Then Calques_caches.Add(ltr.Name)
                    End Using
                Next
            End Using
            Using bt As Teigha.DatabaseServices.BlockTable = ta.GetObject(db.BlockTableId, Teigha.DatabaseServices.OpenMode.ForRead)
                Using btr As Teigha.DatabaseServices.BlockTableRecord = ta.GetObject(bt(Teigha.DatabaseServices.BlockTableRecord.ModelSpace), Teigha.DatabaseServices.OpenMode.ForRead)
                    ' Every model-space entity advances the progress bar, not only block
                    ' references.
                    For Each oID As Teigha.DatabaseServices.ObjectId In btr
                        Form_DRANERO_BrasaNix.Progress_Bar_UP()
                        ' The last two arguments skip erased objects but still open entities on
                        ' locked layers, so placements on locked layers are counted.
                        Using dbObj As Teigha.DatabaseServices.DBObject = ta.GetObject(oID, Teigha.DatabaseServices.OpenMode.ForRead, False, True)
                            ' This tests the exact runtime type name, so objects whose class
                            ' derives from BlockReference have another name and are left out.
                            If dbObj.GetType().Name <> "BlockReference" Then Continue For
                            Using BlockRef As Teigha.DatabaseServices.BlockReference = dbObj
                                ' Hidden layers filter placements only when Bool_bloc_visible is
                                ' set. Otherwise every placement counts.
                                If Bool_bloc_visible = True AndAlso Calques_caches.Contains(BlockRef.Layer) Then Continue For
                                Dim Str_Nom As String
                                Dim Str_Visibilite As String = ""
                                Dim Id_definition As Teigha.DatabaseServices.ObjectId
                                ' Plain blocks use their own name and definition. Dynamic ones use
                                ' the resolved true name and the dynamic definition, so every
                                ' placement of one dynamic block gets the same description
                                ' whatever anonymous copy it points to.
                                If BlockRef.IsDynamicBlock = False Then
                                    Str_Nom = BlockRef.Name
                                    Id_definition = BlockRef.BlockTableRecord
                                Else
                                    Using class_teigha As New Class_DRANERO_Teigha
                                        Str_Nom = class_teigha.Str_True_Name_Bloc_Dynamique(ta, BlockRef)
                                    End Using
                                    Id_definition = BlockRef.DynamicBlockTableRecord
                                    ' The visibility state is joined to the name with no
                                    ' separator, so "VANNE" in state "Ouverte" becomes the row
                                    ' "VANNEOuverte". A dynamic block without a visibility
                                    ' property keeps its plain name.
                                    Str_Visibilite = Etat_visibilite(BlockRef)
                                    If Str_Visibilite <> "" Then Str_Nom = Verification_visiblite_bloc_dynamique(DataGridView_Nomenclature, oID, Str_Nom, False)
                                End If
                                ' This is captured after the visibility suffix but before the
                                ' reference, matching how the tick-box keys were built from the
                                ' old grid.
                                Dim Str_Nom_prime As String = Str_Nom
                                Dim Str_Reference As String = ""
                                ' Only blocks ticked in the old grid get the reference suffix. The
                                ' called function scans the grid again, which still holds the
                                ' previous rows because the clear comes later. Example: "POMPE"
                                ' with REFERENCE "P12" becomes "POMPEP12", and an empty REFERENCE
                                ' leaves the name unchanged.
                                If Coche_Att_Reference.Contains(Str_Nom_prime) Then
                                    Str_Reference = Valeur_attribut(BlockRef, "REFERENCE")
                                    Str_Nom = Verification_creation_bloc_en_fonction_att_reference(DataGridView_Nomenclature, oID, Str_Nom, True)
                                End If

                                ' Placements whose final names are equal share one row. The search
                                ' is linear over the rows built so far.
                                Dim Ligne As Ligne_Nomenclature = Lignes.Find(Function(L) L.Nom = Str_Nom)
                                If Ligne Is Nothing Then
                                    ' Visibility, reference and description are fixed by the first
                                    ' placement found for a name. Later placements only add to the
                                    ' counts and replace the handle.
                                    Ligne = New Ligne_Nomenclature With {.Nom = Str_Nom, .Nom_prime = Str_Nom_prime, .Visibilite = Str_Visibilite, .Reference = Str_Reference}
                                    Using btr_definition As Teigha.DatabaseServices.BlockTableRecord = ta.GetObject(Id_definition, Teigha.DatabaseServices.OpenMode.ForRead)
                                        Ligne.Description = btr_definition.Comments
                                    End Using
                                    Lignes.Add(Ligne)
                                End If
                                Ligne.Quantite += 1
                                ' As MAJ_COLONNE_HANDLE_ZOOM_IMAGE: the last placement enumerated wins.
                                Ligne.Handle_bloc = BlockRef.Handle.ToString()
                                ' Val reads only a leading number with a dot as decimal mark,
                                ' hence the comma swap. "2,5" adds 2.5, "3 pcs" adds 3, and a
                                ' missing or non-numeric QUANTITE adds 0.
                                Ligne.Quantite_Attribut += Val(Replace(Valeur_attribut(BlockRef, "QUANTITE"), ",", "."))
                            End Using
                        End Using
                    Next
                End Using
            End Using
        End Using

        ' From here the old rows are gone. Everything the grid shows comes from Lignes, the tick
        ' lists and the Xrecords.
        DataGridView_Nomenclature.Rows.Clear()
        Using ta As Teigha.DatabaseServices.Transaction = db.TransactionManager.StartTransaction()
            Dim Id_dictionnaire As Teigha.DatabaseServices.ObjectId = Id_Dictionnaire_Nomenclature(ta, db)
            Using Dictionnaire As Teigha.DatabaseServices.DBDictionary = ta.GetObject(Id_dictionnaire, Teigha.DatabaseServices.OpenMode.ForRead)
                For Each Ligne As Ligne_Nomenclature In Lignes
                    Form_DRANERO_BrasaNix.Progress_Bar_UP()
                    Dim N As Integer = DataGridView_Nomenclature.Rows.Add()
                    With DataGridView_Nomenclature
                        .Item("Column_Nom_Bloc", N).Value = Ligne.Nom
                        .Item("Column_Quantité", N).Value = Ligne.Quantite
                        .Item("Column_HANDLE", N).Value = Ligne.Handle_bloc
                        .Item("Column_Nomenclature_Description", N).Value = Ligne.Description
                        .Item("Column_Block_Dyn_Visiblite", N).Value = Ligne.Visibilite
                        .Item("Column_Block_Reference", N).Value = Ligne.Reference
                        ' Ticks are restored by the name without its reference, so every row of
                        ' the same block gets the same ticks whatever its REFERENCE value.
                        .Item("Column_Att_Reference", N).Value = Coche_Att_Reference.Contains(Ligne.Nom_prime)
                        .Item("Column_Att_Quantite", N).Value = Coche_Att_Quantite.Contains(Ligne.Nom_prime)
                        ' The attribute total is shown only for rows with the quantity box ticked.
                        ' Other rows leave this cell empty.
                        If Coche_Att_Quantite.Contains(Ligne.Nom_prime) Then .Item("Column_Quantité_Attribut", N).Value = Ligne.Quantite_Attribut
                        ' Saved values are found by the exact final row name. A row whose
                        ' visibility state or reference has changed starts empty, while the
                        ' Xrecord under its old name stays in the dictionary.
                        If Dictionnaire.Contains(Ligne.Nom) Then
                            Using Xrec As Teigha.DatabaseServices.Xrecord = ta.GetObject(Dictionnaire.GetAt(Ligne.Nom), Teigha.DatabaseServices.OpenMode.ForRead)
                                Dim Valeurs As Teigha.DatabaseServices.TypedValue() = Xrec.Data.AsArray()
                                ' Positions 0, 1 and 2 follow the order in which
                                ' Enregistrer_valeurs_saisies builds the ResultBuffer. Reordering
                                ' one side without the other swaps the columns.
                                .Item("Column_Nomenclature_Description_Visible", N).Value = Valeurs(0).Value
                                .Item("Fabricant", N).Value = Valeurs(1).Value
                                .Item("REFERENCE", N).Value = Valeurs(2).Value
                            End Using
                        End If
                    End With
                Next
            End Using
            ' The commit keeps any dictionary created by Id_Dictionnaire_Nomenclature during this
            ' call. Without it, the transaction would be rolled back on dispose.
            ta.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' One Xrecord per row name: visible description, manufacturer, reference (text values).
    ''' </summary>
    Private Sub Enregistrer_valeurs_saisies(ByRef db As Teigha.DatabaseServices.Database, ByRef DataGridView_Nomenclature As DataGridView)
        Using ta As Teigha.DatabaseServices.Transaction = db.TransactionManager.StartTransaction()
            ' The dictionary is opened for write because Xrecords are added or replaced under it.
            ' It is created first if the drawing has none.
            Using Dictionnaire As Teigha.DatabaseServices.DBDictionary = ta.GetObject(Id_Dictionnaire_Nomenclature(ta, db), Teigha.DatabaseServices.OpenMode.ForWrite)
                For I As Integer = 0 To DataGridView_Nomenclature.RowCount - 1
                    ' Rows without a name, such as a blank row, cannot serve as a dictionary key
                    ' and are skipped.
                    Dim Str_Nom As String = "" & DataGridView_Nomenclature.Item("Column_Nom_Bloc", I).Value
                    If Str_Nom = "" Then Continue For
                    ' All three values are stored as text, with empty cells saved as empty
                    ' strings, so each Xrecord holds exactly three entries in this order.
                    Dim Rb As New Teigha.DatabaseServices.ResultBuffer(
                        New Teigha.DatabaseServices.TypedValue(Teigha.DatabaseServices.DxfCode.Text, "" & DataGridView_Nomenclature.Item("Column_Nomenclature_Description_Visible", I).Value),
                        New Teigha.DatabaseServices.TypedValue(Teigha.DatabaseServices.DxfCode.Text, "" & DataGridView_Nomenclature.Item("Fabricant", I).Value),
                        New Teigha.DatabaseServices.TypedValue(Teigha.DatabaseServices.DxfCode.Text, "" & DataGridView_Nomenclature.Item("REFERENCE", I).Value))
                    ' An existing record is overwritten whole. If two grid rows share a name, the
                    ' later row's values are kept, because the earlier row's record is found and
                    ' replaced.
                    If Dictionnaire.Contains(Str_Nom) Then
                        Using Xrec As Teigha.DatabaseServices.Xrecord = ta.GetObject(Dictionnaire.GetAt(Str_Nom), Teigha.DatabaseServices.OpenMode.ForWrite)
                            Xrec.Data = Rb
                        End Using
                    Else
                        Using Xrec As New Teigha.DatabaseServices.Xrecord
                            Xrec.Data = Rb
                            ' SetAt files the record under the row name, and
                            ' AddNewlyCreatedDBObject then hands it to the transaction so the
                            ' commit keeps it.
                            Dictionnaire.SetAt(Str_Nom, Xrec)
                            ta.AddNewlyCreatedDBObject(Xrec, True)
                        End Using
                    End If
                Next
            End Using
            ta.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' The DRANERO_NOMENCLATURE dictionary, created in the named-objects dictionary when missing.
    ''' </summary>
    Private Function Id_Dictionnaire_Nomenclature(ByRef ta As Teigha.DatabaseServices.Transaction, ByRef db As Teigha.DatabaseServices.Database) As Teigha.DatabaseServices.ObjectId
        ' The named-objects dictionary is opened for write even when the entry exists, since a
        ' missing entry has to be added while it is open.
        Using NOD As Teigha.DatabaseServices.DBDictionary = ta.GetObject(db.NamedObjectsDictionaryId, Teigha.DatabaseServices.OpenMode.ForWrite)
            If NOD.Contains(Str_Dictionnaire_Nomenclature) Then Return NOD.GetAt(Str_Dictionnaire_Nomenclature)
            Using Dictionnaire As New Teigha.DatabaseServices.DBDictionary
                ' Assigning to the function name sets the return value to the id that SetAt gives
                ' the new dictionary.
                Id_Dictionnaire_Nomenclature = NOD.SetAt(Str_Dictionnaire_Nomenclature, Dictionnaire)
                ta.AddNewlyCreatedDBObject(Dictionnaire, True)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Block name followed by the visibility state of the dynamic placement oID, if it has one.
    ''' </summary>
    Public Function Verification_visiblite_bloc_dynamique(ByVal DataGridView_Nomenclature As DataGridView, ByVal oID As Teigha.DatabaseServices.ObjectId, ByVal Str_nom_bloc As String, Optional ByVal Bool_Verifier_datagridview As Boolean = False) As String
        ' The placement is reopened from its id. Erased objects are not opened, but entities on
        ' locked layers are.
        Using BlockRef As Teigha.DatabaseServices.BlockReference = oID.GetObject(Teigha.DatabaseServices.OpenMode.ForRead, False, True)
            Return Str_nom_bloc & Etat_visibilite(BlockRef)
        End Using
    End Function

    ''' <summary>
    ''' Block name followed by the value of the placement's REFERENCE attribute. With
    ''' Bool_Verifier_datagridview, only when a grid row of that name has Column_Att_Reference checked.
    ''' </summary>
    Public Function Verification_creation_bloc_en_fonction_att_reference(ByVal DataGridView_Nomenclature As DataGridView, ByVal oID As Teigha.DatabaseServices.ObjectId, ByVal Str_nom_bloc As String, Optional ByVal Bool_Verifier_datagridview As Boolean = False) As String
        ' With the flag set, the name gets its suffix only when some grid row, after its reference
        ' value is removed, equals Str_nom_bloc and has its reference box ticked. The first such
        ' row ends the scan.
        If Bool_Verifier_datagridview = True Then
            Dim Bool_coche As Boolean = False
            For I As Integer = 0 To DataGridView_Nomenclature.RowCount - 1
                Dim bloc_prime As String = Replace(DataGridView_Nomenclature.Item("Column_Nom_Bloc", I).Value, DataGridView_Nomenclature.Item("Column_Block_Reference", I).Value, "")
                If bloc_prime = Str_nom_bloc AndAlso DataGridView_Nomenclature.Item("Column_Att_Reference", I).Value = True Then
                    Bool_coche = True
                    Exit For
                End If
            Next
            ' When no row is ticked, the name comes back unchanged.
            If Bool_coche = False Then Return Str_nom_bloc
        End If
        Using BlockRef As Teigha.DatabaseServices.BlockReference = oID.GetObject(Teigha.DatabaseServices.OpenMode.ForRead, False, True)
            ' No separator is added, and an absent REFERENCE attribute leaves the name unchanged.
            Return Str_nom_bloc & Valeur_attribut(BlockRef, "REFERENCE")
        End Using
    End Function

    ''' <summary>
    ''' Hatches and solids are erased from every block definition (layouts are left alone).
    ''' </summary>
    Public Sub Supprimer_hachure_bloc(ByRef db As Teigha.DatabaseServices.Database)
        Using ta As Teigha.DatabaseServices.Transaction = db.TransactionManager.StartTransaction()
            ' Ids are gathered first and erased in a second pass, so no block record is altered
            ' while its contents are being enumerated.
            Dim Ids_a_effacer As New List(Of Teigha.DatabaseServices.ObjectId)
            Using bt As Teigha.DatabaseServices.BlockTable = ta.GetObject(db.BlockTableId, Teigha.DatabaseServices.OpenMode.ForRead)
                For Each Id_btr As Teigha.DatabaseServices.ObjectId In bt
                    Using btr As Teigha.DatabaseServices.BlockTableRecord = ta.GetObject(Id_btr, Teigha.DatabaseServices.OpenMode.ForRead)
                        If btr.IsLayout = True Then Continue For
                        For Each oID As Teigha.DatabaseServices.ObjectId In btr
                            Form_DRANERO_BrasaNix.Progress_Bar_UP()
                            Using dbObj As Teigha.DatabaseServices.DBObject = ta.GetObject(oID, Teigha.DatabaseServices.OpenMode.ForRead, False, True)
                                ' TypeOf also matches derived classes, unlike the exact type-name
                                ' test used when listing placements.
                                If TypeOf dbObj Is Teigha.DatabaseServices.Hatch OrElse TypeOf dbObj Is Teigha.DatabaseServices.Solid Then Ids_a_effacer.Add(oID)
                            End Using
                        Next
                    End Using
                Next
            End Using
            For Each oID As Teigha.DatabaseServices.ObjectId In Ids_a_effacer
                ' The entity is reopened for write inside the same transaction, and the last
                ' argument lets entities on locked layers be erased as well.
                Using dbObj As Teigha.DatabaseServices.DBObject = ta.GetObject(oID, Teigha.DatabaseServices.OpenMode.ForWrite, False, True)
                    dbObj.Erase()
                End Using
            Next
            ta.Commit()
        End Using
    End Sub

    Private Function Etat_visibilite(ByRef BlockRef As Teigha.DatabaseServices.BlockReference) As String
        ' The first dynamic property whose upper-cased name starts with "VISIBILIT" is taken,
        ' which matches both "Visibility" and "Visibilité". A block without such a property yields
        ' an empty string.
        For Each Prop As Teigha.DatabaseServices.DynamicBlockReferenceProperty In BlockRef.DynamicBlockReferencePropertyCollection
            If Prop.PropertyName.ToUpper.StartsWith("VISIBILIT") Then Return "" & Prop.Value.ToString
        Next
        Return ""
    End Function

    Private Function Valeur_attribut(ByRef BlockRef As Teigha.DatabaseServices.BlockReference, ByVal Str_Tag As String) As String
        ' Str_Tag must be given in upper case, since only the attribute tag is upper-cased before
        ' comparing. The first matching attribute wins, and an empty string means none matched.
        For I As Integer = 0 To BlockRef.AttributeCollection.Count - 1
            Using attref As Teigha.DatabaseServices.AttributeReference = BlockRef.AttributeCollection.Item(I).GetObject(Teigha.DatabaseServices.OpenMode.ForRead, False, True)
                If attref.Tag.ToUpper = Str_Tag Then Return attref.TextString
            End Using
        Next
        Return ""
    End Function

End Class
