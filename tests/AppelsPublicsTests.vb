''' <summary>The public calls that no screen starts, on files, grids and drawings the tests write.</summary>
Public Class AppelsPublicsTests

    ''' <summary>
    ''' Builds an unbound grid whose column names and headers are both the given strings. With
    ''' AllowUserToAddRows off there is no new-row placeholder, so RowCount counts only the rows a
    ''' test adds.
    ''' </summary>
    Friend Shared Function Grille(ParamArray Colonnes() As String) As DataGridView
        Dim G As New DataGridView With {.AllowUserToAddRows = False}
        For Each C In Colonnes : G.Columns.Add(C, C) : Next
        Return G
    End Function

    ''' <summary>The live model-space entities of a drawing, read back to check a result.</summary>
    Friend Shared Function Modele(Db As Teigha.DatabaseServices.Database) As List(Of Teigha.DatabaseServices.Entity)
        Dim Bt As Teigha.DatabaseServices.BlockTable = Db.BlockTableId.GetObject(Teigha.DatabaseServices.OpenMode.ForRead)
        Dim Ms As Teigha.DatabaseServices.BlockTableRecord = Bt(Teigha.DatabaseServices.BlockTableRecord.ModelSpace).GetObject(Teigha.DatabaseServices.OpenMode.ForRead)
        ' Each object id of model space is opened for read and cast to Entity, in the order the
        ' record enumerates them. The asserts on handle order in the tests depend on that order.
        Return Ms.Cast(Of Teigha.DatabaseServices.ObjectId).Select(Function(i) CType(i.GetObject(Teigha.DatabaseServices.OpenMode.ForRead), Teigha.DatabaseServices.Entity)).ToList()
    End Function

    Friend Shared Function Bloc(Db As Teigha.DatabaseServices.Database, H As String) As Teigha.DatabaseServices.BlockReference
        ' Matches on the string form of the handle, such as "3B". First throws when no block
        ' reference in model space has that handle.
        Return Modele(Db).OfType(Of Teigha.DatabaseServices.BlockReference).First(Function(b) b.Handle.ToString = H)
    End Function

    Friend Shared Function Attribut(B As Teigha.DatabaseServices.BlockReference, Tag As String) As Teigha.DatabaseServices.AttributeReference
        ' Matches the tag with case-sensitive equality. First throws when the reference carries no
        ' attribute with that tag.
        Return B.AttributeCollection.Cast(Of Teigha.DatabaseServices.ObjectId).Select(Function(i) CType(i.GetObject(Teigha.DatabaseServices.OpenMode.ForRead), Teigha.DatabaseServices.AttributeReference)).First(Function(a) a.Tag = Tag)
    End Function

    Private Shared Function Colonne(G As DataGridView, Nom As String) As Object()
        ' Gives one value per grid row, in row order, with Nothing where a cell was never set, so
        ' the asserts can compare whole columns.
        Return G.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(Nom).Value).ToArray()
    End Function

    <Fact>
    Public Sub Fichier_Ini_valeur_test_liste_et_grille_aller_retour()
        ' Chemin is the real settings file path, which this test edits and, near its end, moves
        ' away and back.
        Dim Ini As New Class_Fichier_Ini, Chemin = Ini.Myclass_logiciel.Path_myplsbrasanix_ini
        Dim Lu As String = Nothing, Absent As String = Nothing, Oui, Non As Boolean, Liste As New ListBox, Relue As DataGridView = Nothing
        Ini.Verification_Fichier_INI()
        Dim Doc As New Xml.XmlDocument
        Doc.Load(Chemin)
        ' Adds empty ESSAI-LISTE and ESSAI-GRILLE sections under the root when they are missing,
        ' and saves, before the list and grid calls below write into them.
        For Each N In {"ESSAI-LISTE", "ESSAI-GRILLE"}
            If Doc.DocumentElement(N) Is Nothing Then Doc.DocumentElement.AppendChild(Doc.CreateElement(N))
        Next
        Doc.Save(Chemin)
        ' Ui.Vus is emptied so that the later Contains assert sees only messages raised by this
        ' test.
        Ui.Vus.Clear()
        Ui.Cliquer("OK")
        Ui.Executer(Sub()
                        Ini.Function_Save_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-VILLE", "Lyon")
                        Lu = Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-VILLE")
                        Absent = Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INCONNU")
                        ' The test expects True for the SOCIETE section, where Lyon was just
                        ' saved, and False for the MAC section.
                        Oui = Ini.Function_Bool_Valeur_Fichier_INI_XML("SOCIETE", "Lyon")
                        Non = Ini.Function_Bool_Valeur_Fichier_INI_XML("MAC", "Lyon")
                        ' Saving an empty string clears the city again once it has been read, so
                        ' the test does not leave Lyon in the file.
                        Ini.Function_Save_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-VILLE", "")
                        Dim Source As New ListBox
                        Source.Items.AddRange({"A", "B"})
                        Ini.Function_Save_Listbox_Fichier_INI_XML("ESSAI-LISTE", Source)
                        ' The list starts with "ancien", but the assert expects only A and B
                        ' afterwards, so the read replaces the items instead of appending to them.
                        Liste.Items.Add("ancien")
                        Ini.Function_Read_Listbox_Fichier_INI_XML("ESSAI-LISTE", Liste)
                        Dim G = Grille("C0", "C1", "C2")
                        ' Adds five empty rows. X goes to column 2 of row 4 and Y to column 0 of
                        ' row 1. The assert below finds X in the element ROW4-2, which is ROW,
                        ' then the row index, a dash and the column index.
                        G.Rows.Add(5)
                        G(2, 4).Value = "X" : G(0, 1).Value = "Y"
                        Ini.Function_Save_DATAGRDIVEIW_Fichier_INI_XML("ESSAI-GRILLE", G)
                        Relue = Grille("C0", "C1", "C2")
                        Ini.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("ESSAI-GRILLE", Relue)
                    End Sub)
        Assert.Equal("Lyon", Lu)
        Assert.Equal("", Absent)
        Assert.True(Oui)
        Assert.False(Non)
        Assert.Equal({"A", "B"}, Liste.Items.Cast(Of String)())
        Assert.Contains(Ui.Vus, Function(v) v.Contains(NomenclaturesDWG.My.Resources.Resources.Enregistrement_réussi))
        Assert.Equal("X", Xml.Linq.XDocument.Load(Chemin).Root.Element("ESSAI-GRILLE").Element("ROW4-2").Value)
        ' The reread grid gets all five rows back. A cell that was never set, such as column 1 of
        ' row 3, comes back as an empty string rather than Nothing.
        Assert.Equal(5, Relue.RowCount)
        Assert.Equal("X", Relue(2, 4).Value)
        Assert.Equal("Y", Relue(0, 1).Value)
        Assert.Equal("", Relue(1, 3).Value)
        ' An unreadable settings file: the message, then no value instead of a crash.
        File.Move(Chemin, Chemin & ".bak")
        Try
            ' Two OK answers are prepared, one for each of the two calls made while the file is
            ' missing.
            Ui.Cliquer("OK") : Ui.Cliquer("OK")
            Ui.Executer(Sub()
                            Lu = Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-VILLE")
                            Oui = Ini.Function_Bool_Valeur_Fichier_INI_XML("SOCIETE", "")
                        End Sub)
        Finally
            ' This runs even when a call throws, so the settings file is put back for the other
            ' tests.
            File.Move(Chemin & ".bak", Chemin)
        End Try
        ' Lu still held Lyon from the first block; it must now be empty, and Oui must now be
        ' False.
        Assert.Equal("", Lu)
        Assert.False(Oui)
    End Sub

    <Fact>
    Public Sub Attributs_calques_placements_et_modifications()
        ' The sample drawing gets a third POMPE placement, handle 3C, red (colour 1) at (100, 50),
        ' with REFERENCE R3 and no QUANTITE attribute. A FOND_XREF layer is inserted just before
        ' GELE.
        Dim Db = Dessins.Lire(Dessins.Ecrire(Dessins.Exemple _
            .Replace("</model>", "<insert handle=""3C"" block=""POMPE"" color=""1"" x=""100"" y=""50""><attrib tag=""REFERENCE"" text=""R3""/></insert></model>") _
            .Replace("<layer name=""GELE""", "<layer name=""FOND_XREF""/><layer name=""GELE""")))
        Dim Calques As New DataGridViewComboBoxColumn, G As DataGridView = Nothing, Apres As DataGridView = Nothing
        Dim Cols = {"NOM_BLOC", "COULEUR", "LAYER", "HANDLE", "POSITION_X", "POSITION_Y"}
        Ui.Vus.Clear()
        Ui.Cliquer("OK")
        Ui.Executer(Sub()
                        Using A As New Class_Attributs
                            ' Called twice on the same combo column. The assert expects 0, ETEINT
                            ' and GELE once each, so a second call adds no duplicates, and
                            ' FOND_XREF is left out of the list.
                            A.Liste_les_layer(Db, Calques)
                            A.Liste_les_layer(Db, Calques)
                            G = Grille(Cols)
                            ' The three imports fill one grid in turn: POMPE gives 3A, 3B and 3C,
                            ' and VANNE_DYN appends 4A. ABSENT adds nothing and shows the
                            ' block-not-found message. REFERENCE and QUANTITE columns appear even
                            ' though the grid was built without them.
                            A.Importer_Datagrdiview_Carnet_cable(G, Db, "POMPE")
                            A.Importer_Datagrdiview_Carnet_cable(G, Db, "VANNE_DYN")
                            A.Importer_Datagrdiview_Carnet_cable(G, Db, "ABSENT")
                            ' Per the asserts on Apres, 3B keeps x 50 although 0 is passed, moves
                            ' to y 77, takes colour 3 (shown as Vert) and goes to layer GELE. 3A,
                            ' given only 12, gets x 12 and keeps its y of 50, its colour and its
                            ' layer.
                            A.Bloc_Modification_Informations(Db, "3B", 0, 77, 3, "GELE")
                            A.Bloc_Modification_Informations(Db, "3A", 12)
                            A.Bloc_Modification_ATTRIBUTS(Db, "3B", "QUANTITE", "9")
                            Apres = Grille(Cols)
                            A.Importer_Datagrdiview_Carnet_cable(Apres, Db, "POMPE")
                        End Using
                    End Sub)
        Assert.Equal({"0", "ETEINT", "GELE"}, Calques.Items.Cast(Of String)())
        Assert.Equal({"3A", "3B", "3C", "4A"}, Colonne(G, "HANDLE"))
        Assert.Equal({"POMPE", "POMPE", "POMPE", "VANNE_DYN"}, Colonne(G, "NOM_BLOC"))
        Assert.Equal({"DuCalque", "DuCalque", "Rouge", "DuCalque"}, Colonne(G, "COULEUR"))
        Assert.Equal({"R1", "R2", "R3", Nothing}, Colonne(G, "REFERENCE"))
        Assert.Equal({"2", "3", Nothing, Nothing}, Colonne(G, "QUANTITE"))
        ' The QUANTITE cell of 3C, a block without that attribute, is greyed with ControlLight.
        ' The same cell of 3B, which has the attribute, stays white.
        Assert.Equal(Drawing.SystemColors.ControlLight, G("QUANTITE", 2).InheritedStyle.BackColor)
        Assert.Equal(Drawing.Color.White, G("QUANTITE", 1).InheritedStyle.BackColor)
        Assert.Contains(Ui.Vus, Function(v) v.Contains(NomenclaturesDWG.My.Resources.Resources.Bloc_introuvable_sur_le_plan))
        Assert.Equal(New Object() {12.0, 50.0, 100.0}, Colonne(Apres, "POSITION_X"))
        Assert.Equal(New Object() {50.0, 77.0, 50.0}, Colonne(Apres, "POSITION_Y"))
        Assert.Equal({"DuCalque", "Vert", "Rouge"}, Colonne(Apres, "COULEUR"))
        Assert.Equal({"0", "GELE", "0"}, Colonne(Apres, "LAYER"))
        Assert.Equal({"2", "9", Nothing}, Colonne(Apres, "QUANTITE"))
        ' The REFERENCE attribute moved with 3B: the block now sits at y 77 and the attribute at
        ' 71, six below it. This is the same offset the other tests show for 3A, at 50 and 44.
        Dim Ref = Attribut(Bloc(Db, "3B"), "REFERENCE")
        Assert.Equal(New Object() {50.0, 71.0, "R2"}, New Object() {Ref.Position.X, Ref.Position.Y, Ref.TextString})
    End Sub

    <Fact>
    Public Sub Validation_avis_hors_ligne_licence_temporaire_et_fichier_existant()
        Dim V As New Class_Validation, C As New Class_Logiciel_DRANERO_Brasanix
        Dim G As DataGridView = Nothing, L As New ListBox, Existe, Manque As Boolean
        ' A licence file with a two-row grid section, holding one cell per row, and a two-value
        ' list section. It is written as plain text in the user folder.
        Dim Texte = "<LICENCE><ESSAI-GRILLE><ROW0-NOM>a</ROW0-NOM><ROW1-MAIL>b</ROW1-MAIL></ESSAI-GRILLE><ESSAI-LISTE><V>x</V><V>y</V></ESSAI-LISTE></LICENCE>"
        C.Verification_Dossier_User()
        File.WriteAllText(C.Path_Fichier_Licence_XML, Texte)
        Ui.Vus.Clear()
        Try
            Ui.Executer(Sub()
                            V.Function_donner_avis("Tres bon outil", "essai@exemple.fr")
                            V.Function_Decode_Fichier_Licence_TEMP()
                            G = Grille("NOM", "MAIL")
                            V.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("ESSAI-GRILLE", G)
                            V.Function_Read_Listbox_Fichier_XML("ESSAI-LISTE", L)
                            Existe = V.Function_Bool_File_Existe(C.Path_Temp_Licence_XML)
                            Manque = V.Function_Bool_File_Existe(C.Path_Temp_Licence_XML & ".absent")
                        End Sub)
            ' Nothing may appear in Ui.Vus: none of these calls, including the notice call, is
            ' expected to show a message.
            Assert.Empty(Ui.Vus)
            ' The temporary licence file is expected to hold exactly the text written above.
            Assert.Equal(Texte, File.ReadAllText(C.Path_Temp_Licence_XML))
            ' ROW0-NOM and ROW1-MAIL give two rows. Cells that the XML leaves out stay Nothing
            ' here, unlike the settings reread in the first test, which gives empty strings.
            Assert.Equal(2, G.RowCount)
            Assert.Equal({"a", Nothing}, Colonne(G, "NOM"))
            Assert.Equal({Nothing, "b"}, Colonne(G, "MAIL"))
            Assert.Equal({"x", "y"}, L.Items.Cast(Of String)())
            Assert.True(Existe)
            Assert.False(Manque)
        Finally
            ' Both licence files are removed even when an assert fails.
            File.Delete(C.Path_Fichier_Licence_XML)
            File.Delete(C.Path_Temp_Licence_XML)
        End Try
    End Sub

    Private Shared Function Classeur() As String
        ' Creates a fresh workbook with a single sheet, Feuil1, in the test folder. Its name is a
        ' Guid of 32 hex digits, so each call gets its own file.
        Dim P = Path.Combine(Ui.Dossier, Guid.NewGuid().ToString("N") & ".xlsx")
        Using W As New ClosedXML.Excel.XLWorkbook
            W.AddWorksheet("Feuil1")
            W.SaveAs(P)
        End Using
        Return P
    End Function

    Private Shared Function Feuille(P As String) As ClosedXML.Excel.IXLWorksheet
        ' Worksheet(1) is the first sheet; ClosedXML numbers sheets, rows and columns from 1.
        Return New ClosedXML.Excel.XLWorkbook(P).Worksheet(1)
    End Function

    <Fact>
    Public Sub Excel_liste_attributs_export_et_import()
        Dim Db = Dessins.Lire(Dessins.Ecrire()), P = Classeur(), G As DataGridView = Nothing
        Ui.Executer(Sub()
                        G = Grille("HANDLE", "POSITION_X", "POSITION_Y", "NOM_BLOC", "COULEUR", "LAYER")
                        Using A As New Class_Attributs
                            A.Importer_Datagrdiview_Carnet_cable(G, Db, "POMPE")
                        End Using
                        Using X As New Class_DRANERO_Excel
                            X.Liste_Attribut_dans_excel(G, P, "plan.dwg")
                        End Using
                    End Sub)
        Using W As New ClosedXML.Excel.XLWorkbook(P)
            Dim F = W.Worksheet(1)
            ' Row 1 holds the column names of the grid, with the attribute columns after the six
            ' given ones: REFERENCE in column 7 and QUANTITE in column 8. Rows 2 and 3 hold 3A and
            ' 3B, and x 50 is written as a number.
            Assert.Equal({"HANDLE", "REFERENCE", "3A", "3B", "R2", "3"}, {F.Cell(1, 1).GetString(), F.Cell(1, 7).GetString(), F.Cell(2, 1).GetString(), F.Cell(3, 1).GetString(), F.Cell(3, 7).GetString(), F.Cell(3, 8).GetString()})
            Assert.Equal(50.0, F.Cell(3, 2).GetDouble())
            ' Edits made in the sheet: the POSITION_Y of 3A becomes 12.5, the LAYER of 3B becomes
            ' GELE and its QUANTITE becomes 7.
            F.Cell(2, 3).Value = 12.5 : F.Cell(3, 6).Value = "GELE" : F.Cell(3, 8).Value = "7"
            W.Save()
        End Using
        Ui.Vus.Clear()
        Ui.Cliquer("OK")
        Ui.Executer(Sub()
                        ' A row without a handle, first in the grid, takes nothing from the sheet.
                        G.Rows.Insert(0, 1)
                        Using X As New Class_DRANERO_Excel
                            X.Importer_ATTRIBUTS_depuis_excel(G, P)
                        End Using
                    End Sub)
        Assert.Contains(Ui.Vus, Function(v) v.Contains(NomenclaturesDWG.My.Resources.Resources.Importation_effectuée))
        ' The edits land on the 3A and 3B rows although the grid now starts with an extra empty
        ' row. Sheet rows are therefore matched to grid rows by handle, not by index, and the row
        ' without a handle stays all Nothing.
        Assert.Equal(New Object() {Nothing, 0.0, 50.0}, Colonne(G, "POSITION_X"))
        Assert.Equal(New Object() {Nothing, 12.5, 50.0}, Colonne(G, "POSITION_Y"))
        Assert.Equal({Nothing, "0", "GELE"}, Colonne(G, "LAYER"))
        Assert.Equal({Nothing, "2", "7"}, Colonne(G, "QUANTITE"))
        Assert.Equal({Nothing, "R1", "R2"}, Colonne(G, "REFERENCE"))
    End Sub

    <Fact>
    Public Sub Excel_carnet_cables_export_et_import()
        Dim P = Classeur(), Relu As DataGridView = Nothing
        Dim Cols = {"Column_Reperer", "Column_Section", "Column_Type", "Column_Armoire", "Column_Description", "Column_X", "Column_Y", "Column_Handel"}
        Ui.Vus.Clear()
        ' Ui.Saisir supplies the title, which the assert finds in cell A7 of the sheet.
        Ui.Saisir("Carnet essai")
        Ui.Cliquer("OK")
        Ui.Executer(Sub()
                        Dim G = Grille(Cols)
                        G.Rows.Add("C1", "3G2,5", "U1000", "TGBT", "Pompe", "1,5", "2", "2A")
                        G.Rows.Add("C2", "5G1,5", "H07", "TD1", "Vanne", "3", "4", "3B")
                        ' Only the first cell of C1 is coloured. The export is expected to turn
                        ' that into a red fill on the matching sheet cell and to leave the cell of
                        ' C2 without that red.
                        G("Column_Reperer", 0).Style.BackColor = Drawing.Color.LightCoral
                        Relu = Grille(Cols)
                        Relu.Rows.Add(2)
                        ' The reread grid lists the handles in the opposite order: 3B, then 2A.
                        Relu("Column_Handel", 0).Value = "3B" : Relu("Column_Handel", 1).Value = "2A"
                        Using X As New Class_DRANERO_Excel
                            X.Carnet_cables_dans_excel(G, P, "plan.dwg")
                            X.Importer_Carnet_cables_depuis_excel(Relu, P)
                        End Using
                    End Sub)
        Dim F = Feuille(P)
        ' Data rows start at sheet row 11, in grid order, with the handle in column 8.
        Assert.Equal({"Carnet essai", "C1", "2A", "C2", "3B"}, {F.Cell(7, 1).GetString(), F.Cell(11, 1).GetString(), F.Cell(11, 8).GetString(), F.Cell(12, 1).GetString(), F.Cell(12, 8).GetString()})
        Assert.Equal(Drawing.Color.Red.ToArgb(), F.Cell(11, 1).Style.Fill.BackgroundColor.Color.ToArgb())
        Assert.NotEqual(Drawing.Color.Red.ToArgb(), F.Cell(12, 1).Style.Fill.BackgroundColor.Color.ToArgb())
        Assert.Contains(Ui.Vus, Function(v) v.Contains(NomenclaturesDWG.My.Resources.Resources.Importation_effectuée))
        ' The import fills each grid row from the sheet row with the same handle, so the reversed
        ' handles give C2, then C1.
        Assert.Equal({"C2", "C1"}, Colonne(Relu, "Column_Reperer"))
        Assert.Equal({"Vanne", "Pompe"}, Colonne(Relu, "Column_Description"))
        Assert.Equal({"TD1", "TGBT"}, Colonne(Relu, "Column_Armoire"))
    End Sub

    <Fact>
    Public Sub Excel_schema_cables_ouverture_et_fermeture()
        Dim P = Classeur(), Ini As New Class_Fichier_Ini, Manquant As Exception = Nothing
        Ini.Verification_Fichier_INI()
        ' The company name saved here reaches cell F2 of the sheet. It is cleared again after the
        ' run.
        Ini.Function_Save_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-NOM", "Societe essai")
        Ui.Saisir("Schema essai")
        Ui.Executer(Sub()
                        Dim G = Grille("NOM_DEPART", "DESCRIPTION", "TYPE_CABLE", "CABLE", "LONGUEUR", "REPERE", "REPERE_RACCORDEMENT")
                        ' The rows are a grey GRIS row, a wholly empty row, a full D1 row and a
                        ' row with only a description. The assert expects the sheet to start at
                        ' row 11 with D1, so the grey row and the empty row are not written.
                        ' Depart 2 follows, and row 13 is empty.
                        G.Rows.Add("GRIS", "gris")
                        G.Rows.Add()
                        G.Rows.Add("D1", "Depart 1", "U1000", "3G1,5", "012", "R1", "X1")
                        G.Rows.Add(Nothing, "Depart 2")
                        G("NOM_DEPART", 0).Style.BackColor = Drawing.Color.Gray
                        Using X As New Class_DRANERO_Excel
                            X.Schema_Carnet_cables_dans_excel(G, P, "plan.dwg")
                            ' Open, write, close, then reopen and write without closing. The
                            ' assert expects both ferme and libere in the file, so both
                            ' Close_excel_schema and the disposal at End Using keep the written
                            ' cell.
                            X.Open_excel_schema(P)
                            X.oSheet.Cells(1, 1).Value = "ferme"
                            X.Close_excel_schema()
                            X.Open_excel_schema(P)
                            X.oSheet.Cells(1, 2).Value = "libere"
                            ' Opening a path that does not exist is expected to throw.
                            Manquant = Record.Exception(Sub() X.Open_excel_schema(P & ".absent"))
                        End Using
                    End Sub)
        Ini.Function_Save_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-NOM", "")
        Dim F = Feuille(P)
        ' Values keep the text form they had in the grid, such as the length 012, which keeps its
        ' leading zero in column 5.
        Assert.Equal({"Societe essai", "Schema essai", "D1", "012", "X1", "", "Depart 2", ""}, {F.Cell(2, 6).GetString(), F.Cell(7, 1).GetString(), F.Cell(11, 1).GetString(), F.Cell(11, 5).GetString(), F.Cell(11, 7).GetString(), F.Cell(12, 1).GetString(), F.Cell(12, 2).GetString(), F.Cell(13, 2).GetString()})
        Assert.Equal({"ferme", "libere"}, {F.Cell(1, 1).GetString(), F.Cell(1, 2).GetString()})
        Assert.NotNull(Manquant)
    End Sub

    <Fact>
    Public Sub Teigha_ouverture_legere_presentations_nom_dynamique_et_sauvegardes()
        ' Copie is the Save-As target beside the drawing. Ui.Fichier below supplies it as the
        ' chosen file, and Ofd.FileName is expected to end up as that path.
        Dim Chemin = Dessins.Ecrire(), Copie = Path.Combine(Path.GetDirectoryName(Chemin), "copie.dwg")
        Dim Db As Teigha.DatabaseServices.Database = Nothing, Vide As Teigha.DatabaseServices.Database = Nothing
        Dim Combo As New ToolStripComboBox, Noms As New List(Of String), Ok As Boolean = True, Ofd As New OpenFileDialog
        Ui.Vus.Clear()
        Ui.Cliquer("OK")
        Ui.Fichier(Copie)
        Ui.Executer(Sub()
                        Using T As New Class_DRANERO_Teigha
                            ' A missing file shows a message naming the path, yet Vide is expected
                            ' to come back as a database rather than Nothing.
                            T.Open_Lite_DWG_Database(Vide, Chemin & ".absent")
                            T.Open_Lite_DWG_Database(Db, Chemin)
                            T.Liste_Layout_dans_ToolStripcombobox(Combo, Db)
                            Using Tr = Db.TransactionManager.StartTransaction()
                                ' The dynamic block 4A reports VANNE_DYN as its true name, while
                                ' 2A gives VANNE.
                                For Each H In {"4A", "2A"}
                                    Noms.Add(T.Str_True_Name_Bloc_Dynamique(Tr, Bloc(Db, H)))
                                Next
                            End Using
                            T.Insertion_Bloc_Model_Space(Db, "POMPE", 200, 0)
                            ' Save_DB writes the POMPE insertion back to Chemin. The VANNE
                            ' inserted afterwards reaches only the copy saved as AC1018, so the
                            ' original rereads with 7 model entities and the copy with 8.
                            T.Save_DB(Db)
                            T.Insertion_Bloc_Model_Space(Db, "VANNE", 300, 0)
                            T.Save_AS_DB(Db, Ok, Ofd, Teigha.DatabaseServices.DwgVersion.AC1018)
                        End Using
                    End Sub)
        Assert.Contains(Ui.Vus, Function(v) v.Contains(".absent"))
        Assert.NotNull(Vide)
        Assert.Equal({"Model", "Folio 1", "Folio 2"}, Combo.Items.Cast(Of String)())
        Assert.Equal({"VANNE_DYN", "VANNE"}, Noms)
        Assert.Equal(7, Modele(Dessins.Lire(Chemin)).Count)
        Dim Relue = Dessins.Lire(Copie)
        Assert.Equal(8, Modele(Relue).Count)
        Assert.Equal(Teigha.DatabaseServices.DwgVersion.AC1018, Relue.OriginalFileVersion)
        Assert.Equal(Copie, Ofd.FileName)
        Assert.True(Ok)
    End Sub

    <Fact>
    Public Sub Teigha_insertion_dans_une_zone_attributs_et_encombrement()
        ' Records the handles present before the insertions, so Nouveaux below holds only what the
        ' calls add.
        Dim Db = Dessins.Lire(Dessins.Ecrire()), Avant = Modele(Db).Select(Function(e) e.Handle.ToString).ToList()
        Dim Nouveaux As List(Of Teigha.DatabaseServices.BlockReference) = Nothing, Zone As Double() = Nothing, Vanne As Double() = Nothing, Inconnu As Double() = Nothing
        Ui.Executer(Sub()
                        Using T As New Class_DRANERO_Teigha
                            ' Inserts VANNE at (100, 100), given two extra points. Its bounding
                            ' box is expected to run from 90 to 110 on both axes.
                            T.Insertion_Bloc_Model_Space(Db, "VANNE", 100, 100, New Teigha.Geometry.Point3d(30, 50, 0), New Teigha.Geometry.Point3d(10, 10, 0))
                            ' An unknown block name inserts nothing, so only VANNE and POMPE are
                            ' new.
                            T.Insertion_Bloc_Model_Space(Db, "INCONNU", 0, 0)
                            T.Insertion_Bloc_Model_Space(Db, "POMPE", 200, 0)
                            Nouveaux = Modele(Db).OfType(Of Teigha.DatabaseServices.BlockReference).Where(Function(b) Not Avant.Contains(b.Handle.ToString)).ToList()
                            ' Refreshing the attributes of the new POMPE gives it two: REFERENCE
                            ' at (200, -6) and QUANTITE with the value 1.
                            T.Actualisation_attribut(Nouveaux(1).ObjectId)
                            Zone = T.Boundig_bloc_Handle(Db, Nouveaux(0).Handle.ToString)
                            Vanne = T.Boundig_bloc_Handle(Db, "2B")
                            ' An unknown handle gives four zeros instead of an error. The existing
                            ' 2B gives 50, 0, 60, 10.
                            Inconnu = T.Boundig_bloc_Handle(Db, "FFFF")
                        End Using
                    End Sub)
        Assert.Equal({"VANNE", "POMPE"}, Nouveaux.Select(Function(b) b.Name))
        ' The values are rounded to six decimals because the transformed corners need not be
        ' exact.
        Assert.Equal({90.0, 90, 110, 110}, Zone.Select(Function(v) Math.Round(v, 6)))
        Assert.Equal({50.0, 0, 60, 10}, Vanne)
        Assert.Equal({0.0, 0, 0, 0}, Inconnu)
        Dim Ref = Attribut(Nouveaux(1), "REFERENCE")
        Assert.Equal(2, Nouveaux(1).AttributeCollection.Count)
        Assert.Equal(New Object() {200.0, -6.0, "1"}, New Object() {Ref.Position.X, Ref.Position.Y, Attribut(Nouveaux(1), "QUANTITE").TextString})
    End Sub

    <Fact>
    Public Sub Teigha_transfert_et_effacements()
        Dim Db = Dessins.Lire(Dessins.Ecrire()), Db2 = Dessins.Lire(Dessins.Ecrire())
        Dim Combo As New ToolStripComboBox, Apres As New ToolStripComboBox, Lm As Teigha.DatabaseServices.LayoutManager = Nothing
        Ui.Executer(Sub()
                        Dim Hd As Teigha.GraphicsSystem.LayoutHelperDevice = Nothing, Pn As New Panel
                        Using T As New Class_DRANERO_Teigha
                            ' After the transfer, Db is the working database, the layout manager
                            ' is set, and the combo lists the three layouts with Model selected.
                            T.Transfert_DWG(Db, Hd, Lm, Combo, Pn, "", Combo)
                            ' Deleting every layout leaves Model and one layout named DRANERO
                            ' BRASANIX.
                            T.Effacer_All_presentation(Db)
                            T.Liste_Layout_dans_ToolStripcombobox(Apres, Db)
                            Dim G = Grille("Column_HANDLE")
                            ' 9Z matches no entity. The asserts expect model space to keep exactly
                            ' the block references 2A, 2B and 3A, at x 20, 30 and 50, and every
                            ' other entity to be erased.
                            For Each H In {"2A", "2B", "9Z", "3A"} : G.Rows.Add(H) : Next
                            T.Effacer_all_espace_object_DB_SAUF_BLOC(Db, G, 10)
                            ' Db2 is built from the same sample and is expected to end with an
                            ' empty model space.
                            T.Effacer_all_espace_object_DB(Db2)
                        End Using
                    End Sub)
        Assert.Same(Db, Teigha.DatabaseServices.HostApplicationServices.WorkingDatabase)
        Assert.NotNull(Lm)
        Assert.Equal({"Model", "Folio 1", "Folio 2"}, Combo.Items.Cast(Of String)())
        Assert.Equal("Model", Combo.Text)
        Assert.Equal({"Model", "DRANERO BRASANIX"}, Apres.Items.Cast(Of String)())
        Dim Restes = Modele(Db).Cast(Of Teigha.DatabaseServices.BlockReference)
        Assert.Equal({"2A", "2B", "3A"}, Restes.Select(Function(b) b.Handle.ToString))
        Assert.Equal({20.0, 30, 50}, Restes.Select(Function(b) b.Position.X))
        Dim Ref = Attribut(Bloc(Db, "3A"), "REFERENCE")
        ' 3A keeps y 50, and its REFERENCE attribute stays at (50, 44) with the text R1.
        Assert.Equal(New Object() {50.0, 50.0, 44.0, "R1"}, New Object() {Bloc(Db, "3A").Position.Y, Ref.Position.X, Ref.Position.Y, Ref.TextString})
        Assert.Empty(Modele(Db2))
    End Sub

    <Fact>
    Public Sub Teigha_images_poignees_et_vue_aux_extents()
        ' The sample gets a saved view centred at (500, 500), 10 by 10, so the zoom-to-extents
        ' call later has to change it.
        Dim Chemin = Dessins.Ecrire(Dessins.Exemple.Replace("</drawing>", "<view cx=""500"" cy=""500"" width=""10"" height=""10""/></drawing>"))
        Dim Img1 = Chemin & ".vanne.jpg", Img2 = Chemin & ".pompe.jpg"
        Dim Db As Teigha.DatabaseServices.Database = Nothing, Hd As Teigha.GraphicsSystem.LayoutHelperDevice = Nothing, Hd2 As Teigha.GraphicsSystem.LayoutHelperDevice = Nothing
        Dim Bmp As Drawing.Bitmap = Nothing, N As DataGridView = Nothing, Decale, Vue As Teigha.Geometry.Point3d
        Ui.Executer(Sub()
                        ' A shown 400 by 300 form with a docked panel gives the devices a real
                        ' window to draw into.
                        Dim F As New Form With {.ClientSize = New Drawing.Size(400, 300)}, Pn As New Panel With {.Dock = DockStyle.Fill}
                        Dim Combo As New ToolStripComboBox, Lm As Teigha.DatabaseServices.LayoutManager = Nothing, Modif As Boolean
                        F.Controls.Add(Pn)
                        F.Show()
                        Using T As New Class_DRANERO_Teigha
                            T.Open_DWG(Db, Hd, Lm, Combo, Pn, Chemin, Modif, Combo)
                            N = Grille("Column_Nom_Bloc", "Column_Block_Reference", "Column_Att_Reference", "Column_HANDLE")
                            N.Rows.Add(3)
                            ' Both calls write a 210 by 96 JPEG, and the asserts expect the VANNE
                            ' and POMPE images to differ.
                            T.Afficher_bloc_HDEVICE_et_creer_image(Hd, Db, Pn, "VANNE", True, "", Img1, N)
                            T.Afficher_bloc_HDEVICE_et_creer_image(Hd, Db, Pn, "POMPE", True, "", Img2, N)
                            ' The bitmap is expected to be 210 by 96, with at least one pixel
                            ' whose red channel is below 128, meaning something was drawn.
                            T.Image_dans_datagridview(Bmp, Db, Hd, 210, 96)
                            ' The handle column is expected to read 3B for POMPE and 4A for
                            ' VANNE_DYN. The unknown block leaves the "ancien" of row 2 untouched.
                            T.MAJ_COLONNE_HANDLE_ZOOM_IMAGE(Db, "POMPE", "", N, 0)
                            T.MAJ_COLONNE_HANDLE_ZOOM_IMAGE(Db, "VANNE_DYN", "", N, 1)
                            N("Column_HANDLE", 2).Value = "ancien"
                            T.MAJ_COLONNE_HANDLE_ZOOM_IMAGE(Db, "INCONNU", "", N, 2)
                            ' Moving the view 1000 units sideways makes its position differ from
                            ' the one the extents call sets.
                            Hd.ActiveView.Dolly(1000, 0, 0)
                            Decale = Hd.ActiveView.Position
                            ' Afterwards the view is expected at (27.5, 52) with a field of 65 by
                            ' 104. The second device, set up from the panel, is expected to show a
                            ' position 10 further along x with the same width.
                            T.Modification_View_Extents_et_save_localisation_view(Db, Hd)
                            Vue = Hd.ActiveView.Position
                            T.initializeGraphics(Pn, Db, Hd2)
                        End Using
                        F.Close()
                    End Sub)
        For Each I In {Img1, Img2}
            Using Image = Drawing.Image.FromFile(I)
                Assert.Equal(Drawing.Imaging.ImageFormat.Jpeg, Image.RawFormat)
                Assert.Equal({210, 96}, {Image.Width, Image.Height})
            End Using
        Next
        Assert.NotEqual(File.ReadAllBytes(Img1), File.ReadAllBytes(Img2))
        Assert.Equal({210, 96}, {Bmp.Width, Bmp.Height})
        Assert.Contains(Enumerable.Range(0, 210 * 96), Function(k) Bmp.GetPixel(k Mod 210, k \ 210).R < 128)
        Assert.Equal({"3B", "4A", "ancien"}, Colonne(N, "Column_HANDLE"))
        Assert.NotEqual(Decale, Vue)
        Assert.Equal({27.5, 52.0, 65.0, 104.0}, {Vue.X, Vue.Y, Hd.ActiveView.FieldWidth, Hd.ActiveView.FieldHeight})
        Assert.Equal({Vue.X + 10, Vue.Y, 65.0}, {Hd2.ActiveView.Position.X, Hd2.ActiveView.Position.Y, Hd2.ActiveView.FieldWidth})
    End Sub

    <Fact>
    Public Sub RedLine_cadre_elastique_et_reacteur_de_selection()
        ' A minimal drawing: one insert of the empty block B and a view centred at (50, 50), 100
        ' by 100. On the 100-pixel-square device, one world unit is one pixel.
        Dim Db = Dessins.Lire(Dessins.Ecrire("<drawing><layer name=""0""/><block name=""B""/><layout name=""Model"" tab=""0""/><model><insert handle=""2A"" block=""B""/></model><view cx=""50"" cy=""50"" width=""100"" height=""100""/></drawing>"))
        Dim Dev = CType(Teigha.Runtime.SystemObjects.DynamicLinker.LoadModule("WinDirectX.txv", False, True), Teigha.GraphicsSystem.GsModule).CreateBitmapDevice()
        Dim Hd = Teigha.GraphicsSystem.LayoutHelperDevice.SetupActiveLayoutViews(Dev, New Teigha.GraphicsSystem.ContextForDbDatabase(Db))
        Hd.SetLogicalPalette(Teigha.GraphicsSystem.Device.LightPalette)
        Hd.OnSize(New Drawing.Rectangle(0, 0, 100, 100))
        Dim Cadre As New OdViewExMgd.RectFram(New Teigha.Geometry.Point3d(10, 10, 0))
        Cadre.setValue(New Teigha.Geometry.Point3d(90, 60, 0))
        Cadre.Add(Hd.ActiveView)
        Hd.Update()
        ' ScanLines gives the 24-bit raster bottom-up, with 300 bytes per row (100 pixels times 3,
        ' already a multiple of 4). Noir therefore reads device row Y at raster row 99 - Y and
        ' tests its first byte, the blue one.
        Dim Octets = CType(Dev.Properties.At("RasterImage"), Teigha.GraphicsInterface.GIRasterImage).ScanLines()
        Dim Noir = Function(X As Integer, Y As Integer) Octets((99 - Y) * 300 + X * 3) < 128
        ' The frame spans world x 10 to 90 and y 10 to 60, which are device rows 90 to 40. The
        ' points (50, 90) and (50, 40) lie on its bottom and top edges, and (10, 65) and (90, 65)
        ' lie on its sides. The point (50, 65), inside the frame, stays light.
        Assert.Equal({True, True, True, True, False}, {Noir(50, 90), Noir(50, 40), Noir(10, 65), Noir(90, 65), Noir(50, 65)})
        ' Selection: a hit under the placement 2A of model space, then one in another space, then the root.
        Dim Ms = Db.CurrentSpaceId, Pl = Bloc(Db, "2A").ObjectId, Ids As New Teigha.DatabaseServices.ObjectIdCollection
        Dim Desc = Function(Parent As Teigha.GraphicsSystem.DrawableDesc, Ptr As IntPtr)
                       Dim D As New Teigha.GraphicsSystem.DrawableDesc
                       For Each C In {New Object() {"_parent", Parent}, New Object() {"_persistId", Ptr}}
                           ' The parent and the persistent id are written into the private fields
                           ' _parent and _persistId by reflection.
                           GetType(Teigha.GraphicsSystem.DrawableDesc).GetField(C(0), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(D, C(1))
                       Next
                       Return D
                   End Function
        ' Builds a chain of root, placement and line. The root carries the model-space id, the
        ' placement carries the id of 2A, and the line carries an id that matches no object.
        Dim Racine = Desc(Nothing, Ms.OldIdPtr), Place = Desc(Racine, Pl.OldIdPtr), Ligne = Desc(Place, New IntPtr(999999))
        Dim Sr As New OdViewExMgd.SR(Ids, Ms)
        ' With model space as the space, hitting the line or the placement selects 2A, while the
        ' root itself is not selected. The placement is marked to skip, and its id is added only
        ' once despite the two hits.
        Assert.Equal({True, True, False}, {Sr.Selected(Ligne), Sr.Selected(Place), Sr.Selected(Racine)})
        Assert.True(Place.MarkedToSkip)
        Assert.Equal({Pl}, Ids)
        ' With 2A itself as the space, the line is still selected, and Ids still holds a single
        ' id.
        Assert.True(New OdViewExMgd.SR(Ids, Pl).Selected(Ligne))
        Assert.Single(Ids)
    End Sub

End Class
