''' <summary>The parts list, its Excel export and import, block view and images, hatch removal.</summary>
Public Class NomenclatureTests

    ''' <summary>Opens a fresh copy of the drawing with both options off.</summary>
    Private Function Ouvrir(Optional Contenu As String = Dessins.Exemple) As String
        ' Each call writes a new drawing file, so tests never share a drawing. The settings file
        ' is made before Principal.Ouvrir, which answers No to the save prompt and confirms the
        ' path in the file dialog.
        Dim Chemin As String = Dessins.Ecrire(Contenu)
        Call New Class_Fichier_Ini().Verification_Fichier_INI()
        Principal.Ouvrir(Chemin)
        Ui.Executer(Sub()
                        ' The two options are set through Checked rather than PerformClick, so no
                        ' click handler runs and no dialog needs an answer here.
                        Forme().ToolStripMenuItem_NOVA.Checked = False
                        Forme().ToolStripMenuItem_importer_seuelement_bloc_visible.Checked = False
                    End Sub)
        ' Clears the texts recorded from dialogs during opening, so later Assert.Contains calls
        ' only see what the test itself provoked.
        Ui.Vus.Clear()
        Return Chemin
    End Function

    Private Sub Rafraichir()
        ' This is the menu entry for the update, while the first test uses the toolbar button. The
        ' tests call it after editing cells, and the first test shows the edited values survive
        ' it.
        Ui.Executer(Sub() Forme().ToolStripMenuItem_Mise_a_jour.PerformClick())
    End Sub

    ''' <summary>The grid by block name: column name -> value.</summary>
    Private Function Lignes() As Dictionary(Of String, Dictionary(Of String, Object))
        ' The grid is read on the UI thread inside Executer. Because Invoke waits for the lambda
        ' to finish, D is filled before it is returned.
        Dim D As Dictionary(Of String, Dictionary(Of String, Object)) = Nothing
        ' ToDictionary throws on a repeated block name, so a duplicate row fails the test. The
        ' assertions on L.Keys also rely on the dictionary keeping the grid's row order.
        Ui.Executer(Sub() D = Forme().DataGridView_Nomenclature.Rows.Cast(Of DataGridViewRow).ToDictionary(
                        Function(r) CStr(r.Cells("Column_Nom_Bloc").Value),
                        Function(r) r.Cells.Cast(Of DataGridViewCell).ToDictionary(Function(c) c.OwningColumn.Name, Function(c) c.Value)))
        Return D
    End Function

    Private Sub Mettre(Nom As String, Colonne As String, Valeur As Object)
        ' First throws when no row has that block name, so a misspelt name fails the test instead
        ' of editing nothing.
        Ui.Executer(Sub() Forme().DataGridView_Nomenclature.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Column_Nom_Bloc").Value) = Nom).Cells(Colonne).Value = Valeur)
    End Sub

    <Fact>
    Public Sub Mise_a_jour_liste_les_blocs_et_garde_les_saisies()
        Ouvrir()
        Ui.Executer(Sub() Forme().ToolStripButton_mise_a_jour.PerformClick())
        Dim L = Lignes()
        ' The three VANNE placements count as 3 and the two POMPE placements as 2. The dynamic
        ' block in its Ferme state gets its own row, named from the block name plus the
        ' visibility.
        Assert.Equal({"VANNE", "POMPE", "VANNE_DYNFerme"}, L.Keys)
        Assert.Equal({3, 2, 1}, L.Values.Select(Function(v) CInt(v("Column_Quantité"))))
        ' VANNE has three placements, 2A to 2C, and the row keeps the handle of one of them.
        Assert.Contains(CStr(L("VANNE")("Column_HANDLE")), {"2A", "2B", "2C"})
        Assert.Equal("Vanne 1/4 tour", L("VANNE")("Column_Nomenclature_Description"))
        Assert.Equal("Vanne motorisee", L("VANNE_DYNFerme")("Column_Nomenclature_Description"))
        Assert.Equal("Ferme", L("VANNE_DYNFerme")("Column_Block_Dyn_Visiblite"))

        Mettre("VANNE", "Column_Nomenclature_Description_Visible", "Robinet")
        Mettre("VANNE", "Fabricant", "ACME")
        Mettre("POMPE", "REFERENCE", "P-12")
        Rafraichir()
        ' The grid is emptied: the values come back from the drawing saved and re-opened by the refresh.
        Ui.Executer(Sub() Forme().DataGridView_Nomenclature.Rows.Clear())
        ' This second refresh starts from an empty grid, so the three values asserted next can
        ' only come from the drawing.
        Rafraichir()
        L = Lignes()
        Assert.Equal({"Robinet", "ACME", "P-12"}, {L("VANNE")("Column_Nomenclature_Description_Visible"), L("VANNE")("Fabricant"), L("POMPE")("REFERENCE")})
        Assert.Equal(3, CInt(L("VANNE")("Column_Quantité")))
    End Sub

    <Fact>
    Public Sub Un_autre_dessin_ne_recoit_pas_la_liste_du_precedent()
        Ouvrir()
        Rafraichir()
        Mettre("POMPE", "Fabricant", "ACME")
        Mettre("POMPE", "REFERENCE", "P-12")
        Rafraichir()
        ' Drawing 2 holds its own saved POMPE values; it is opened straight from Fichier > Ouvrir.
        Dim Second As String = Dessins.Ecrire(Dessins.Exemple.Replace("</drawing>", "<dictionary name=""DRANERO_NOMENCLATURE""><xrecord name=""POMPE"">" &
            "<value code=""1"">Pompe 2</value><value code=""1"">AUTRE</value><value code=""1"">Q-7</value></xrecord></dictionary></drawing>"))
        ' The file answer is queued before the click, and the dialog that the click opens consumes
        ' it.
        Ui.Fichier(Second)
        Ui.Executer(Sub() Forme().OuvrirToolStripMenuItem.PerformClick())
        ' Opening another drawing empties the grid before any refresh.
        Assert.Empty(Lignes())
        Rafraichir()
        Dim L = Lignes()
        Assert.Equal({"Pompe 2", "AUTRE", "Q-7"}, {L("POMPE")("Column_Nomenclature_Description_Visible"), L("POMPE")("Fabricant"), L("POMPE")("REFERENCE")})
        ' After the refresh saves the second drawing, its dictionary holds exactly one record,
        ' POMPE, so nothing from the first drawing's list was written into it.
        Dim Entrees = System.Xml.Linq.XDocument.Load(Second).Descendants("dictionary").Single(Function(d) d.@name = "DRANERO_NOMENCLATURE").Elements("xrecord")
        Assert.Equal({"POMPE"}, Entrees.Select(Function(x) x.@name))
        ' Closing the drawing (toolbar) empties the list too.
        Ui.Executer(Sub() Forme().ToolStripButton_close_dwg.PerformClick())
        Assert.Empty(Lignes())
    End Sub

    <Fact>
    Public Sub Options_blocs_visibles_et_NOVA()
        Ouvrir()
        ' This OK answers the dialog opened by the option's click, whose text is then checked
        ' against the resource asking for a refresh.
        Ui.Cliquer("OK")
        Ui.Executer(Sub() Forme().ToolStripMenuItem_importer_seuelement_bloc_visible.PerformClick())
        Assert.Contains(Ui.Vus, Function(v) v.Contains(NomenclaturesDWG.My.Resources.Merci_d_actualiser_votre_nomen))
        Rafraichir()
        Dim L = Lignes()
        ' With only visible blocks counted, VANNE drops from 3 to 2, and its handle is no longer
        ' 2C, so the 2C placement is the one left out.
        Assert.Equal(2, CInt(L("VANNE")("Column_Quantité")))
        Assert.NotEqual("2C", L("VANNE")("Column_HANDLE"))
        Ui.Cliquer("OK")
        ' A second click, answered with OK, turns the option off again.
        Ui.Executer(Sub() Forme().ToolStripMenuItem_importer_seuelement_bloc_visible.PerformClick())

        ' Turning NOVA on opens two dialogs in turn, and queued answers are used in the order the
        ' windows open.
        Ui.Cliquer("OK") : Ui.Cliquer("OK")
        Ui.Executer(Sub() Forme().ToolStripMenuItem_NOVA.PerformClick())
        ' Both resets make the next assertions depend only on the refresh below: the message it
        ' shows and the rows it adds, which are none.
        Ui.Vus.Clear()
        Ui.Executer(Sub() Forme().DataGridView_Nomenclature.Rows.Clear())
        Ui.Cliquer("OK")
        Rafraichir()
        Assert.Contains(Ui.Vus, Function(v) v.Contains("Fonction indisponible"))
        Assert.Empty(Lignes())
        Ui.Cliquer("OK")
        ' Turning NOVA off takes one confirmation.
        Ui.Executer(Sub() Forme().ToolStripMenuItem_NOVA.PerformClick())
        Ui.Executer(Sub() Assert.False(Forme().ToolStripMenuItem_NOVA.Checked))
        ' Cancel on the warning leaves the option off.
        Ui.Cliquer("Cancel") : Ui.Cliquer("OK")
        Ui.Executer(Sub() Forme().ToolStripMenuItem_NOVA.PerformClick())
        Ui.Executer(Sub() Assert.False(Forme().ToolStripMenuItem_NOVA.Checked))
    End Sub

    ''' <summary>Each row's handle is found again by the Teigha code that reads the grid back (same name resolution).</summary>
    Private Sub Noms_relus(Db As Teigha.DatabaseServices.Database)
        ' For each row, the handle is blanked and then rebuilt by MAJ_COLONNE_HANDLE_ZOOM_IMAGE
        ' from the block name and visibility. It must match the value the refresh wrote.
        Ui.Executer(Sub()
                        Dim G = Forme().DataGridView_Nomenclature
                        Using T As New Class_DRANERO_Teigha
                            For I As Integer = 0 To G.RowCount - 1
                                Dim Attendu = G.Item("Column_HANDLE", I).Value
                                G.Item("Column_HANDLE", I).Value = ""
                                ' `"" &` turns a missing visibility into an empty string for rows
                                ' of non-dynamic blocks.
                                T.MAJ_COLONNE_HANDLE_ZOOM_IMAGE(Db, G.Item("Column_Nom_Bloc", I).Value, "" & G.Item("Column_Block_Dyn_Visiblite", I).Value, G, I)
                                Assert.Equal(Attendu, G.Item("Column_HANDLE", I).Value)
                            Next
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Noms_par_reference_quantite_attribut_et_visibilite()
        Dim Chemin = Ouvrir()
        Rafraichir()
        ' Ticking the attribute-quantity flag on POMPE makes the refresh sum the attribute instead
        ' of counting placements: 2 + 3 = 5.0, the values its two placements show later.
        Mettre("POMPE", "Column_Att_Quantite", True)
        Rafraichir()
        Assert.Equal(5.0, CDbl(Lignes()("POMPE")("Column_Quantité_Attribut")))
        Mettre("POMPE", "Column_Att_Reference", True)
        Rafraichir()
        Rafraichir()
        Dim L = Lignes()
        ' With the reference flag on, POMPE is replaced by one row per reference value, named
        ' block name plus reference (POMPER1, POMPER2). Each row has a quantity of 1 and keeps
        ' both flags, and VANNE is left unchanged.
        Assert.Equal({"VANNE", "POMPER1", "POMPER2", "VANNE_DYNFerme"}, L.Keys)
        Assert.Equal({"R1", "R2"}, {L("POMPER1")("Column_Block_Reference"), L("POMPER2")("Column_Block_Reference")})
        Assert.Equal({1, 1}, {CInt(L("POMPER1")("Column_Quantité")), CInt(L("POMPER2")("Column_Quantité"))})
        Assert.Equal({2.0, 3.0}, {CDbl(L("POMPER1")("Column_Quantité_Attribut")), CDbl(L("POMPER2")("Column_Quantité_Attribut"))})
        Assert.True(CBool(L("POMPER2")("Column_Att_Reference")) And CBool(L("POMPER2")("Column_Att_Quantite")))
        Assert.False(CBool(L("VANNE")("Column_Att_Reference")))
        ' The saved drawing is read back independently, and Using disposes the database after the
        ' name check.
        Using Db = Dessins.Lire(Chemin)
            Noms_relus(Db)
        End Using
    End Sub

    <Fact>
    Public Sub Export_excel_avec_et_sans_images()
        Ouvrir()
        Rafraichir()
        Ui.Cliquer("OK")
        Ui.Executer(Sub() Forme().ToolStripMenuItem_MAJ_IMAGES.PerformClick())
        ' Ecrire is used only for its folder; the exports land beside the drawing files.
        Dim Dossier As String = Path.GetDirectoryName(Dessins.Ecrire())
        For Each Avec As Boolean In {True, False}
            ' Concatenating the Boolean gives the names exportTrue.xlsx and exportFalse.xlsx.
            Dim Xlsx As String = Path.Combine(Dossier, "export" & Avec & ".xlsx")
            ' The save dialog opens first, then the title prompt, which matches the order of the
            ' queued answers.
            Ui.Fichier(Xlsx)
            Ui.Saisir("Titre " & Avec)
            Ui.Executer(Sub() CType(If(Avec, Forme().ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel, Forme().ToolStripMenuItem_export_sans_image), ToolStripMenuItem).PerformClick())
            Using Wb As New ClosedXML.Excel.XLWorkbook(Xlsx)
                Dim Ws = Wb.Worksheet(1)
                Assert.Equal("Titre " & Avec, Ws.Cell(7, 1).GetString())
                ' Data starts at row 11 with one block per row, and row 14 is empty because the
                ' list has three rows. Column 5 of row 11 holds VANNE's quantity, 3.
                Assert.Equal({"VANNE", "POMPE", "VANNE_DYNFerme", ""}, {11, 12, 13, 14}.Select(Function(r) Ws.Cell(r, 1).GetString()))
                Assert.Equal("3", Ws.Cell(11, 5).GetString())
                Assert.Equal(If(Avec, 3, 0), Ws.Pictures.Count)
            End Using
            ' The temporary image folder is gone after each export, with or without images.
            Assert.False(Directory.Exists(Path.Combine(Dossier, "Temp_DRANERO")))
        Next
        ' "SANS REPONSE" is recorded when an unexpected dialog is cancelled after waiting, so no
        ' window went unanswered.
        Assert.DoesNotContain("SANS REPONSE", Ui.Vus)
    End Sub

    <Fact>
    Public Sub Import_descriptions_depuis_excel()
        Ouvrir()
        Rafraichir()
        Dim Xlsx As String = Path.Combine(Path.GetDirectoryName(Dessins.Ecrire()), "import.xlsx")
        Using Wb As New ClosedXML.Excel.XLWorkbook()
            Dim Ws = Wb.AddWorksheet("Nomenclature")
            ' The sheet follows the export layout: block names in column 1 and descriptions in
            ' column 2, from row 11 on.
            Ws.Cell(11, 1).Value = "VANNE" : Ws.Cell(11, 2).Value = "Robinet importe"
            ' One empty row is passed over, two end the list.
            Ws.Cell(13, 1).Value = "POMPE" : Ws.Cell(13, 2).Value = "Pompe importee"
            ' Row 12 is skipped, but rows 14 and 15 are both empty, so row 16 is never read and
            ' VANNE_DYNFerme keeps an empty description.
            Ws.Cell(16, 1).Value = "VANNE_DYNFerme" : Ws.Cell(16, 2).Value = "Trop loin"
            Wb.SaveAs(Xlsx)
        End Using
        Ui.Fichier(Xlsx)
        Ui.Cliquer("OK")
        Ui.Executer(Sub() Forme().ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel.PerformClick())
        Dim L = Lignes()
        ' `"" &` turns a Nothing cell into an empty string so it can be compared.
        Assert.Equal({"Robinet importe", "Pompe importee", ""}, L.Values.Select(Function(v) "" & v("Column_Nomenclature_Description_Visible")))
        Assert.Contains(Ui.Vus, Function(v) v.Contains(NomenclaturesDWG.My.Resources.Descriptions_des_blocs_importé))
    End Sub

    <Fact>
    Public Sub Afficher_bloc_zoome_sur_la_ligne_choisie()
        Ouvrir()
        Rafraichir()
        Dim Vue As Teigha.GraphicsSystem.View = Nothing
        Ui.Executer(Sub()
                        Dim G = Forme().DataGridView_Nomenclature
                        ' Making a cell of that row current is what tells the menu action which
                        ' block to show.
                        G.CurrentCell = G.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Column_Nom_Bloc").Value) = "VANNE_DYNFerme").Cells("Column_Nom_Bloc")
                        Forme().AfficherBlocToolStripMenuItem.PerformClick()
                        ' The view is read from the private hDevice field by reflection, so
                        ' renaming that field breaks this test.
                        Vue = CType(GetType(Form_DRANERO_BrasaNix).GetField("hDevice", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Forme()), Teigha.GraphicsSystem.LayoutHelperDevice).ActiveView
                    End Sub)
        ' Placement 4A: a 4 x 4 line at (0, 100).
        Assert.Equal(2.0, Vue.Position.X, 3)
        ' The view centre is the middle of the line: (0 + 4 / 2, 100 + 4 / 2) = (2, 102), checked
        ' to 3 decimals.
        Assert.Equal(102.0, Vue.Position.Y, 3)
        Assert.InRange(Vue.FieldWidth, 4.0, 10.0)
    End Sub

    <Fact>
    Public Sub MAJ_images_remplit_la_colonne()
        Ouvrir()
        Rafraichir()
        Ui.Cliquer("OK")
        Ui.Executer(Sub() Forme().ToolStripMenuItem_MAJ_IMAGES.PerformClick())
        Assert.Contains(Ui.Vus, Function(v) v.Contains(NomenclaturesDWG.My.Resources.Mise_à_jour_des_images_éffectu))
        Dim Images As New List(Of String)
        Ui.Executer(Sub()
                        For Each R As DataGridViewRow In Forme().DataGridView_Nomenclature.Rows
                            Dim B As Drawing.Bitmap = R.Cells("Column_IMAGE").Value
                            ' Each image is 210 by 96 pixels.
                            Assert.Equal(New Drawing.Size(210, 96), B.Size)
                            Using M As New MemoryStream
                                B.Save(M, Drawing.Imaging.ImageFormat.Png)
                                Images.Add(Convert.ToBase64String(M.ToArray()))
                            End Using
                        Next
                    End Sub)
        ' Comparing the PNG bytes as Base64 strings shows that the three rows got three different
        ' images.
        Assert.Equal(3, Images.Distinct().Count())
    End Sub

    <Fact>
    Public Sub Suppression_hachures_et_solides_des_blocs()
        Dim Chemin = Ouvrir()
        Ui.Executer(Sub() Forme().ToolStripMenuItem_sup_solid.PerformClick())
        ' The removal is saved through the menu, and the file is then read as XML, leaving VANNE
        ' with only its two lines.
        Ui.Executer(Sub() Forme().EnregistrerToolStripMenuItem1.PerformClick())
        Dim Vanne = System.Xml.Linq.XDocument.Load(Chemin).Descendants("block").First(Function(b) b.@name = "VANNE")
        Assert.Equal({"line", "line"}, Vanne.Elements().Select(Function(e) e.Name.LocalName))
    End Sub

End Class
