' Handles the main form's menu, toolbar and timer events for a drawing tool built on the Teigha
' DWG libraries, and refreshes its localised texts. Most drawing commands first check
' Bool_Open_dwg, then work on the shared db database, usually between Active_Progress_bar and
' Arret_Progress_bar. The layer-visibility flow fills two checked lists from the layer table and
' shows a selection dialog. It then writes the on/off and frozen states back in one transaction
' and redraws with Update_DWG. The update command offers a save, rebuilds the nomenclature grid
' from the drawing, saves and reopens the file. While bool_KEY_USB is set, a timer rechecks the
' licence key and closes the form when the check fails.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports System.ComponentModel
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.GraphicsInterface
Imports System.Math

Partial Public Class Form_DRANERO_BrasaNix
    Inherits Form

    ''' <summary>
    ''' Shown by the Version menu item, prefixed with "V", in an information box.
    ''' </summary>
    Dim Str_Version_Logiciel As String = "2.2.01.001"
    Dim Myclass_logiciel As New Class_Logiciel_DRANERO_Brasanix
    ''' <summary>
    ''' Gate for every drawing command here: save-as-version, layer visibility, update and the solid
    ''' command all do nothing while it is False.
    ''' </summary>
    Dim Bool_Open_dwg As Boolean = False
    ''' <summary>
    ''' Raised to True only around the MAJ_Nomenclature_du_DWG_NEW_VERSION_2017 call in the update
    ''' handler and lowered right after, so it marks a nomenclature rebuild in progress.
    ''' </summary>
    Dim Bool_importation_nomenclature As Boolean = False
    Dim Bool_importation_carnet_cable As Boolean = False

    ''' <summary>
    ''' Set to True by the solid command before it changes the drawing, and forced back to False by
    ''' the licence timer just before it closes the form.
    ''' </summary>
    Dim Bool_modification_du_dwg As Boolean = False 'Création d'une variable Bool pour savoir si le cadre du DWG à était modifier

    'attributs
    Dim bool_Attributs_excel As Boolean = False 'Pour savoir si on charge les attributs depuis un fichier EXCEL ( et si pas BD sous dwg)
    ''' <summary>
    ''' Set elsewhere by grid edits; no handler here reads or resets it.
    ''' </summary>
    Dim bool_Attributs_modif_Datagridview As Boolean = False 'Pour savoir si on à effectuée une modification sur la nomenclature

    'buffer
    Dim str_Attributs_value_save_temp As String = ""

    'Carnet de cable
    Dim bool_Carnet_cables_verif As Boolean = True
    Dim bool_Carnet_cables_Excel As Boolean = False

    'Cartouche
    Dim bool_Cartouche_Creation_infos As Boolean = False ' Indique si j'ai cliquer sur la partie information

    'Image des articles 
    Dim bDolly As Boolean = False ' Savoir si on est en train de bouger l'image ou pas
    ''' <summary>
    ''' Referenced by no handler here.
    ''' </summary>
    Dim bool_verif_time As Boolean = False ' Utiliser pour tempo avant demarrage 

    'Verif USB
    Friend bool_KEY_USB As Boolean = False

    'Insertion 
    Dim Bool_Insertion As Boolean = False
    ''' <summary>
    ''' Referenced by no handler here.
    ''' </summary>
    Dim str_bloc_insertion As String = ""

    'image
    Dim bool_use_calque As Boolean = False
    Dim bool_image_crée As Boolean = False

    ''' <summary>
    ''' Builds the designer controls first, then subscribes to language changes so ml_UpdateControls
    ''' can re-label the form when the language is switched at run time.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        ' Must stay paired with the RemoveHandler in the Disposed handler, or the event source
        ' keeps a reference to this form and calls into disposed controls.
        AddHandler MlRuntime.MlRuntime.LanguageChanged, AddressOf ml_UpdateControls

    End Sub
    ''' <summary>
    ''' Undoes the constructor's language-change subscription when the form is disposed.
    ''' </summary>
    Private Sub Form_DRANERO_BrasaNix_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        ' Uses the same method address as the AddHandler call, which is what lets Visual Basic
        ' find and remove that delegate.
        RemoveHandler MlRuntime.MlRuntime.LanguageChanged, AddressOf ml_UpdateControls

    End Sub
    ''' <summary>
    ''' Re-reads each visible caption, column header, tooltip and file-dialog filter/title from the
    ''' form's resources. GetString with no culture argument uses the current UI culture, so the
    ''' texts follow whatever language was last selected. A key missing from the resources yields
    ''' Nothing, which leaves that control's text empty. Any new control with localised text has to
    ''' be added to this list by hand.
    ''' </summary>
    Protected Overridable Sub ml_UpdateControls()
        ' Resources are looked up under the form's own type, the same keys the designer wrote, for
        ' example "$this.Text" for the window title.
        Dim ComponentResourceManager As New ComponentModel.ComponentResourceManager(GetType(Form_DRANERO_BrasaNix))
        Me.Text = ComponentResourceManager.GetString("$this.Text")
        ActivationToolStripMenuItem.Text = ComponentResourceManager.GetString("ActivationToolStripMenuItem.Text")
        AfficherBlocToolStripMenuItem.Text = ComponentResourceManager.GetString("AfficherBlocToolStripMenuItem.Text")
        AideToolStripMenuItem.Text = ComponentResourceManager.GetString("AideToolStripMenuItem.Text")
        AideToolStripMenuItem1.Text = ComponentResourceManager.GetString("AideToolStripMenuItem1.Text")
        Button_Connexion.Text = ComponentResourceManager.GetString("Button_Connexion.Text")
        Button_copier.Text = ComponentResourceManager.GetString("Button_copier.Text")
        CollerToolStripMenuItem.Text = ComponentResourceManager.GetString("CollerToolStripMenuItem.Text")
        CollerToolStripMenuItem1.Text = ComponentResourceManager.GetString("CollerToolStripMenuItem1.Text")
        Column_Att_Quantite.HeaderText = ComponentResourceManager.GetString("Column_Att_Quantite.HeaderText")
        Column_Att_Reference.HeaderText = ComponentResourceManager.GetString("Column_Att_Reference.HeaderText")
        Column_Block_Dyn_Visiblite.HeaderText = ComponentResourceManager.GetString("Column_Block_Dyn_Visiblite.HeaderText")
        Column_Block_Reference.HeaderText = ComponentResourceManager.GetString("Column_Block_Reference.HeaderText")
        Column_IMAGE.HeaderText = ComponentResourceManager.GetString("Column_IMAGE.HeaderText")
        Column_Nom_Bloc.HeaderText = ComponentResourceManager.GetString("Column_Nom_Bloc.HeaderText")
        Column_Nomenclature_Description.HeaderText = ComponentResourceManager.GetString("Column_Nomenclature_Description.HeaderText")
        Column_Quantité.HeaderText = ComponentResourceManager.GetString("Column_Quantité.HeaderText")
        Column_Quantité_Attribut.HeaderText = ComponentResourceManager.GetString("Column_Quantité_Attribut.HeaderText")
        ConvertirVersionToolStripMenuItem.Text = ComponentResourceManager.GetString("ConvertirVersionToolStripMenuItem.Text")
        CopierToolStripMenuItem.Text = ComponentResourceManager.GetString("CopierToolStripMenuItem.Text")
        CopierToolStripMenuItem1.Text = ComponentResourceManager.GetString("CopierToolStripMenuItem1.Text")
        DataGridViewImageColumn1.HeaderText = ComponentResourceManager.GetString("DataGridViewImageColumn1.HeaderText")
        DWGToolStripMenuItem.Text = ComponentResourceManager.GetString("DWGToolStripMenuItem.Text")
        DWGToolStripMenuItem1.Text = ComponentResourceManager.GetString("DWGToolStripMenuItem1.Text")
        DWGToolStripMenuItem2.Text = ComponentResourceManager.GetString("DWGToolStripMenuItem2.Text")
        EffacerCalqueDRANEROBrasaNixVérificationToolStripMenuItem.Text = ComponentResourceManager.GetString("EffacerCalqueDRANEROBrasaNixVérificationToolStripMenuItem.Text")
        EnregistrerSousToolStripMenuItem.Text = ComponentResourceManager.GetString("EnregistrerSousToolStripMenuItem.Text")
        EnregistrerToolStripButton.Text = ComponentResourceManager.GetString("EnregistrerToolStripButton.Text")
        EnregistrerToolStripButton.ToolTipText = ComponentResourceManager.GetString("EnregistrerToolStripButton.ToolTipText")
        EnregistrerToolStripMenuItem1.Text = ComponentResourceManager.GetString("EnregistrerToolStripMenuItem1.Text")
        ImporterValeursDescriptionToolStripMenuItem.Text = ComponentResourceManager.GetString("ImporterValeursDescriptionToolStripMenuItem.Text")
        ImporterValeursToolStripMenuItem.Text = ComponentResourceManager.GetString("ImporterValeursToolStripMenuItem.Text")
        ImporterValeursTypeDeCâbleToolStripMenuItem.Text = ComponentResourceManager.GetString("ImporterValeursTypeDeCâbleToolStripMenuItem.Text")
        ImpressionToolStripMenuItem.Text = ComponentResourceManager.GetString("ImpressionToolStripMenuItem.Text")
        ImprimerToolStripButton.Text = ComponentResourceManager.GetString("ImprimerToolStripButton.Text")
        ImprimerToolStripButton.ToolTipText = ComponentResourceManager.GetString("ImprimerToolStripButton.ToolTipText")
        Label_Clé_logiciel.Text = ComponentResourceManager.GetString("Label_Clé_logiciel.Text")
        Label_Connexion_Logiciel.Text = ComponentResourceManager.GetString("Label_Connexion_Logiciel.Text")
        Label_mon_compte.Text = ComponentResourceManager.GetString("Label_mon_compte.Text")
        Label_Texte_Mail.Text = ComponentResourceManager.GetString("Label_Texte_Mail.Text")
        Label_version_logiciel.Text = ComponentResourceManager.GetString("Label_version_logiciel.Text")
        LangueToolStripMenuItem.Text = ComponentResourceManager.GetString("LangueToolStripMenuItem.Text")
        LicenceToolStripMenuItem.Text = ComponentResourceManager.GetString("LicenceToolStripMenuItem.Text")
        LinkLabel_Creation_compte_utilisateur.Text = ComponentResourceManager.GetString("LinkLabel_Creation_compte_utilisateur.Text")
        NomenclatureToolStripMenuItem.Text = ComponentResourceManager.GetString("NomenclatureToolStripMenuItem.Text")
        ' File-dialog filters are localised too; a translated filter must keep the
        ' "description|pattern" pairs, or assigning it throws.
        OpenFileDialog_DWG.Filter = ComponentResourceManager.GetString("OpenFileDialog_DWG.Filter")
        OpenFileDialog_DWG.Title = ComponentResourceManager.GetString("OpenFileDialog_DWG.Title")
        OpenFileDialog_Excel.Filter = ComponentResourceManager.GetString("OpenFileDialog_Excel.Filter")
        OpenFileDialog_Excel.Title = ComponentResourceManager.GetString("OpenFileDialog_Excel.Title")
        OpenFileDialog_Excel_XLSX.Filter = ComponentResourceManager.GetString("OpenFileDialog_Excel_XLSX.Filter")
        OpenFileDialog_Excel_XLSX.Title = ComponentResourceManager.GetString("OpenFileDialog_Excel_XLSX.Title")
        OuvrirToolStripButton.Text = ComponentResourceManager.GetString("OuvrirToolStripButton.Text")
        OuvrirToolStripButton.ToolTipText = ComponentResourceManager.GetString("OuvrirToolStripButton.ToolTipText")
        OuvrirToolStripMenuItem.Text = ComponentResourceManager.GetString("OuvrirToolStripMenuItem.Text")
        QuitterToolStripMenuItem.Text = ComponentResourceManager.GetString("QuitterToolStripMenuItem.Text")
        SaveFileDialog_DWG.Filter = ComponentResourceManager.GetString("SaveFileDialog_DWG.Filter")
        SaveFileDialog_DWG.Title = ComponentResourceManager.GetString("SaveFileDialog_DWG.Title")
        SaveFileDialog_Excel.Filter = ComponentResourceManager.GetString("SaveFileDialog_Excel.Filter")
        SaveFileDialog_Excel.Title = ComponentResourceManager.GetString("SaveFileDialog_Excel.Title")
        SaveFileDialog_Excel_XLSX.Filter = ComponentResourceManager.GetString("SaveFileDialog_Excel_XLSX.Filter")
        SaveFileDialog_Excel_XLSX.Title = ComponentResourceManager.GetString("SaveFileDialog_Excel_XLSX.Title")
        StatusStrip_Présentations.Text = ComponentResourceManager.GetString("StatusStrip_Présentations.Text")
        SupprimerToolStripMenuItem.Text = ComponentResourceManager.GetString("SupprimerToolStripMenuItem.Text")
        TabPage_Aide_Licence.Text = ComponentResourceManager.GetString("TabPage_Aide_Licence.Text")
        TabPage_Nomenclature.Text = ComponentResourceManager.GetString("TabPage_Nomenclature.Text")
        ToolStrip_Icones.Text = ComponentResourceManager.GetString("ToolStrip_Icones.Text")
        ToolStrip_Nomenclature.Text = ComponentResourceManager.GetString("ToolStrip_Nomenclature.Text")
        ToolStrip_Texte_haut.Text = ComponentResourceManager.GetString("ToolStrip_Texte_haut.Text")
        ToolStrip1.Text = ComponentResourceManager.GetString("ToolStrip1.Text")
        ToolStripButton.Text = ComponentResourceManager.GetString("ToolStripButton.Text")
        ToolStripButton.ToolTipText = ComponentResourceManager.GetString("ToolStripButton.ToolTipText")
        ToolStripButton_close_dwg.Text = ComponentResourceManager.GetString("ToolStripButton_close_dwg.Text")
        ToolStripButton_close_dwg.ToolTipText = ComponentResourceManager.GetString("ToolStripButton_close_dwg.ToolTipText")
        ToolStripButton_mise_a_jour.Text = ComponentResourceManager.GetString("ToolStripButton_mise_a_jour.Text")
        ToolStripButton_mise_a_jour.ToolTipText = ComponentResourceManager.GetString("ToolStripButton_mise_a_jour.ToolTipText")
        ToolStripButton_Nomenclature_DOWN.Text = ComponentResourceManager.GetString("ToolStripButton_Nomenclature_DOWN.Text")
        ToolStripButton_Nomenclature_DOWN.ToolTipText = ComponentResourceManager.GetString("ToolStripButton_Nomenclature_DOWN.ToolTipText")
        ToolStripButton_Nomenclature_UP.Text = ComponentResourceManager.GetString("ToolStripButton_Nomenclature_UP.Text")
        ToolStripButton_Nomenclature_UP.ToolTipText = ComponentResourceManager.GetString("ToolStripButton_Nomenclature_UP.ToolTipText")
        ToolStripButton_open_dwg.Text = ComponentResourceManager.GetString("ToolStripButton_open_dwg.Text")
        ToolStripButton_open_dwg.ToolTipText = ComponentResourceManager.GetString("ToolStripButton_open_dwg.ToolTipText")
        ToolStripButton_Visibilité_calques.Text = ComponentResourceManager.GetString("ToolStripButton_Visibilité_calques.Text")
        ToolStripButton_Visibilité_calques.ToolTipText = ComponentResourceManager.GetString("ToolStripButton_Visibilité_calques.ToolTipText")
        ToolStripDropDownButton_fichier.Text = ComponentResourceManager.GetString("ToolStripDropDownButton_fichier.Text")
        ToolStripDropDownButton_fichier.ToolTipText = ComponentResourceManager.GetString("ToolStripDropDownButton_fichier.ToolTipText")
        ToolStripDropDownButton1.Text = ComponentResourceManager.GetString("ToolStripDropDownButton1.Text")
        ToolStripDropDownButton1.ToolTipText = ComponentResourceManager.GetString("ToolStripDropDownButton1.ToolTipText")
        ToolStripDropDownButton11.Text = ComponentResourceManager.GetString("ToolStripDropDownButton11.Text")
        ToolStripDropDownButton11.ToolTipText = ComponentResourceManager.GetString("ToolStripDropDownButton11.ToolTipText")
        ToolStripDropDownButton13.Text = ComponentResourceManager.GetString("ToolStripDropDownButton13.Text")
        ToolStripDropDownButton13.ToolTipText = ComponentResourceManager.GetString("ToolStripDropDownButton13.ToolTipText")
        ToolStripDropDownButton2.Text = ComponentResourceManager.GetString("ToolStripDropDownButton2.Text")
        ToolStripDropDownButton2.ToolTipText = ComponentResourceManager.GetString("ToolStripDropDownButton2.ToolTipText")
        ToolStripDropDownButton3.Text = ComponentResourceManager.GetString("ToolStripDropDownButton3.Text")
        ToolStripDropDownButton3.ToolTipText = ComponentResourceManager.GetString("ToolStripDropDownButton3.ToolTipText")
        ToolStripDropDownButton4.Text = ComponentResourceManager.GetString("ToolStripDropDownButton4.Text")
        ToolStripDropDownButton4.ToolTipText = ComponentResourceManager.GetString("ToolStripDropDownButton4.ToolTipText")
        ToolStripDropDownButton5.Text = ComponentResourceManager.GetString("ToolStripDropDownButton5.Text")
        ToolStripDropDownButton5.ToolTipText = ComponentResourceManager.GetString("ToolStripDropDownButton5.ToolTipText")
        ToolStripDropDownButton6.Text = ComponentResourceManager.GetString("ToolStripDropDownButton6.Text")
        ToolStripDropDownButton6.ToolTipText = ComponentResourceManager.GetString("ToolStripDropDownButton6.ToolTipText")
        ToolStripDropDownButton9.Text = ComponentResourceManager.GetString("ToolStripDropDownButton9.Text")
        ToolStripDropDownButton9.ToolTipText = ComponentResourceManager.GetString("ToolStripDropDownButton9.ToolTipText")
        ToolStripMenuItem_afficher_bloc_attributs.Text = ComponentResourceManager.GetString("ToolStripMenuItem_afficher_bloc_attributs.Text")
        ToolStripMenuItem_Afficher_images.Text = ComponentResourceManager.GetString("ToolStripMenuItem_Afficher_images.Text")
        ToolStripMenuItem_ATTRIBUTS_supprimer_liste.Text = ComponentResourceManager.GetString("ToolStripMenuItem_ATTRIBUTS_supprimer_liste.Text")
        ToolStripMenuItem_BARRE_DE_TACHE_Nomenclature.Text = ComponentResourceManager.GetString("ToolStripMenuItem_BARRE_DE_TACHE_Nomenclature.Text")
        ToolStripMenuItem_bloc_couleur_du_bloc.Text = ComponentResourceManager.GetString("ToolStripMenuItem_bloc_couleur_du_bloc.Text")
        ToolStripMenuItem_bloc_couleur_du_bloc.ToolTipText = ComponentResourceManager.GetString("ToolStripMenuItem_bloc_couleur_du_bloc.ToolTipText")
        ToolStripMenuItem_bloc_sur_calque_0.Text = ComponentResourceManager.GetString("ToolStripMenuItem_bloc_sur_calque_0.Text")
        ToolStripMenuItem_bloc_sur_calque_0.ToolTipText = ComponentResourceManager.GetString("ToolStripMenuItem_bloc_sur_calque_0.ToolTipText")
        ToolStripMenuItem_bloc_verifier_superosition.Text = ComponentResourceManager.GetString("ToolStripMenuItem_bloc_verifier_superosition.Text")
        ToolStripMenuItem_CARNET_CABLES_Afficher_bloc.Text = ComponentResourceManager.GetString("ToolStripMenuItem_CARNET_CABLES_Afficher_bloc.Text")
        ToolStripMenuItem_CARNET_CABLES_Afficher_bloc.ToolTipText = ComponentResourceManager.GetString("ToolStripMenuItem_CARNET_CABLES_Afficher_bloc.ToolTipText")
        ToolStripMenuItem_CARNET_CABLES_Supprimer_liste.Text = ComponentResourceManager.GetString("ToolStripMenuItem_CARNET_CABLES_Supprimer_liste.Text")
        ToolStripMenuItem_CARNET_CABLES_Supprimer_liste.ToolTipText = ComponentResourceManager.GetString("ToolStripMenuItem_CARNET_CABLES_Supprimer_liste.ToolTipText")
        ToolStripMenuItem_effacer_calque.Text = ComponentResourceManager.GetString("ToolStripMenuItem_effacer_calque.Text")
        ToolStripMenuItem_importer_seuelement_bloc_visible.Text = ComponentResourceManager.GetString("ToolStripMenuItem_importer_seuelement_bloc_visible.Text")
        ToolStripMenuItem_inserer_legende.Text = ComponentResourceManager.GetString("ToolStripMenuItem_inserer_legende.Text")
        ToolStripMenuItem_MAJ_IMAGES.Text = ComponentResourceManager.GetString("ToolStripMenuItem_MAJ_IMAGES.Text")
        ToolStripMenuItem_Mise_a_jour.Text = ComponentResourceManager.GetString("ToolStripMenuItem_Mise_a_jour.Text")
        ToolStripMenuItem_Mise_a_jour.ToolTipText = ComponentResourceManager.GetString("ToolStripMenuItem_Mise_a_jour.ToolTipText")
        ToolStripMenuItem_NOMENCLATURE_creation_DWG_Legende.Text = ComponentResourceManager.GetString("ToolStripMenuItem_NOMENCLATURE_creation_DWG_Legende.Text")
        ToolStripMenuItem_NOMENCLATURE_creer_dwg_Nomenclature.Text = ComponentResourceManager.GetString("ToolStripMenuItem_NOMENCLATURE_creer_dwg_Nomenclature.Text")
        ToolStripMenuItem_NOMENCLATURE_Effacer_bloc_sans_description.Text = ComponentResourceManager.GetString("ToolStripMenuItem_NOMENCLATURE_Effacer_bloc_sans_description.Text")
        ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel.Text = ComponentResourceManager.GetString("ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel.Text")
        ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel.Text = ComponentResourceManager.GetString("ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel.Text")
        ToolStripMenuItem_NOMENCLATURE_INSERER.Text = ComponentResourceManager.GetString("ToolStripMenuItem_NOMENCLATURE_INSERER.Text")
        ToolStripStatusLabel_En_cours.Text = ComponentResourceManager.GetString("ToolStripStatusLabel_En_cours.Text")
        VersionToolStripMenuItem.Text = ComponentResourceManager.GetString("VersionToolStripMenuItem.Text")
    End Sub

    ''' <summary>
    ''' Copies the licence key shown in TextBox_Key to the clipboard.
    ''' </summary>
    Private Sub Button_copier_Click_1(sender As Object, e As EventArgs) Handles Button_copier.Click
        Dim Serial_Number_Clé As String = TextBox_Key.Text
        ' Clipboard.SetText throws on a null or empty string, so an empty key box simply does
        ' nothing.
        If Serial_Number_Clé IsNot Nothing AndAlso Serial_Number_Clé <> "" Then
            Clipboard.SetText(Serial_Number_Clé)
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation and, on Yes, opens the product web site in the default browser.
    ''' </summary>
    Private Sub LinkLabel_Creation_compte_utilisateur_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_Creation_compte_utilisateur.LinkClicked
        Dim Prompt_Voulez_vous_accéder As String = My.Resources.Voulez_vous_accéder_au_site_in

        Dim titre_DRANERO_BRASANIX As String = My.Resources.DRANERO_BRASANIX_Site_internet

        Dim reponse As Microsoft.VisualBasic.MsgBoxResult = MsgBox(Prompt_Voulez_vous_accéder, MsgBoxStyle.YesNo, titre_DRANERO_BRASANIX)

        If reponse = MsgBoxResult.Yes Then
            ' Any exception from Process.Start, for example when no browser can be launched, is
            ' discarded, so the click then has no visible effect.
            Try
                System.Diagnostics.Process.Start("http://www.logiciel-nomenclature.example/")
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same confirm-then-open behaviour as the account link, reached from the activation menu item.
    ''' </summary>
    Private Sub ActivationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivationToolStripMenuItem.Click
        Dim Prompt_Voulez_vous_accéder As String = My.Resources.Voulez_vous_accéder_au_site_in

        Dim titre_DRANERO_BRASANIX As String = My.Resources.DRANERO_BRASANIX_Site_internet

        Dim reponse As Microsoft.VisualBasic.MsgBoxResult = MsgBox(Prompt_Voulez_vous_accéder, MsgBoxStyle.YesNo, titre_DRANERO_BRASANIX)

        If reponse = MsgBoxResult.Yes Then
            Try
                System.Diagnostics.Process.Start("http://www.logiciel-nomenclature.example/")
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This handler, the Licence and Aide menu items and the help toolbar button all just bring the
    ''' help/licence tab to the front.
    ''' </summary>
    Private Sub AideToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AideToolStripMenuItem1.Click
        TabControl_Applications.SelectedTab = TabPage_Aide_Licence

    End Sub

    Private Sub LicenceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LicenceToolStripMenuItem.Click
        TabControl_Applications.SelectedTab = TabPage_Aide_Licence
    End Sub

    Private Sub ToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton.Click
        TabControl_Applications.SelectedTab = TabPage_Aide_Licence
    End Sub

    ''' <summary>
    ''' The three DWG menu items differ only in the DwgVersion passed to Save_AS_Version_DWG; none
    ''' of them does anything unless a drawing is open.
    ''' </summary>
    Private Sub DWGToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DWGToolStripMenuItem.Click
        'On enregistre le dwg sous version 2007
        If Bool_Open_dwg = True Then
            Save_AS_Version_DWG(DwgVersion.AC1021)
        End If
    End Sub

    Private Sub DWGToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DWGToolStripMenuItem1.Click
        'On enregistre le dwg sous version 2010
        If Bool_Open_dwg = True Then
            Save_AS_Version_DWG(DwgVersion.AC1024)
        End If
    End Sub

    Private Sub DWGToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DWGToolStripMenuItem2.Click
        'On enregistre le dwg sous version 2018
        If Bool_Open_dwg = True Then
            Save_AS_Version_DWG(DwgVersion.AC1032)
        End If
    End Sub

    ''' <summary>
    ''' Toggles the check mark by hand. The Checked state is read later by the update command, which
    ''' passes it to the nomenclature rebuild.
    ''' </summary>
    Private Sub ToolStripMenuItem_importer_seuelement_bloc_visible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_importer_seuelement_bloc_visible.Click
        If ToolStripMenuItem_importer_seuelement_bloc_visible.Checked = True Then
            ToolStripMenuItem_importer_seuelement_bloc_visible.Checked = False
        Else
            ToolStripMenuItem_importer_seuelement_bloc_visible.Checked = True
        End If

        ' The user is asked to refresh because the new setting only takes effect at the next
        ' nomenclature update.
        MsgBox(My.Resources.Merci_d_actualiser_votre_nomen, MsgBoxStyle.Information, "DRANERO-BrasaNix")
    End Sub

    ''' <summary>
    ''' Appends each layer of the drawing to both saved-layer lists without clearing them first, so
    ''' callers only run it while the lists are empty.
    ''' </summary>
    Private Sub Liste_les_layer(ByVal Bool_check_en_fonction_affichage As Boolean)

        ' The layer table and its records are opened ForWrite, although this method only reads
        ' them; the transaction is still committed at the end.
        Using Trans As Transaction = db.TransactionManager.StartTransaction
            Using LayerTable As LayerTable = Trans.GetObject(db.LayerTableId, OpenMode.ForWrite)
                For Each ObjId As ObjectId In LayerTable
                    Using TableRecord As LayerTableRecord = Trans.GetObject(ObjId, OpenMode.ForWrite)
                        Dim intString As Integer
                        ' InStr is 1-based and returns 0 when not found, so any layer whose
                        ' upper-cased name contains XREF is skipped. Example: "Xref_plan" is left
                        ' out, "MURS" is listed.
                        intString = InStr(TableRecord.Name.ToUpper, "XREF")
                        If intString = 0 Then
                            Dim bool_etat As Boolean = False
                            ' With the flag False every entry is added unchecked. With it True,
                            ' the first list is checked for layers that are on and the second for
                            ' layers that are not frozen. Example: an on but frozen layer is
                            ' checked in CheckedListBox_save_layer_ON_OFF and unchecked in
                            ' CheckedListBox_Save_Layer_Freez.
                            If Bool_check_en_fonction_affichage = True Then
                                If TableRecord.IsOff = False Then
                                    bool_etat = True
                                End If
                            End If
                            CheckedListBox_save_layer_ON_OFF.Items.Add(TableRecord.Name, bool_etat)
                            Dim bool_etat2 As Boolean = False
                            If Bool_check_en_fonction_affichage = True Then
                                If TableRecord.IsFrozen = False Then
                                    bool_etat2 = True
                                End If
                            End If
                            CheckedListBox_Save_Layer_Freez.Items.Add(TableRecord.Name, bool_etat2)
                        End If
                    End Using
                Next
            End Using
            Trans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Lets the user pick which layers to show, then applies the choice to the drawing and redraws
    ''' it. The dialog is disposed whether it was confirmed or cancelled.
    ''' </summary>
    Private Sub ToolStripButton_Visibilité_calques_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Visibilité_calques.Click

        If Bool_Open_dwg = True Then
            Dim Form_Select_calque As New Form_Select_Layer
            Form_Select_calque.Load_DB(db, True)
            Form_Select_calque.Label_Texte_haut.Text = My.Resources.Cocher_les_calques_à_afficher '"Cocher les calques à afficher"
            ' The current layer states are captured into the two saved lists only when one of them
            ' is still empty, so the first capture is not overwritten by later changes.
            If CheckedListBox_save_layer_ON_OFF.Items.Count = 0 Or CheckedListBox_Save_Layer_Freez.Items.Count = 0 Then
                Liste_les_layer(True)
            End If
            ' Nothing in the drawing changes unless the dialog returns OK.
            If Form_Select_calque.ShowDialog = Windows.Forms.DialogResult.OK Then
                bool_use_calque = True
                Active_Progress_bar()
                Using Trans As Transaction = db.TransactionManager.StartTransaction
                    Using LayerTable As LayerTable = Trans.GetObject(db.LayerTableId, OpenMode.ForWrite)
                        For Each ObjId As ObjectId In LayerTable
                            Using TableRecord As LayerTableRecord = Trans.GetObject(ObjId, OpenMode.ForWrite)
                                Dim str_nom_calque_dwg As String = TableRecord.Name
                                ' Each drawing layer is matched by exact name against the dialog's
                                ' list, and the loop stops at the first match. A checked entry
                                ' turns the layer on and thaws it. An unchecked entry turns it off
                                ' and freezes it. A layer with no entry in the dialog keeps its
                                ' current state.
                                For i As Integer = 0 To Form_Select_calque.CheckedListBox1.Items.Count - 1
                                    Dim nom_calque_form As String = Form_Select_calque.CheckedListBox1.Items.Item(i).ToString
                                    If str_nom_calque_dwg = nom_calque_form Then
                                        If Form_Select_calque.CheckedListBox1.GetItemChecked(i) = True Then
                                            TableRecord.IsOff = False
                                            TableRecord.IsFrozen = False
                                            Exit For
                                        Else
                                            TableRecord.IsOff = True
                                            TableRecord.IsFrozen = True
                                            Exit For
                                        End If
                                    End If
                                Next
                            End Using
                        Next
                    End Using
                    ' All layer changes are committed together; if the transaction were disposed
                    ' without Commit, every change in the loop would be rolled back.
                    Trans.Commit()
                End Using
                Arret_Progress_bar()
                ' Redraws only after the commit, so the display reflects the new layer states.
                Update_DWG()
            End If
            Form_Select_calque.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Marks the failing grid data operation as cancelled; nothing else is done with the error.
    ''' </summary>
    Private Sub DataGridView_Attributs_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' The close button reuses Open_DWG, passing True.
    ''' </summary>
    Private Sub ToolStripButton_close_dwg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_close_dwg.Click
        Open_DWG(True)
    End Sub

    ''' <summary>
    ''' Shows the language selection dialog through LoadSettingsAndShow and disposes it once that
    ''' call returns.
    ''' </summary>
    Private Sub LangueToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LangueToolStripMenuItem.Click
        Dim form_lang As New SelectLanguage
        form_lang.LoadSettingsAndShow(True)

        form_lang.Dispose()
        form_lang = Nothing
    End Sub

    Private Sub VersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VersionToolStripMenuItem.Click

        MsgBox("Version : V" & Str_Version_Logiciel, MsgBoxStyle.Information, "DRANERO-BrasaNix")

    End Sub

    Private Sub AideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AideToolStripMenuItem.Click
        TabControl_Applications.SelectedTab = TabPage_Aide_Licence
    End Sub

    ''' <summary>
    ''' Saves the e-mail into the configuration under section SOCIETE, key ACCOUNT-EMAIL, on every
    ''' text change, so each typed character rewrites the stored value.
    ''' </summary>
    Private Sub TextBox_Email_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_Email.TextChanged
        Dim Fichier_Configuration_INI As New Class_Fichier_Ini

        Fichier_Configuration_INI.Function_Save_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL", TextBox_Email.Text)
    End Sub

    ''' <summary>
    ''' Shared by the update menu item and the update toolbar button. It runs only with a drawing
    ''' open and the per-bloc-name option off. It offers a save first; Cancel leaves without
    ''' touching anything, because the progress bar has not started yet. It then rebuilds the
    ''' nomenclature grid from db, saves, and reopens the file through the Teigha helper.
    ''' </summary>
    Private Sub ToolStripMenuItem_Mise_a_jour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_Mise_a_jour.Click, ToolStripButton_mise_a_jour.Click
        If Bool_Open_dwg = True Then
            If ToolStripMenuItem_NOVA.Checked = False Then

                Dim Proposer_Save As MsgBoxResult = Proposer_Enregistrement()
                If Proposer_Save = MsgBoxResult.Cancel Then
                    Exit Sub
                End If

                Active_Progress_bar()
                ' The rebuild always runs with the Model layout selected in the layout selector.
                If ToolStripComboBox_Liste_presentation.Text <> "Model" Then
                    ToolStripComboBox_Liste_presentation.Text = "Model"
                End If

                Dim class_nomenclature As New Class_DRANERO_Nomenclature
                Bool_importation_nomenclature = True
                ' The "visible blocs only" menu check is passed straight through, so toggling that
                ' item changes what the next update imports.
                class_nomenclature.MAJ_Nomenclature_du_DWG_NEW_VERSION_2017(db, ToolStripMenuItem_importer_seuelement_bloc_visible.Checked, DataGridView_Nomenclature)
                Bool_importation_nomenclature = False

                Save_DWG()

                Using classTeigha As New Class_DRANERO_Teigha
                    With classTeigha
                        ' The reopened path is OpenFileDialog_DWG.FileName, so this relies on that
                        ' dialog still holding the path of the drawing that is open.
                        .Open_DWG(db, hDevice, lm, ToolStripComboBox_Liste_presentation, panel1, OpenFileDialog_DWG.FileName, Bool_modification_du_dwg, ToolStripComboBox_Liste_presentation, True, False)
                    End With
                End Using
                Arret_Progress_bar()
            Else
                ' The update is refused while ToolStripMenuItem_NOVA is checked.
                MsgBox("Fonction indisponible avec l'option : Chaque bloc à un nom ( exemple PC_A0S01O4NYP ( PLANCAL / NOVA )")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only while bool_KEY_USB is True. When Verification_key(False) fails, it clears the
    ''' modified flag, stops the timer, warns the user and closes the form.
    ''' </summary>
    Private Sub Timer_USB_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_USB.Tick
        If bool_KEY_USB = True Then
            Dim [myclass] As New Class_DRANERO
            If [myclass].Verification_key(False) = False Then
                Bool_modification_du_dwg = False
                ' The timer is stopped before the modal message box; a Windows Forms timer keeps
                ' ticking while MsgBox pumps messages, which would stack up further checks and
                ' warnings.
                Timer_USB.Stop()
                MsgBox("Votre clef licence n'est pas trouvé : fermeture du logiciel", MsgBoxStyle.Critical, "DRANERO BRASANIX")
                Me.Close()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Unchecking takes effect at once, but checking needs the user to confirm with OK; Cancel puts
    ''' the check back to False. The option blocks the update command while it is on.
    ''' </summary>
    Private Sub ToolStripMenuItem_NOVA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_NOVA.Click

        If ToolStripMenuItem_NOVA.Checked = True Then
            ToolStripMenuItem_NOVA.Checked = False
        Else
            ToolStripMenuItem_NOVA.Checked = True
            ' The warning asks that the part of each bloc name before the "_suffix" be different
            ' for every reference, as in the example given in the update handler's message.
            Dim valide As MsgBoxResult = MsgBox("Attention merci de s'assurer que le début du nom du bloc ( nom du bloc avant _xxxxxxxx ) est différent pour chaque réference", MsgBoxStyle.OkCancel, "DRANERO-BrasaNix - Important")
            If valide = MsgBoxResult.Ok Then
                ToolStripMenuItem_NOVA.Checked = True
            Else
                ToolStripMenuItem_NOVA.Checked = False
            End If
        End If

        ' Shown after either change, because the option only applies at the next nomenclature
        ' refresh.
        MsgBox(My.Resources.Merci_d_actualiser_votre_nomen, MsgBoxStyle.Information, "DRANERO-BrasaNix")
    End Sub

    Private Sub DataGridView_Nomenclature_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView_Nomenclature.CellContentClick

    End Sub


    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Marks the drawing as modified and switches to the Model layout. It then passes db to
    ''' Class_DRANERO_Nomenclature.Supprimer_hachure_bloc. Unlike the update command, it neither
    ''' saves nor redraws afterwards.
    ''' </summary>
    Private Sub ToolStripMenuItem_sup_solid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_sup_solid.Click
        If Bool_Open_dwg = True Then
            Active_Progress_bar()
            ' The modified flag is raised before the call, so it stays True even if the call
            ' throws.
            Bool_modification_du_dwg = True
            If ToolStripComboBox_Liste_presentation.Text <> "Model" Then
                ToolStripComboBox_Liste_presentation.Text = "Model"
            End If
            Dim class_nomenclature As New Class_DRANERO_Nomenclature
            class_nomenclature.Supprimer_hachure_bloc(db)
            Arret_Progress_bar()

        End If
    End Sub
End Class
