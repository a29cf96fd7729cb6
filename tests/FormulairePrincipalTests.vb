''' <summary>The main form (default instance), its drawing, its help and licence tab.</summary>
Public Class FormulairePrincipalTests

    ''' <summary>The settings file exists before the form's Load reads it, as the start makes sure; Ui first, as it sets XDG_CONFIG_HOME.</summary>
    Public Sub New()
        Ui.Vus.Clear()
        Call New Class_Fichier_Ini().Verification_Fichier_INI()
    End Sub

    ''' <summary>
    ''' Called anew on each use rather than stored, so after Fermer the next call can return another
    ''' instance.
    ''' </summary>
    Private Shared Function F() As Form_DRANERO_BrasaNix
        Return Principal.Forme()
    End Function

    ''' <summary>
    ''' The item is chosen by a function of the form, so it is looked up at click time inside
    ''' Ui.Executer, on the current instance.
    ''' </summary>
    Private Shared Sub Clic(Item As Func(Of Form_DRANERO_BrasaNix, ToolStripItem))
        Ui.Executer(Sub() Item(F()).PerformClick())
    End Sub

    ''' <summary>Writes a drawing, opens it through Fichier > Ouvrir and returns its path.</summary>
    Private Shared Function Ouvrir() As String
        Dim Chemin As String = Dessins.Ecrire()
        Principal.Ouvrir(Chemin)
        ' Cleared after opening, so the counts made by Vu and the Assert.Empty checks ignore
        ' messages from the open itself.
        Ui.Vus.Clear()
        Return Chemin
    End Function

    Private Shared Function Presentations() As String()
        Dim Liste As String() = Nothing
        ' ToArray copies the items inside Executer, so the returned array no longer depends on the
        ' combo box.
        Ui.Executer(Sub() Liste = F().ToolStripComboBox_Liste_presentation.Items.Cast(Of String).ToArray())
        Return Liste
    End Function

    ''' <summary>
    ''' Counts entries containing Message, not exact matches; two save prompts give 2.
    ''' </summary>
    Private Shared Function Vu(Message As String) As Integer
        Return Ui.Vus.Where(Function(v) v.Contains(Message)).Count()
    End Function

    Private Shared Function Services(Forme As Form_DRANERO_BrasaNix) As Teigha.Runtime.Services
        ' The services field is private, so it is read by reflection. Tests use it to check that
        ' it is set after Load and disposed on quit.
        Return GetType(Form_DRANERO_BrasaNix).GetField("services", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Forme)
    End Function

    ''' <summary>Closes the default instance (save prompt answered No), so that the next one runs its Load.</summary>
    Private Shared Sub Fermer()
        ' No is queued before Close, for the save prompt that closing may show.
        Ui.Cliquer("No")
        Ui.Executer(Sub() F().Close())
    End Sub

    ''' <summary>Layers as "name[-off][-gel]", in table order.</summary>
    Private Shared Function Etats(Db As Teigha.DatabaseServices.Database) As String
        ' The layer table is enumerated as ObjectIds and each record is opened for read. With
        ' Exemple this gives Origine, "0 ETEINT-off GELE-gel".
        Dim Table As IEnumerable(Of Teigha.DatabaseServices.ObjectId) = Db.LayerTableId.GetObject(Teigha.DatabaseServices.OpenMode.ForRead)
        Return String.Join(" ", Table.Select(Function(Id) CType(Id.GetObject(Teigha.DatabaseServices.OpenMode.ForRead), Teigha.DatabaseServices.LayerTableRecord)).
                                Select(Function(L) L.Name & If(L.IsOff, "-off", "") & If(L.IsFrozen, "-gel", "")))
    End Function

    ''' <summary>The layer dialog: Nom unchecked, then the button pressed; returns the layers checked when it opened.</summary>
    Private Shared Function Calques(Nom As String, Bouton As String) As String
        Dim Coches As String = Nothing
        Ui.Repondre(Sub(fo)
                        Dim Liste As CheckedListBox = CType(fo, Form_Select_Layer).CheckedListBox1
                        ' Captured before any change, so it reports the ticks the dialog opened
                        ' with.
                        Coches = String.Join(" ", Liste.CheckedItems.Cast(Of String))
                        ' IndexOf returns -1 for a layer not in the list, and SetItemChecked then
                        ' throws ArgumentOutOfRangeException.
                        Liste.SetItemChecked(Liste.Items.IndexOf(Nom), False)
                        Ui.Bouton(fo, Bouton).PerformClick()
                    End Sub)
        ' The answer is queued above because the dialog opens inside this click.
        Clic(Function(x) x.ToolStripButton_Visibilité_calques)
        Return Coches
    End Function

    ''' <summary>Raises a mouse event of panel1 (Private: found among the controls, its On... method called).</summary>
    Private Shared Sub Souris(Methode As String, e As EventArgs)
        Ui.Executer(Sub()
                        ' Find with True searches nested controls; Single throws unless exactly
                        ' one panel1 exists.
                        Dim Panneau As Control = F().Controls.Find("panel1", True).Single()
                        ' OnMouseWheel, OnMouseDown and the rest are protected members of Control,
                        ' hence NonPublic Or Instance.
                        GetType(Control).GetMethod(Methode, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Panneau, {e})
                    End Sub)
    End Sub

    ''' <summary>
    ''' Layer states of Exemple as Etats prints them: "0" on, ETEINT off, GELE frozen.
    ''' </summary>
    Private Const Origine As String = "0 ETEINT-off GELE-gel"

    <Fact>
    Public Sub Ouverture_legendes_services_email_et_cle()
        Dim Ini As New Class_Fichier_Ini
        ' Saved before Fermer, so the new instance's Load reads this address.
        Ini.Function_Save_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL", "ouverture@exemple.fr")
        Fermer()
        Ui.Executer(Sub()
                        Dim Res As New ComponentModel.ComponentResourceManager(GetType(Form_DRANERO_BrasaNix))
                        Dim Forme = F()
                        ' Each caption must equal its resource string, so Load applied the form's
                        ' resources.
                        Assert.Equal({"$this", "OuvrirToolStripMenuItem", "TabPage_Aide_Licence", "Label_Clé_logiciel"}.Select(Function(n) Res.GetString(n & ".Text")),
                                     {Forme.Text, Forme.OuvrirToolStripMenuItem.Text, Forme.TabPage_Aide_Licence.Text, Forme.Label_Clé_logiciel.Text})
                        Assert.False(String.IsNullOrEmpty(Forme.OuvrirToolStripMenuItem.Text))
                        Assert.NotNull(Services(Forme))
                        Assert.Equal("ouverture@exemple.fr", Forme.TextBox_Email.Text)
                        Assert.Equal(New Class_Validation().Function_Str_Numero_Logiciel, Forme.TextBox_Key.Text)
                        Assert.False(Forme.Timer_USB.Enabled)
                    End Sub)
    End Sub

    <Fact>
    Public Sub Ouvrir_liste_les_presentations_et_propose_d_enregistrer()
        Dim Premier As String = Ouvrir()
        ' Listed in tab order, not file order: the XML gives Folio 2 before Folio 1, but their
        ' tabs are 2 and 1.
        Assert.Equal({"Model", "Folio 1", "Folio 2"}, Presentations())
        ' Modified drawing: Cancel keeps it (no file dialog), Yes saves it, then the toolbar opens the next one.
        Dim Second As String = Dessins.Ecrire(Dessins.Exemple.Replace("Folio 2", "Folio 3"))
        ' Marks the drawing as modified, so the next open asks whether to save.
        Clic(Function(x) x.ToolStripMenuItem_sup_solid)
        Ui.Cliquer("Cancel")
        Clic(Function(x) x.OuvrirToolStripButton)
        ' After Cancel only the save prompt was recorded and no file dialog opened, so the first
        ' drawing stays loaded.
        Assert.Single(Ui.Vus)
        Assert.Equal({"Model", "Folio 1", "Folio 2"}, Presentations())
        Ui.Cliquer("Yes")
        Ui.Fichier(Second)
        Clic(Function(x) x.OuvrirToolStripButton)
        Assert.Equal({"Model", "Folio 1", "Folio 3"}, Presentations())
        ' Two save prompts: the cancelled one and the one answered Yes.
        Assert.Equal(2, Vu(NomenclaturesDWG.My.Resources.Souhaitez_vous_enregistrer_vot))
        ' The Yes answer saved the first drawing, which no longer contains the hatch.
        Assert.DoesNotContain("<hatch", File.ReadAllText(Premier))
        ' A file that is no drawing: message, nothing open, so Enregistrer writes nothing.
        Dim Mauvais As String = Dessins.Ecrire("pas un dessin")
        ' The file name comes first, then the OK for the error message that opening a non-drawing
        ' shows.
        Ui.Fichier(Mauvais)
        Ui.Cliquer("OK")
        Clic(Function(x) x.OuvrirToolStripMenuItem)
        Clic(Function(x) x.EnregistrerToolStripMenuItem1)
        Assert.Empty(Presentations())
        ' The bad file is left untouched, because nothing was open to save.
        Assert.Equal("pas un dessin", File.ReadAllText(Mauvais))
        Assert.DoesNotContain("SANS REPONSE", Ui.Vus)
    End Sub

    <Fact>
    Public Sub Fermer_le_dessin_vide_la_liste()
        Dim Chemin As String = Ouvrir()
        Clic(Function(x) x.ToolStripButton_close_dwg)
        ' Deleted after closing, so the save click must not recreate the file, and Assert.Empty
        ' shows it shows no message either.
        File.Delete(Chemin)
        Clic(Function(x) x.EnregistrerToolStripMenuItem1)
        Assert.Empty(Presentations())
        Assert.False(File.Exists(Chemin))
        Assert.Empty(Ui.Vus)
    End Sub

    <Fact>
    Public Sub Changer_de_presentation()
        Ouvrir()
        Ui.Executer(Sub() F().ToolStripComboBox_Liste_presentation.SelectedItem = "Folio 2")
        ' Selecting a layout in the combo box makes it the current layout of the LayoutManager.
        Assert.Equal("Folio 2", Teigha.DatabaseServices.LayoutManager.Current.CurrentLayout)
        Ui.Executer(Sub() F().ToolStripComboBox_Liste_presentation.SelectedItem = "Model")
        Assert.Equal("Model", Teigha.DatabaseServices.LayoutManager.Current.CurrentLayout)
    End Sub

    <Fact>
    Public Sub Molette_zoome_et_bouton_du_milieu_deplace()
        Dim Chemin As String = Ouvrir()
        ' The view is kept by each save (Save_localisation_view): read back from the file.
        Dim Vue = Function() As Teigha.DatabaseServices.ViewportTableRecord
                      ' Each call saves first, then reads the view back from the file.
                      Clic(Function(x) x.EnregistrerToolStripMenuItem1)
                      Return Dessins.Lire(Chemin).CurrentViewportTableRecordId.GetObject(Teigha.DatabaseServices.OpenMode.ForRead)
                  End Function
        Dim V0 = Vue()
        ' One wheel notch forward (delta 120) at point (50, 50).
        Souris("OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 50, 50, 120))
        Dim V1 = Vue()
        ' The visible height shrinks by 5 to 15 percent, so the view zooms in; a height of 100
        ' must end between 85 and 95.
        Assert.InRange(V1.Height, V0.Height * 0.85, V0.Height * 0.95)
        ' Middle-button drag 50 pixels to the right; the view centre must move left in X while Y
        ' and height stay the same.
        Souris("OnMouseDown", New MouseEventArgs(MouseButtons.Middle, 1, 10, 10, 0))
        Souris("OnMouseMove", New MouseEventArgs(MouseButtons.Middle, 0, 60, 10, 0))
        Souris("OnMouseUp", New MouseEventArgs(MouseButtons.Middle, 1, 60, 10, 0))
        ' A move after the button is released must not pan any further, so V2 reflects the drag
        ' alone.
        Souris("OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 200, 200, 0))
        Dim V2 = Vue()
        Assert.Equal(V1.Height, V2.Height, 6)
        Assert.Equal(V1.CenterPoint.Y, V2.CenterPoint.Y, 6)
        Assert.True(V2.CenterPoint.X < V1.CenterPoint.X)
        ' Mono sends the wheel to the focused control: a click in the drawing must give panel1 the focus.
        Souris("OnClick", EventArgs.Empty)
        Ui.Executer(Sub() Assert.True(F().Controls.Find("panel1", True).Single().Focused))
    End Sub

    <Fact>
    Public Sub Barre_de_progression_montree_avancee_puis_cachee()
        Ouvrir()
        Dim Valeurs As New List(Of Integer)
        Dim Visible As Boolean = True
        Ui.Executer(Sub()
                        Dim Barre = F().ToolStripProgressBar_DWG
                        ' Progress_Bar_UP refreshes the status strip: each paint shows the bar as the user sees it.
                        Dim Releve As PaintEventHandler = Sub(o, ev) If Barre.Visible Then Valeurs.Add(Barre.Value)
                        AddHandler F().StatusStrip_Présentations.Paint, Releve
                        F().ToolStripMenuItem_sup_solid.PerformClick()
                        ' Removed before leaving Executer, so later paints do not add to Valeurs.
                        RemoveHandler F().StatusStrip_Présentations.Paint, Releve
                        Visible = Barre.Visible
                    End Sub)
        ' More than one sample, the last larger than the first, and hidden at the end: the bar was
        ' shown, advanced, then hidden.
        Assert.True(Valeurs.Count > 1)
        Assert.True(Valeurs.Last() > Valeurs.First())
        Assert.False(Visible)
    End Sub

    <Fact>
    Public Sub Enregistrer_sauvegarde_et_remet_les_calques()
        Dim Chemin As String = Ouvrir()
        ' Unticking layer 0 and pressing OK changes the layer states before the save.
        Calques("0", "OK")
        Clic(Function(x) x.EnregistrerToolStripMenuItem1)
        ' The .plsbak next to the drawing holds the text the file had before this save.
        Assert.Equal(Dessins.Exemple, File.ReadAllText(Path.ChangeExtension(Chemin, ".plsbak")))
        ' The saved file keeps Origine, so the layer changes from the dialog were not written.
        Assert.Equal(Origine, Etats(Dessins.Lire(Chemin)))
        ' The file held by another: Yes saves a copy, which later saves then use.
        Dim Copie As String = Path.Combine(Path.GetDirectoryName(Chemin), "copie.dwg")
        ' The lock is for read with FileShare.None, so the save fails; Yes then asks for a copy's
        ' path.
        Using Verrou As New FileStream(Chemin, FileMode.Open, FileAccess.Read, FileShare.None)
            Ui.Cliquer("Yes")
            Ui.Fichier(Copie)
            Clic(Function(x) x.EnregistrerToolStripButton)
        End Using
        Assert.Equal(1, Vu(NomenclaturesDWG.My.Resources.Impossible_d_enregistrer_le_fi))
        Assert.Equal(Origine, Etats(Dessins.Lire(Copie)))
        ' The dialog's FileName now points at the copy, which later saves use.
        Ui.Executer(Sub() Assert.Equal(Copie, F().OpenFileDialog_DWG.FileName))
    End Sub

    <Fact>
    Public Sub Enregistrer_sous_chaque_version()
        Dim Dossier As String = Path.GetDirectoryName(Ouvrir())
        Dim Sous = Sub(Item As Func(Of Form_DRANERO_BrasaNix, ToolStripItem), Version As Teigha.DatabaseServices.DwgVersion)
                       ' Named after the version, for example "AC1021.dwg", so each save lands in
                       ' a distinct file.
                       Dim Cible As String = Path.Combine(Dossier, Version.ToString() & ".dwg")
                       Ui.Fichier(Cible)
                       Clic(Item)
                       Assert.Equal(Version, Dessins.Lire(Cible).OriginalFileVersion)
                   End Sub
        Sous(Function(x) x.EnregistrerSousToolStripMenuItem, Teigha.DatabaseServices.DwgVersion.AC1027)
        Sous(Function(x) x.DWGToolStripMenuItem, Teigha.DatabaseServices.DwgVersion.AC1021)
        Sous(Function(x) x.DWGToolStripMenuItem1, Teigha.DatabaseServices.DwgVersion.AC1024)
        Sous(Function(x) x.DWGToolStripMenuItem2, Teigha.DatabaseServices.DwgVersion.AC1032)
        Assert.DoesNotContain("SANS REPONSE", Ui.Vus)
    End Sub

    ''' <summary>Answers Dialog_PDF: all layouts checked (when Cocher), merged or not, then OK; returns the listed layouts.</summary>
    Private Shared Function Pdf(Cocher As Boolean, Fusionner As Boolean, Dossier As String) As List(Of String)
        Dim Liste As New List(Of String)
        Ui.Repondre(Sub(fo)
                        Dim D = CType(fo, Dialog_PDF)
                        Liste.AddRange(D.CheckedListBox_pres.Items.Cast(Of String))
                        ' Ticks every item when Cocher is True and clears every item otherwise.
                        For i As Integer = 0 To Liste.Count - 1
                            D.CheckedListBox_pres.SetItemChecked(i, Cocher)
                        Next
                        D.CheckBox_fusionner.Checked = Fusionner
                        D.FolderBrowserDialog_pdf.SelectedPath = Dossier
                        D.OK_Button.PerformClick()
                    End Sub)
        Return Liste
    End Function

    Private Shared Function Pages(Chemin As String) As Integer
        Dim Texte As String = File.ReadAllText(Chemin)
        Assert.StartsWith("%PDF", Texte)
        ' \b stops "/Type /Pages", the page-tree entry, from being counted as a page.
        Return System.Text.RegularExpressions.Regex.Matches(Texte, "/Type /Page\b").Count
    End Function

    <Fact>
    Public Sub Imprimer_en_PDF_fusionne_et_par_presentation()
        Dim Dossier As String = Path.GetDirectoryName(Ouvrir())
        ' No layout ticked: the OK below answers the message asking to select layouts.
        Pdf(False, True, Dossier)
        Ui.Cliquer("OK")
        Clic(Function(x) x.ImpressionToolStripMenuItem)
        Assert.Equal(1, Vu(NomenclaturesDWG.My.Resources.Veuillez_sélectionner_les_prés))
        Dim Liste = Pdf(True, True, Dossier)
        Ui.Fichier(Path.Combine(Dossier, "tout.pdf"))
        Clic(Function(x) x.ImpressionToolStripMenuItem)
        ' Model is not offered; only the two folios are listed.
        Assert.Equal({"Folio 1", "Folio 2"}, Liste)
        ' Merged output: one file with one page per folio, so 2.
        Assert.Equal(2, Pages(Path.Combine(Dossier, "tout.pdf")))
        Pdf(True, False, Dossier)
        Ui.Cliquer("OK")
        Clic(Function(x) x.ImprimerToolStripButton)
        ' Unmerged output: one file per layout, named after it, each with one page.
        Assert.Equal(1, Pages(Path.Combine(Dossier, "Folio 1.pdf")))
        Assert.Equal(1, Pages(Path.Combine(Dossier, "Folio 2.pdf")))
        Assert.DoesNotContain("SANS REPONSE", Ui.Vus)
    End Sub

    <Fact>
    Public Sub Quitter_propose_d_enregistrer_puis_arrete_Teigha()
        Dim Chemin As String = Ouvrir()
        Clic(Function(x) x.ToolStripMenuItem_sup_solid)
        Dim Forme As Form_DRANERO_BrasaNix = Nothing
        ' Cancel on the save prompt keeps the form open, as the IsDisposed check shows.
        Ui.Cliquer("Cancel")
        Ui.Executer(Sub()
                        Forme = F()
                        Forme.QuitterToolStripMenuItem.PerformClick()
                    End Sub)
        Assert.False(Forme.IsDisposed)
        Dim Svc As Teigha.Runtime.Services = Services(Forme)
        ' No quits without saving: the form and its services are disposed, and the file keeps its
        ' original text.
        Ui.Cliquer("No")
        Ui.Executer(Sub() Forme.QuitterToolStripMenuItem.PerformClick())
        Assert.True(Forme.IsDisposed)
        Assert.True(Svc.IsDisposed)
        Assert.Equal(Dessins.Exemple, File.ReadAllText(Chemin))
        Assert.Equal(2, Vu(NomenclaturesDWG.My.Resources.Souhaitez_vous_enregistrer_vot))
    End Sub

    <Fact>
    Public Sub Calques_decoches_eteints_et_geles()
        Ouvrir()
        Dim Db = Teigha.DatabaseServices.HostApplicationServices.WorkingDatabase
        ' Only "0" was ticked when the dialog opened, since ETEINT is off and GELE is frozen;
        ' Annuler leaves the states at Origine.
        Assert.Equal("0", Calques("0", "Annuler"))
        Assert.Equal(Origine, Etats(Db))
        Calques("0", "OK")
        ' After OK with "0" unticked, all three layers end both off and frozen.
        Assert.Equal("0-off-gel ETEINT-off-gel GELE-off-gel", Etats(Db))
    End Sub

    <Fact>
    Public Sub Aide_licence_et_bouton_montrent_l_onglet_aide()
        Dim Items As Func(Of Form_DRANERO_BrasaNix, ToolStripItem)() = {Function(x) x.AideToolStripMenuItem, Function(x) x.AideToolStripMenuItem1, Function(x) x.LicenceToolStripMenuItem, Function(x) x.ToolStripButton}
        For Each Item In Items
            Ui.Executer(Sub()
                            ' Resetting to the Nomenclature tab before each click means each item
                            ' must switch tabs on its own.
                            F().TabControl_Applications.SelectedTab = F().TabPage_Nomenclature
                            Item(F()).PerformClick()
                            Assert.Same(F().TabPage_Aide_Licence, F().TabControl_Applications.SelectedTab)
                        End Sub)
        Next
    End Sub

    <Fact>
    Public Sub Version_et_activation_sans_navigateur()
        Ui.Vus.Clear()
        Ui.Cliquer("OK")
        Clic(Function(x) x.VersionToolStripMenuItem)
        Ui.Cliquer("No")
        Clic(Function(x) x.ActivationToolStripMenuItem)
        ' Exactly two entries, in order: the version message answered OK, then the web-site
        ' question answered No.
        Assert.Equal({"DRANERO-BrasaNix: Version : V2.2.01.001", NomenclaturesDWG.My.Resources.DRANERO_BRASANIX_Site_internet & ": " & NomenclaturesDWG.My.Resources.Voulez_vous_accéder_au_site_in}, Ui.Vus)
    End Sub

    <Fact>
    Public Sub Copier_la_cle_et_enregistrer_l_email()
        Ui.Executer(Sub()
                        F().TextBox_Email.Text = "copie@exemple.fr"
                        Clipboard.Clear()
                        F().Button_copier.PerformClick()
                        Assert.Equal(F().TextBox_Key.Text, Clipboard.GetText())
                    End Sub)
        ' The click on the copy button alone stores the e-mail typed in the form.
        Assert.Equal("copie@exemple.fr", New Class_Fichier_Ini().Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL"))
    End Sub

    <Fact>
    Public Sub Langue_recharge_les_legendes()
        Ui.Cliquer("OK")
        Ui.Executer(Sub()
                        F().Text = "x"
                        F().OuvrirToolStripMenuItem.Text = "x"
                        F().LangueToolStripMenuItem.PerformClick()
                        Dim Res As New ComponentModel.ComponentResourceManager(GetType(Form_DRANERO_BrasaNix))
                        Assert.Equal({Res.GetString("$this.Text"), Res.GetString("OuvrirToolStripMenuItem.Text")}, {F().Text, F().OuvrirToolStripMenuItem.Text})
                    End Sub)
        ' The language change stores a non-empty culture.
        Assert.NotEqual("", New Class_Fichier_Ini().Function_Read_Valeur_Fichier_INI_XML("LANGUE", "CULTURE"))
    End Sub

    <Fact>
    Public Sub Cle_USB_absente_ferme_le_programme()
        Fermer()
        Dim Forme As Form_DRANERO_BrasaNix = Nothing
        Ui.Cliquer("OK")
        Ui.Executer(Sub()
                        Forme = NomenclaturesDWG.My.MyProject.Forms.Form_DRANERO_BrasaNix
                        ' With bool_KEY_USB set before Show, the timer is running once the form is
                        ' shown, as the next assertion checks.
                        Forme.bool_KEY_USB = True
                        Forme.Timer_USB.Interval = 10
                        Forme.Show()
                        Assert.True(Forme.Timer_USB.Enabled)
                        Dim Debut As Date = Now
                        ' Messages are pumped until the timer closes the form, with a 10-second
                        ' limit so a missing close fails the test instead of hanging.
                        Do Until Forme.IsDisposed OrElse (Now - Debut).TotalSeconds > 10
                            Application.DoEvents()
                            Threading.Thread.Sleep(10)
                        Loop
                    End Sub)
        Assert.True(Forme.IsDisposed)
        Assert.Contains("DRANERO BRASANIX: Votre clef licence n'est pas trouvé : fermeture du logiciel", Ui.Vus)
    End Sub

End Class
