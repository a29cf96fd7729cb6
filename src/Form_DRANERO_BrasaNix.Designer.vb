Partial Class Form_DRANERO_BrasaNix
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_DRANERO_BrasaNix))
        Me.SplitContainer_DWG = New System.Windows.Forms.SplitContainer()
        Me.Label_affichage_desactivé = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton4 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem_bloc_sur_calque_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Couleur_Cote = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Couleur_texte = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_sup_solid = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_bloc_couleur_du_bloc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem_bloc_verifier_superosition = New System.Windows.Forms.ToolStripMenuItem()
        Me.EffacerCalqueDRANEROBrasaNixVérificationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton_Visibilité_calques = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton_open_dwg = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem_OPEN_XREF = New System.Windows.Forms.ToolStripMenuItem()
        Me.RéouvrirLeFichierSansLesXREFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Afficher_DESSIN = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegenALLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.StatusStrip_Présentations = New System.Windows.Forms.StatusStrip()
        Me.ToolStripComboBox_Liste_presentation = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripProgressBar_DWG = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel_En_cours = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl_Applications = New System.Windows.Forms.TabControl()
        Me.TabPage_Aide_Licence = New System.Windows.Forms.TabPage()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label500 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.CheckedListBox_Save_Layer_Freez = New System.Windows.Forms.CheckedListBox()
        Me.CheckedListBox_save_layer_ON_OFF = New System.Windows.Forms.CheckedListBox()
        Me.Label_version_logiciel = New System.Windows.Forms.Label()
        Me.Label_Connexion_Logiciel = New System.Windows.Forms.Label()
        Me.Label_mon_compte = New System.Windows.Forms.Label()
        Me.LinkLabel_Creation_compte_utilisateur = New System.Windows.Forms.LinkLabel()
        Me.TextBox_Email = New System.Windows.Forms.TextBox()
        Me.Button_copier = New System.Windows.Forms.Button()
        Me.Label_Texte_Mail = New System.Windows.Forms.Label()
        Me.TextBox_Key = New System.Windows.Forms.TextBox()
        Me.Button_Connexion = New System.Windows.Forms.Button()
        Me.Label_Clé_logiciel = New System.Windows.Forms.Label()
        Me.TabPage_Nomenclature = New System.Windows.Forms.TabPage()
        Me.DataGridView_Nomenclature = New System.Windows.Forms.DataGridView()
        Me.Column_Nom_Bloc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_IMAGE = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Column_Nomenclature_Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Nomenclature_Description_Visible = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Quantité = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Block_Dyn_Visiblite = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Block_Reference = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Quantité_Attribut = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Att_Quantite = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column_Att_Reference = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column_HANDLE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Fabricant = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.REFERENCE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip_nomenclature = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AfficherBlocToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SupprimerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopierToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollerToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_Nomenclature = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton_Nomenclature_UP = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_Nomenclature_DOWN = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton_mise_a_jour = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem_NOMENCLATURE_INSERER = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_inserer_legende = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton5 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem_Mise_a_jour = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton13 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem_Afficher_images = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_MAJ_IMAGES = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem_differencier_blocs_en_fonction_calque = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_NOVA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_importer_seuelement_bloc_visible = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_NOMENCLATURE_Effacer_bloc_sans_description = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_effacer_calque = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton6 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem_export_sans_image = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_NOMENCLATURE_creation_DWG_Legende = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_NOMENCLATURE_creer_dwg_Nomenclature = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton7 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem_ajouter_etude_elec = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Ajouter_une_colonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip_carnet_de_cables = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_CARNET_CABLES_Afficher_bloc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem_CARNET_CABLES_Supprimer_liste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImporterValeursToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImporterValeursTypeDeCâbleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImporterValeursDescriptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopierToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_Texte_haut = New System.Windows.Forms.ToolStrip()
        Me.ToolStripDropDownButton_fichier = New System.Windows.Forms.ToolStripDropDownButton()
        Me.OuvrirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.EnregistrerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnregistrerSousToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImpressionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConvertirVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DWGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DWGToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DWGToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.QuitterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton9 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem_BARRE_DE_TACHE_Nomenclature = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton11 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.NomenclatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LangueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AideToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton3 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActivationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_Icones = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton_close_dwg = New System.Windows.Forms.ToolStripButton()
        Me.OuvrirToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.EnregistrerToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ImprimerToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDialog_DWG = New System.Windows.Forms.OpenFileDialog()
        Me.ContextMenuStrip_Attriuts = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_afficher_bloc_attributs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_ATTRIBUTS_supprimer_liste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog_Excel = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog_Excel = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog_DWG = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog_Excel_XLSX = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog_Excel_XLSX = New System.Windows.Forms.OpenFileDialog()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Timer_USB = New System.Windows.Forms.Timer(Me.components)
        CType(Me.SplitContainer_DWG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer_DWG.Panel1.SuspendLayout()
        Me.SplitContainer_DWG.Panel2.SuspendLayout()
        Me.SplitContainer_DWG.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.panel1.SuspendLayout()
        Me.StatusStrip_Présentations.SuspendLayout()
        Me.TabControl_Applications.SuspendLayout()
        Me.TabPage_Aide_Licence.SuspendLayout()
        Me.TabPage_Nomenclature.SuspendLayout()
        CType(Me.DataGridView_Nomenclature, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip_nomenclature.SuspendLayout()
        Me.ToolStrip_Nomenclature.SuspendLayout()
        Me.ContextMenuStrip_carnet_de_cables.SuspendLayout()
        Me.ToolStrip_Texte_haut.SuspendLayout()
        Me.ToolStrip_Icones.SuspendLayout()
        Me.ContextMenuStrip_Attriuts.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer_DWG
        '
        resources.ApplyResources(Me.SplitContainer_DWG, "SplitContainer_DWG")
        Me.SplitContainer_DWG.Name = "SplitContainer_DWG"
        '
        'SplitContainer_DWG.Panel1
        '
        resources.ApplyResources(Me.SplitContainer_DWG.Panel1, "SplitContainer_DWG.Panel1")
        Me.SplitContainer_DWG.Panel1.Controls.Add(Me.Label_affichage_desactivé)
        Me.SplitContainer_DWG.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer_DWG.Panel1.Controls.Add(Me.panel1)
        '
        'SplitContainer_DWG.Panel2
        '
        resources.ApplyResources(Me.SplitContainer_DWG.Panel2, "SplitContainer_DWG.Panel2")
        Me.SplitContainer_DWG.Panel2.Controls.Add(Me.TabControl_Applications)
        '
        'Label_affichage_desactivé
        '
        resources.ApplyResources(Me.Label_affichage_desactivé, "Label_affichage_desactivé")
        Me.Label_affichage_desactivé.Name = "Label_affichage_desactivé"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator31, Me.ToolStripDropDownButton4, Me.ToolStripSeparator32, Me.ToolStripButton_Visibilité_calques, Me.ToolStripSeparator44, Me.ToolStripButton_open_dwg, Me.ToolStripSeparator30, Me.ToolStripDropDownButton})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripSeparator31
        '
        resources.ApplyResources(Me.ToolStripSeparator31, "ToolStripSeparator31")
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        '
        'ToolStripDropDownButton4
        '
        resources.ApplyResources(Me.ToolStripDropDownButton4, "ToolStripDropDownButton4")
        Me.ToolStripDropDownButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_bloc_sur_calque_0, Me.ToolStripMenuItem_Couleur_Cote, Me.ToolStripMenuItem_Couleur_texte, Me.ToolStripMenuItem_sup_solid, Me.ToolStripMenuItem_bloc_couleur_du_bloc, Me.ToolStripSeparator28, Me.ToolStripMenuItem_bloc_verifier_superosition, Me.EffacerCalqueDRANEROBrasaNixVérificationToolStripMenuItem, Me.ToolStripSeparator27})
        Me.ToolStripDropDownButton4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripDropDownButton4.Name = "ToolStripDropDownButton4"
        '
        'ToolStripMenuItem_bloc_sur_calque_0
        '
        resources.ApplyResources(Me.ToolStripMenuItem_bloc_sur_calque_0, "ToolStripMenuItem_bloc_sur_calque_0")
        Me.ToolStripMenuItem_bloc_sur_calque_0.Name = "ToolStripMenuItem_bloc_sur_calque_0"
        Me.ToolStripMenuItem_bloc_sur_calque_0.Tag = "Modifier les élements consituant vos blocs, les transferer sur le calque 0"
        '
        'ToolStripMenuItem_Couleur_Cote
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Couleur_Cote, "ToolStripMenuItem_Couleur_Cote")
        Me.ToolStripMenuItem_Couleur_Cote.Name = "ToolStripMenuItem_Couleur_Cote"
        Me.ToolStripMenuItem_Couleur_Cote.Tag = "Modifier couleur cotation"
        '
        'ToolStripMenuItem_Couleur_texte
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Couleur_texte, "ToolStripMenuItem_Couleur_texte")
        Me.ToolStripMenuItem_Couleur_texte.Name = "ToolStripMenuItem_Couleur_texte"
        Me.ToolStripMenuItem_Couleur_texte.Tag = "Modifier couleur texte en du bloc"
        '
        'ToolStripMenuItem_sup_solid
        '
        resources.ApplyResources(Me.ToolStripMenuItem_sup_solid, "ToolStripMenuItem_sup_solid")
        Me.ToolStripMenuItem_sup_solid.Name = "ToolStripMenuItem_sup_solid"
        Me.ToolStripMenuItem_sup_solid.Tag = "Supprimer élement Solid dans les blocs"
        '
        'ToolStripMenuItem_bloc_couleur_du_bloc
        '
        resources.ApplyResources(Me.ToolStripMenuItem_bloc_couleur_du_bloc, "ToolStripMenuItem_bloc_couleur_du_bloc")
        Me.ToolStripMenuItem_bloc_couleur_du_bloc.Name = "ToolStripMenuItem_bloc_couleur_du_bloc"
        Me.ToolStripMenuItem_bloc_couleur_du_bloc.Tag = "Modifier les élements consituant vos blocs, modifier les couleurs en du bloc"
        '
        'ToolStripSeparator28
        '
        resources.ApplyResources(Me.ToolStripSeparator28, "ToolStripSeparator28")
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        '
        'ToolStripMenuItem_bloc_verifier_superosition
        '
        resources.ApplyResources(Me.ToolStripMenuItem_bloc_verifier_superosition, "ToolStripMenuItem_bloc_verifier_superosition")
        Me.ToolStripMenuItem_bloc_verifier_superosition.Name = "ToolStripMenuItem_bloc_verifier_superosition"
        Me.ToolStripMenuItem_bloc_verifier_superosition.Tag = "Outils pour vérifier si il n'y a pas deux blocs superposés"
        '
        'EffacerCalqueDRANEROBrasaNixVérificationToolStripMenuItem
        '
        resources.ApplyResources(Me.EffacerCalqueDRANEROBrasaNixVérificationToolStripMenuItem, "EffacerCalqueDRANEROBrasaNixVérificationToolStripMenuItem")
        Me.EffacerCalqueDRANEROBrasaNixVérificationToolStripMenuItem.Name = "EffacerCalqueDRANEROBrasaNixVérificationToolStripMenuItem"
        Me.EffacerCalqueDRANEROBrasaNixVérificationToolStripMenuItem.Tag = "Efface le calque DRANERO Vérication créer lorsque vous vérifier la superposition des b" & _
    "locs"
        '
        'ToolStripSeparator27
        '
        resources.ApplyResources(Me.ToolStripSeparator27, "ToolStripSeparator27")
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        '
        'ToolStripSeparator32
        '
        resources.ApplyResources(Me.ToolStripSeparator32, "ToolStripSeparator32")
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        '
        'ToolStripButton_Visibilité_calques
        '
        resources.ApplyResources(Me.ToolStripButton_Visibilité_calques, "ToolStripButton_Visibilité_calques")
        Me.ToolStripButton_Visibilité_calques.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripButton_Visibilité_calques.Name = "ToolStripButton_Visibilité_calques"
        Me.ToolStripButton_Visibilité_calques.Tag = "Visibilité des calques"
        '
        'ToolStripSeparator44
        '
        resources.ApplyResources(Me.ToolStripSeparator44, "ToolStripSeparator44")
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        '
        'ToolStripButton_open_dwg
        '
        resources.ApplyResources(Me.ToolStripButton_open_dwg, "ToolStripButton_open_dwg")
        Me.ToolStripButton_open_dwg.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripButton_open_dwg.Name = "ToolStripButton_open_dwg"
        Me.ToolStripButton_open_dwg.Tag = "Ouvrir le fichier DWG dans votre dessin ( + fermeture du logiciel DRANERO-BrasaNix)"
        '
        'ToolStripSeparator30
        '
        resources.ApplyResources(Me.ToolStripSeparator30, "ToolStripSeparator30")
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        '
        'ToolStripDropDownButton
        '
        resources.ApplyResources(Me.ToolStripDropDownButton, "ToolStripDropDownButton")
        Me.ToolStripDropDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_OPEN_XREF, Me.RéouvrirLeFichierSansLesXREFToolStripMenuItem, Me.ToolStripMenuItem_Afficher_DESSIN, Me.RegenALLToolStripMenuItem})
        Me.ToolStripDropDownButton.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripDropDownButton.Name = "ToolStripDropDownButton"
        '
        'ToolStripMenuItem_OPEN_XREF
        '
        resources.ApplyResources(Me.ToolStripMenuItem_OPEN_XREF, "ToolStripMenuItem_OPEN_XREF")
        Me.ToolStripMenuItem_OPEN_XREF.Image = My.Resources.Resources.FileSave
        Me.ToolStripMenuItem_OPEN_XREF.Name = "ToolStripMenuItem_OPEN_XREF"
        '
        'RéouvrirLeFichierSansLesXREFToolStripMenuItem
        '
        resources.ApplyResources(Me.RéouvrirLeFichierSansLesXREFToolStripMenuItem, "RéouvrirLeFichierSansLesXREFToolStripMenuItem")
        Me.RéouvrirLeFichierSansLesXREFToolStripMenuItem.Image = My.Resources.Resources.FileSave
        Me.RéouvrirLeFichierSansLesXREFToolStripMenuItem.Name = "RéouvrirLeFichierSansLesXREFToolStripMenuItem"
        '
        'ToolStripMenuItem_Afficher_DESSIN
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Afficher_DESSIN, "ToolStripMenuItem_Afficher_DESSIN")
        Me.ToolStripMenuItem_Afficher_DESSIN.Checked = True
        Me.ToolStripMenuItem_Afficher_DESSIN.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_Afficher_DESSIN.Name = "ToolStripMenuItem_Afficher_DESSIN"
        '
        'RegenALLToolStripMenuItem
        '
        resources.ApplyResources(Me.RegenALLToolStripMenuItem, "RegenALLToolStripMenuItem")
        Me.RegenALLToolStripMenuItem.Name = "RegenALLToolStripMenuItem"
        '
        'panel1
        '
        resources.ApplyResources(Me.panel1, "panel1")
        Me.panel1.AllowDrop = True
        Me.panel1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.panel1.Controls.Add(Me.StatusStrip_Présentations)
        Me.panel1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.panel1.Name = "panel1"
        '
        'StatusStrip_Présentations
        '
        resources.ApplyResources(Me.StatusStrip_Présentations, "StatusStrip_Présentations")
        Me.StatusStrip_Présentations.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip_Présentations.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox_Liste_presentation, Me.ToolStripProgressBar_DWG, Me.ToolStripStatusLabel_En_cours})
        Me.StatusStrip_Présentations.Name = "StatusStrip_Présentations"
        '
        'ToolStripComboBox_Liste_presentation
        '
        resources.ApplyResources(Me.ToolStripComboBox_Liste_presentation, "ToolStripComboBox_Liste_presentation")
        Me.ToolStripComboBox_Liste_presentation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox_Liste_presentation.Name = "ToolStripComboBox_Liste_presentation"
        '
        'ToolStripProgressBar_DWG
        '
        resources.ApplyResources(Me.ToolStripProgressBar_DWG, "ToolStripProgressBar_DWG")
        Me.ToolStripProgressBar_DWG.Maximum = 50
        Me.ToolStripProgressBar_DWG.Name = "ToolStripProgressBar_DWG"
        '
        'ToolStripStatusLabel_En_cours
        '
        resources.ApplyResources(Me.ToolStripStatusLabel_En_cours, "ToolStripStatusLabel_En_cours")
        Me.ToolStripStatusLabel_En_cours.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabel_En_cours.Name = "ToolStripStatusLabel_En_cours"
        '
        'TabControl_Applications
        '
        resources.ApplyResources(Me.TabControl_Applications, "TabControl_Applications")
        Me.TabControl_Applications.Controls.Add(Me.TabPage_Aide_Licence)
        Me.TabControl_Applications.Controls.Add(Me.TabPage_Nomenclature)
        Me.TabControl_Applications.Name = "TabControl_Applications"
        Me.TabControl_Applications.SelectedIndex = 0
        '
        'TabPage_Aide_Licence
        '
        resources.ApplyResources(Me.TabPage_Aide_Licence, "TabPage_Aide_Licence")
        Me.TabPage_Aide_Licence.Controls.Add(Me.Button4)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Button3)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Button2)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Button1)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Button6)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Label500)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Label80)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Label70)
        Me.TabPage_Aide_Licence.Controls.Add(Me.CheckedListBox_Save_Layer_Freez)
        Me.TabPage_Aide_Licence.Controls.Add(Me.CheckedListBox_save_layer_ON_OFF)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Label_version_logiciel)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Label_Connexion_Logiciel)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Label_mon_compte)
        Me.TabPage_Aide_Licence.Controls.Add(Me.LinkLabel_Creation_compte_utilisateur)
        Me.TabPage_Aide_Licence.Controls.Add(Me.TextBox_Email)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Button_copier)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Label_Texte_Mail)
        Me.TabPage_Aide_Licence.Controls.Add(Me.TextBox_Key)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Button_Connexion)
        Me.TabPage_Aide_Licence.Controls.Add(Me.Label_Clé_logiciel)
        Me.TabPage_Aide_Licence.Name = "TabPage_Aide_Licence"
        Me.TabPage_Aide_Licence.UseVisualStyleBackColor = True
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.Tag = "http://www.cadformation.example/formation-104-xref-gris/"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.Tag = "http://www.cadformation.example/formation-103-verifier-y-a-blocs-superposes/"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.Tag = "http://www.cadformation.example/formation-102-insertion-dune-nomenclature-plan-dwg/"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.Tag = "http://www.cadformation.example/formation-101-differencier-blocs-dwg-creer-nomenclature/"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.Name = "Button6"
        Me.Button6.Tag = "http://www.cadformation.example/formation-100-creer-nomenclature-excel-plan-dwg-images/"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Label500
        '
        resources.ApplyResources(Me.Label500, "Label500")
        Me.Label500.ForeColor = System.Drawing.Color.Black
        Me.Label500.Name = "Label500"
        '
        'Label80
        '
        resources.ApplyResources(Me.Label80, "Label80")
        Me.Label80.Name = "Label80"
        '
        'Label70
        '
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.ForeColor = System.Drawing.Color.Black
        Me.Label70.Name = "Label70"
        '
        'CheckedListBox_Save_Layer_Freez
        '
        resources.ApplyResources(Me.CheckedListBox_Save_Layer_Freez, "CheckedListBox_Save_Layer_Freez")
        Me.CheckedListBox_Save_Layer_Freez.FormattingEnabled = True
        Me.CheckedListBox_Save_Layer_Freez.Name = "CheckedListBox_Save_Layer_Freez"
        '
        'CheckedListBox_save_layer_ON_OFF
        '
        resources.ApplyResources(Me.CheckedListBox_save_layer_ON_OFF, "CheckedListBox_save_layer_ON_OFF")
        Me.CheckedListBox_save_layer_ON_OFF.FormattingEnabled = True
        Me.CheckedListBox_save_layer_ON_OFF.Name = "CheckedListBox_save_layer_ON_OFF"
        '
        'Label_version_logiciel
        '
        resources.ApplyResources(Me.Label_version_logiciel, "Label_version_logiciel")
        Me.Label_version_logiciel.ForeColor = System.Drawing.Color.Black
        Me.Label_version_logiciel.Name = "Label_version_logiciel"
        '
        'Label_Connexion_Logiciel
        '
        resources.ApplyResources(Me.Label_Connexion_Logiciel, "Label_Connexion_Logiciel")
        Me.Label_Connexion_Logiciel.ForeColor = System.Drawing.Color.Black
        Me.Label_Connexion_Logiciel.Name = "Label_Connexion_Logiciel"
        '
        'Label_mon_compte
        '
        resources.ApplyResources(Me.Label_mon_compte, "Label_mon_compte")
        Me.Label_mon_compte.ForeColor = System.Drawing.Color.Black
        Me.Label_mon_compte.Name = "Label_mon_compte"
        '
        'LinkLabel_Creation_compte_utilisateur
        '
        resources.ApplyResources(Me.LinkLabel_Creation_compte_utilisateur, "LinkLabel_Creation_compte_utilisateur")
        Me.LinkLabel_Creation_compte_utilisateur.LinkColor = System.Drawing.Color.Black
        Me.LinkLabel_Creation_compte_utilisateur.Name = "LinkLabel_Creation_compte_utilisateur"
        Me.LinkLabel_Creation_compte_utilisateur.TabStop = True
        '
        'TextBox_Email
        '
        resources.ApplyResources(Me.TextBox_Email, "TextBox_Email")
        Me.TextBox_Email.Name = "TextBox_Email"
        '
        'Button_copier
        '
        resources.ApplyResources(Me.Button_copier, "Button_copier")
        Me.Button_copier.ForeColor = System.Drawing.Color.Black
        Me.Button_copier.Name = "Button_copier"
        Me.Button_copier.UseVisualStyleBackColor = True
        '
        'Label_Texte_Mail
        '
        resources.ApplyResources(Me.Label_Texte_Mail, "Label_Texte_Mail")
        Me.Label_Texte_Mail.ForeColor = System.Drawing.Color.Black
        Me.Label_Texte_Mail.Name = "Label_Texte_Mail"
        '
        'TextBox_Key
        '
        resources.ApplyResources(Me.TextBox_Key, "TextBox_Key")
        Me.TextBox_Key.Name = "TextBox_Key"
        '
        'Button_Connexion
        '
        resources.ApplyResources(Me.Button_Connexion, "Button_Connexion")
        Me.Button_Connexion.ForeColor = System.Drawing.Color.Black
        Me.Button_Connexion.Name = "Button_Connexion"
        Me.Button_Connexion.UseVisualStyleBackColor = True
        '
        'Label_Clé_logiciel
        '
        resources.ApplyResources(Me.Label_Clé_logiciel, "Label_Clé_logiciel")
        Me.Label_Clé_logiciel.ForeColor = System.Drawing.Color.Black
        Me.Label_Clé_logiciel.Name = "Label_Clé_logiciel"
        '
        'TabPage_Nomenclature
        '
        resources.ApplyResources(Me.TabPage_Nomenclature, "TabPage_Nomenclature")
        Me.TabPage_Nomenclature.Controls.Add(Me.DataGridView_Nomenclature)
        Me.TabPage_Nomenclature.Controls.Add(Me.ToolStrip_Nomenclature)
        Me.TabPage_Nomenclature.Name = "TabPage_Nomenclature"
        Me.TabPage_Nomenclature.UseVisualStyleBackColor = True
        '
        'DataGridView_Nomenclature
        '
        resources.ApplyResources(Me.DataGridView_Nomenclature, "DataGridView_Nomenclature")
        Me.DataGridView_Nomenclature.AllowUserToAddRows = False
        Me.DataGridView_Nomenclature.AllowUserToOrderColumns = True
        Me.DataGridView_Nomenclature.AllowUserToResizeRows = False
        Me.DataGridView_Nomenclature.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DataGridView_Nomenclature.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_Nomenclature.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column_Nom_Bloc, Me.Column_IMAGE, Me.Column_Nomenclature_Description, Me.Column_Nomenclature_Description_Visible, Me.Column_Quantité, Me.Column_Block_Dyn_Visiblite, Me.Column_Block_Reference, Me.Column_Quantité_Attribut, Me.Column_Att_Quantite, Me.Column_Att_Reference, Me.Column_HANDLE, Me.Fabricant, Me.REFERENCE})
        Me.DataGridView_Nomenclature.ContextMenuStrip = Me.ContextMenuStrip_nomenclature
        Me.DataGridView_Nomenclature.Name = "DataGridView_Nomenclature"
        Me.DataGridView_Nomenclature.RowHeadersVisible = False
        Me.DataGridView_Nomenclature.RowTemplate.Height = 75
        '
        'Column_Nom_Bloc
        '
        Me.Column_Nom_Bloc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.Column_Nom_Bloc, "Column_Nom_Bloc")
        Me.Column_Nom_Bloc.Name = "Column_Nom_Bloc"
        Me.Column_Nom_Bloc.ReadOnly = True
        Me.Column_Nom_Bloc.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Column_IMAGE
        '
        Me.Column_IMAGE.FillWeight = 155.0!
        resources.ApplyResources(Me.Column_IMAGE, "Column_IMAGE")
        Me.Column_IMAGE.Image = CType(resources.GetObject("Column_IMAGE.Image"), System.Drawing.Image)
        Me.Column_IMAGE.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.Column_IMAGE.Name = "Column_IMAGE"
        '
        'Column_Nomenclature_Description
        '
        Me.Column_Nomenclature_Description.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Column_Nomenclature_Description, "Column_Nomenclature_Description")
        Me.Column_Nomenclature_Description.Name = "Column_Nomenclature_Description"
        '
        'Column_Nomenclature_Description_Visible
        '
        resources.ApplyResources(Me.Column_Nomenclature_Description_Visible, "Column_Nomenclature_Description_Visible")
        Me.Column_Nomenclature_Description_Visible.Name = "Column_Nomenclature_Description_Visible"
        '
        'Column_Quantité
        '
        Me.Column_Quantité.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        resources.ApplyResources(Me.Column_Quantité, "Column_Quantité")
        Me.Column_Quantité.Name = "Column_Quantité"
        '
        'Column_Block_Dyn_Visiblite
        '
        resources.ApplyResources(Me.Column_Block_Dyn_Visiblite, "Column_Block_Dyn_Visiblite")
        Me.Column_Block_Dyn_Visiblite.Name = "Column_Block_Dyn_Visiblite"
        '
        'Column_Block_Reference
        '
        resources.ApplyResources(Me.Column_Block_Reference, "Column_Block_Reference")
        Me.Column_Block_Reference.Name = "Column_Block_Reference"
        '
        'Column_Quantité_Attribut
        '
        resources.ApplyResources(Me.Column_Quantité_Attribut, "Column_Quantité_Attribut")
        Me.Column_Quantité_Attribut.Name = "Column_Quantité_Attribut"
        '
        'Column_Att_Quantite
        '
        resources.ApplyResources(Me.Column_Att_Quantite, "Column_Att_Quantite")
        Me.Column_Att_Quantite.Name = "Column_Att_Quantite"
        '
        'Column_Att_Reference
        '
        resources.ApplyResources(Me.Column_Att_Reference, "Column_Att_Reference")
        Me.Column_Att_Reference.Name = "Column_Att_Reference"
        '
        'Column_HANDLE
        '
        resources.ApplyResources(Me.Column_HANDLE, "Column_HANDLE")
        Me.Column_HANDLE.Name = "Column_HANDLE"
        '
        'Fabricant
        '
        resources.ApplyResources(Me.Fabricant, "Fabricant")
        Me.Fabricant.Name = "Fabricant"
        '
        'REFERENCE
        '
        resources.ApplyResources(Me.REFERENCE, "REFERENCE")
        Me.REFERENCE.Name = "REFERENCE"
        '
        'ContextMenuStrip_nomenclature
        '
        resources.ApplyResources(Me.ContextMenuStrip_nomenclature, "ContextMenuStrip_nomenclature")
        Me.ContextMenuStrip_nomenclature.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip_nomenclature.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AfficherBlocToolStripMenuItem, Me.SupprimerToolStripMenuItem, Me.ToolStripSeparator6, Me.CopierToolStripMenuItem2, Me.CollerToolStripMenuItem2})
        Me.ContextMenuStrip_nomenclature.Name = "ContextMenuStrip_nomenclature"
        '
        'AfficherBlocToolStripMenuItem
        '
        resources.ApplyResources(Me.AfficherBlocToolStripMenuItem, "AfficherBlocToolStripMenuItem")
        Me.AfficherBlocToolStripMenuItem.Name = "AfficherBlocToolStripMenuItem"
        '
        'SupprimerToolStripMenuItem
        '
        resources.ApplyResources(Me.SupprimerToolStripMenuItem, "SupprimerToolStripMenuItem")
        Me.SupprimerToolStripMenuItem.Name = "SupprimerToolStripMenuItem"
        '
        'ToolStripSeparator6
        '
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'CopierToolStripMenuItem2
        '
        resources.ApplyResources(Me.CopierToolStripMenuItem2, "CopierToolStripMenuItem2")
        Me.CopierToolStripMenuItem2.Name = "CopierToolStripMenuItem2"
        '
        'CollerToolStripMenuItem2
        '
        resources.ApplyResources(Me.CollerToolStripMenuItem2, "CollerToolStripMenuItem2")
        Me.CollerToolStripMenuItem2.Name = "CollerToolStripMenuItem2"
        '
        'ToolStrip_Nomenclature
        '
        resources.ApplyResources(Me.ToolStrip_Nomenclature, "ToolStrip_Nomenclature")
        Me.ToolStrip_Nomenclature.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStrip_Nomenclature.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip_Nomenclature.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip_Nomenclature.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator11, Me.ToolStripButton_Nomenclature_UP, Me.ToolStripButton_Nomenclature_DOWN, Me.ToolStripSeparator12, Me.ToolStripButton_mise_a_jour, Me.ToolStripSeparator13, Me.ToolStripDropDownButton1, Me.ToolStripSeparator9, Me.ToolStripDropDownButton5, Me.ToolStripSeparator5, Me.ToolStripDropDownButton13, Me.ToolStripSeparator38, Me.ToolStripDropDownButton2, Me.ToolStripSeparator14, Me.ToolStripDropDownButton6, Me.ToolStripSeparator29, Me.ToolStripDropDownButton7})
        Me.ToolStrip_Nomenclature.Name = "ToolStrip_Nomenclature"
        '
        'ToolStripSeparator11
        '
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        '
        'ToolStripButton_Nomenclature_UP
        '
        resources.ApplyResources(Me.ToolStripButton_Nomenclature_UP, "ToolStripButton_Nomenclature_UP")
        Me.ToolStripButton_Nomenclature_UP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Nomenclature_UP.Name = "ToolStripButton_Nomenclature_UP"
        '
        'ToolStripButton_Nomenclature_DOWN
        '
        resources.ApplyResources(Me.ToolStripButton_Nomenclature_DOWN, "ToolStripButton_Nomenclature_DOWN")
        Me.ToolStripButton_Nomenclature_DOWN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Nomenclature_DOWN.Name = "ToolStripButton_Nomenclature_DOWN"
        '
        'ToolStripSeparator12
        '
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        '
        'ToolStripButton_mise_a_jour
        '
        resources.ApplyResources(Me.ToolStripButton_mise_a_jour, "ToolStripButton_mise_a_jour")
        Me.ToolStripButton_mise_a_jour.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripButton_mise_a_jour.Name = "ToolStripButton_mise_a_jour"
        Me.ToolStripButton_mise_a_jour.Tag = "Actualiser tableau"
        '
        'ToolStripSeparator13
        '
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        '
        'ToolStripDropDownButton1
        '
        resources.ApplyResources(Me.ToolStripDropDownButton1, "ToolStripDropDownButton1")
        Me.ToolStripDropDownButton1.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_NOMENCLATURE_INSERER, Me.ToolStripMenuItem_inserer_legende})
        Me.ToolStripDropDownButton1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        '
        'ToolStripMenuItem_NOMENCLATURE_INSERER
        '
        resources.ApplyResources(Me.ToolStripMenuItem_NOMENCLATURE_INSERER, "ToolStripMenuItem_NOMENCLATURE_INSERER")
        Me.ToolStripMenuItem_NOMENCLATURE_INSERER.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_NOMENCLATURE_INSERER.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_NOMENCLATURE_INSERER.Name = "ToolStripMenuItem_NOMENCLATURE_INSERER"
        '
        'ToolStripMenuItem_inserer_legende
        '
        resources.ApplyResources(Me.ToolStripMenuItem_inserer_legende, "ToolStripMenuItem_inserer_legende")
        Me.ToolStripMenuItem_inserer_legende.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_inserer_legende.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_inserer_legende.Name = "ToolStripMenuItem_inserer_legende"
        '
        'ToolStripSeparator9
        '
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        '
        'ToolStripDropDownButton5
        '
        resources.ApplyResources(Me.ToolStripDropDownButton5, "ToolStripDropDownButton5")
        Me.ToolStripDropDownButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_Mise_a_jour})
        Me.ToolStripDropDownButton5.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripDropDownButton5.Name = "ToolStripDropDownButton5"
        Me.ToolStripDropDownButton5.Tag = "Mise à jour de la nomenclature insérée dans votre dessin DWG"
        '
        'ToolStripMenuItem_Mise_a_jour
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Mise_a_jour, "ToolStripMenuItem_Mise_a_jour")
        Me.ToolStripMenuItem_Mise_a_jour.Name = "ToolStripMenuItem_Mise_a_jour"
        Me.ToolStripMenuItem_Mise_a_jour.Tag = ""
        '
        'ToolStripSeparator5
        '
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'ToolStripDropDownButton13
        '
        resources.ApplyResources(Me.ToolStripDropDownButton13, "ToolStripDropDownButton13")
        Me.ToolStripDropDownButton13.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_Afficher_images, Me.ToolStripMenuItem_MAJ_IMAGES})
        Me.ToolStripDropDownButton13.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripDropDownButton13.Name = "ToolStripDropDownButton13"
        '
        'ToolStripMenuItem_Afficher_images
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Afficher_images, "ToolStripMenuItem_Afficher_images")
        Me.ToolStripMenuItem_Afficher_images.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_Afficher_images.Checked = True
        Me.ToolStripMenuItem_Afficher_images.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_Afficher_images.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_Afficher_images.Name = "ToolStripMenuItem_Afficher_images"
        '
        'ToolStripMenuItem_MAJ_IMAGES
        '
        resources.ApplyResources(Me.ToolStripMenuItem_MAJ_IMAGES, "ToolStripMenuItem_MAJ_IMAGES")
        Me.ToolStripMenuItem_MAJ_IMAGES.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_MAJ_IMAGES.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_MAJ_IMAGES.Name = "ToolStripMenuItem_MAJ_IMAGES"
        '
        'ToolStripSeparator38
        '
        resources.ApplyResources(Me.ToolStripSeparator38, "ToolStripSeparator38")
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        '
        'ToolStripDropDownButton2
        '
        resources.ApplyResources(Me.ToolStripDropDownButton2, "ToolStripDropDownButton2")
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_differencier_blocs_en_fonction_calque, Me.ToolStripMenuItem_NOVA, Me.ToolStripMenuItem_importer_seuelement_bloc_visible, Me.ToolStripMenuItem_NOMENCLATURE_Effacer_bloc_sans_description, Me.ToolStripMenuItem_effacer_calque, Me.ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel})
        Me.ToolStripDropDownButton2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        '
        'ToolStripMenuItem_differencier_blocs_en_fonction_calque
        '
        resources.ApplyResources(Me.ToolStripMenuItem_differencier_blocs_en_fonction_calque, "ToolStripMenuItem_differencier_blocs_en_fonction_calque")
        Me.ToolStripMenuItem_differencier_blocs_en_fonction_calque.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_differencier_blocs_en_fonction_calque.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_differencier_blocs_en_fonction_calque.Name = "ToolStripMenuItem_differencier_blocs_en_fonction_calque"
        '
        'ToolStripMenuItem_NOVA
        '
        resources.ApplyResources(Me.ToolStripMenuItem_NOVA, "ToolStripMenuItem_NOVA")
        Me.ToolStripMenuItem_NOVA.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_NOVA.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_NOVA.Name = "ToolStripMenuItem_NOVA"
        '
        'ToolStripMenuItem_importer_seuelement_bloc_visible
        '
        resources.ApplyResources(Me.ToolStripMenuItem_importer_seuelement_bloc_visible, "ToolStripMenuItem_importer_seuelement_bloc_visible")
        Me.ToolStripMenuItem_importer_seuelement_bloc_visible.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_importer_seuelement_bloc_visible.Checked = True
        Me.ToolStripMenuItem_importer_seuelement_bloc_visible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_importer_seuelement_bloc_visible.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_importer_seuelement_bloc_visible.Name = "ToolStripMenuItem_importer_seuelement_bloc_visible"
        '
        'ToolStripMenuItem_NOMENCLATURE_Effacer_bloc_sans_description
        '
        resources.ApplyResources(Me.ToolStripMenuItem_NOMENCLATURE_Effacer_bloc_sans_description, "ToolStripMenuItem_NOMENCLATURE_Effacer_bloc_sans_description")
        Me.ToolStripMenuItem_NOMENCLATURE_Effacer_bloc_sans_description.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_NOMENCLATURE_Effacer_bloc_sans_description.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_NOMENCLATURE_Effacer_bloc_sans_description.Name = "ToolStripMenuItem_NOMENCLATURE_Effacer_bloc_sans_description"
        '
        'ToolStripMenuItem_effacer_calque
        '
        resources.ApplyResources(Me.ToolStripMenuItem_effacer_calque, "ToolStripMenuItem_effacer_calque")
        Me.ToolStripMenuItem_effacer_calque.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_effacer_calque.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_effacer_calque.Name = "ToolStripMenuItem_effacer_calque"
        '
        'ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel
        '
        resources.ApplyResources(Me.ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel, "ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel")
        Me.ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel.Name = "ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel"
        '
        'ToolStripSeparator14
        '
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        '
        'ToolStripDropDownButton6
        '
        resources.ApplyResources(Me.ToolStripDropDownButton6, "ToolStripDropDownButton6")
        Me.ToolStripDropDownButton6.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripDropDownButton6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_export_sans_image, Me.ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel, Me.ToolStripMenuItem_NOMENCLATURE_creation_DWG_Legende, Me.ToolStripMenuItem_NOMENCLATURE_creer_dwg_Nomenclature})
        Me.ToolStripDropDownButton6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripDropDownButton6.Name = "ToolStripDropDownButton6"
        '
        'ToolStripMenuItem_export_sans_image
        '
        resources.ApplyResources(Me.ToolStripMenuItem_export_sans_image, "ToolStripMenuItem_export_sans_image")
        Me.ToolStripMenuItem_export_sans_image.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_export_sans_image.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_export_sans_image.Name = "ToolStripMenuItem_export_sans_image"
        '
        'ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel
        '
        resources.ApplyResources(Me.ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel, "ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel")
        Me.ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel.Name = "ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel"
        '
        'ToolStripMenuItem_NOMENCLATURE_creation_DWG_Legende
        '
        resources.ApplyResources(Me.ToolStripMenuItem_NOMENCLATURE_creation_DWG_Legende, "ToolStripMenuItem_NOMENCLATURE_creation_DWG_Legende")
        Me.ToolStripMenuItem_NOMENCLATURE_creation_DWG_Legende.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_NOMENCLATURE_creation_DWG_Legende.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_NOMENCLATURE_creation_DWG_Legende.Name = "ToolStripMenuItem_NOMENCLATURE_creation_DWG_Legende"
        '
        'ToolStripMenuItem_NOMENCLATURE_creer_dwg_Nomenclature
        '
        resources.ApplyResources(Me.ToolStripMenuItem_NOMENCLATURE_creer_dwg_Nomenclature, "ToolStripMenuItem_NOMENCLATURE_creer_dwg_Nomenclature")
        Me.ToolStripMenuItem_NOMENCLATURE_creer_dwg_Nomenclature.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_NOMENCLATURE_creer_dwg_Nomenclature.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_NOMENCLATURE_creer_dwg_Nomenclature.Name = "ToolStripMenuItem_NOMENCLATURE_creer_dwg_Nomenclature"
        '
        'ToolStripSeparator29
        '
        resources.ApplyResources(Me.ToolStripSeparator29, "ToolStripSeparator29")
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        '
        'ToolStripDropDownButton7
        '
        resources.ApplyResources(Me.ToolStripDropDownButton7, "ToolStripDropDownButton7")
        Me.ToolStripDropDownButton7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_ajouter_etude_elec, Me.ToolStripMenuItem_Ajouter_une_colonne})
        Me.ToolStripDropDownButton7.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripDropDownButton7.Name = "ToolStripDropDownButton7"
        '
        'ToolStripMenuItem_ajouter_etude_elec
        '
        resources.ApplyResources(Me.ToolStripMenuItem_ajouter_etude_elec, "ToolStripMenuItem_ajouter_etude_elec")
        Me.ToolStripMenuItem_ajouter_etude_elec.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_ajouter_etude_elec.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_ajouter_etude_elec.Name = "ToolStripMenuItem_ajouter_etude_elec"
        '
        'ToolStripMenuItem_Ajouter_une_colonne
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Ajouter_une_colonne, "ToolStripMenuItem_Ajouter_une_colonne")
        Me.ToolStripMenuItem_Ajouter_une_colonne.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripMenuItem_Ajouter_une_colonne.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ToolStripMenuItem_Ajouter_une_colonne.Name = "ToolStripMenuItem_Ajouter_une_colonne"
        '
        'ContextMenuStrip_carnet_de_cables
        '
        resources.ApplyResources(Me.ContextMenuStrip_carnet_de_cables, "ContextMenuStrip_carnet_de_cables")
        Me.ContextMenuStrip_carnet_de_cables.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip_carnet_de_cables.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_CARNET_CABLES_Afficher_bloc, Me.ToolStripSeparator1, Me.ToolStripMenuItem_CARNET_CABLES_Supprimer_liste, Me.ImporterValeursToolStripMenuItem, Me.ImporterValeursTypeDeCâbleToolStripMenuItem, Me.ImporterValeursDescriptionToolStripMenuItem, Me.ToolStripSeparator40, Me.CopierToolStripMenuItem1, Me.CollerToolStripMenuItem1})
        Me.ContextMenuStrip_carnet_de_cables.Name = "ContextMenuStrip_nomenclature"
        '
        'ToolStripMenuItem_CARNET_CABLES_Afficher_bloc
        '
        resources.ApplyResources(Me.ToolStripMenuItem_CARNET_CABLES_Afficher_bloc, "ToolStripMenuItem_CARNET_CABLES_Afficher_bloc")
        Me.ToolStripMenuItem_CARNET_CABLES_Afficher_bloc.Name = "ToolStripMenuItem_CARNET_CABLES_Afficher_bloc"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ToolStripMenuItem_CARNET_CABLES_Supprimer_liste
        '
        resources.ApplyResources(Me.ToolStripMenuItem_CARNET_CABLES_Supprimer_liste, "ToolStripMenuItem_CARNET_CABLES_Supprimer_liste")
        Me.ToolStripMenuItem_CARNET_CABLES_Supprimer_liste.Name = "ToolStripMenuItem_CARNET_CABLES_Supprimer_liste"
        '
        'ImporterValeursToolStripMenuItem
        '
        resources.ApplyResources(Me.ImporterValeursToolStripMenuItem, "ImporterValeursToolStripMenuItem")
        Me.ImporterValeursToolStripMenuItem.Name = "ImporterValeursToolStripMenuItem"
        '
        'ImporterValeursTypeDeCâbleToolStripMenuItem
        '
        resources.ApplyResources(Me.ImporterValeursTypeDeCâbleToolStripMenuItem, "ImporterValeursTypeDeCâbleToolStripMenuItem")
        Me.ImporterValeursTypeDeCâbleToolStripMenuItem.Name = "ImporterValeursTypeDeCâbleToolStripMenuItem"
        '
        'ImporterValeursDescriptionToolStripMenuItem
        '
        resources.ApplyResources(Me.ImporterValeursDescriptionToolStripMenuItem, "ImporterValeursDescriptionToolStripMenuItem")
        Me.ImporterValeursDescriptionToolStripMenuItem.Name = "ImporterValeursDescriptionToolStripMenuItem"
        '
        'ToolStripSeparator40
        '
        resources.ApplyResources(Me.ToolStripSeparator40, "ToolStripSeparator40")
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        '
        'CopierToolStripMenuItem1
        '
        resources.ApplyResources(Me.CopierToolStripMenuItem1, "CopierToolStripMenuItem1")
        Me.CopierToolStripMenuItem1.Name = "CopierToolStripMenuItem1"
        '
        'CollerToolStripMenuItem1
        '
        resources.ApplyResources(Me.CollerToolStripMenuItem1, "CollerToolStripMenuItem1")
        Me.CollerToolStripMenuItem1.Name = "CollerToolStripMenuItem1"
        '
        'ToolStrip_Texte_haut
        '
        resources.ApplyResources(Me.ToolStrip_Texte_haut, "ToolStrip_Texte_haut")
        Me.ToolStrip_Texte_haut.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ToolStrip_Texte_haut.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip_Texte_haut.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip_Texte_haut.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton_fichier, Me.ToolStripDropDownButton9, Me.ToolStripDropDownButton11, Me.ToolStripDropDownButton3})
        Me.ToolStrip_Texte_haut.Name = "ToolStrip_Texte_haut"
        Me.ToolStrip_Texte_haut.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'ToolStripDropDownButton_fichier
        '
        resources.ApplyResources(Me.ToolStripDropDownButton_fichier, "ToolStripDropDownButton_fichier")
        Me.ToolStripDropDownButton_fichier.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton_fichier.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OuvrirToolStripMenuItem, Me.ToolStripSeparator8, Me.EnregistrerToolStripMenuItem1, Me.EnregistrerSousToolStripMenuItem, Me.ToolStripSeparator4, Me.ImpressionToolStripMenuItem, Me.ToolStripSeparator3, Me.ConvertirVersionToolStripMenuItem, Me.ToolStripSeparator10, Me.QuitterToolStripMenuItem})
        Me.ToolStripDropDownButton_fichier.Name = "ToolStripDropDownButton_fichier"
        '
        'OuvrirToolStripMenuItem
        '
        resources.ApplyResources(Me.OuvrirToolStripMenuItem, "OuvrirToolStripMenuItem")
        Me.OuvrirToolStripMenuItem.Name = "OuvrirToolStripMenuItem"
        Me.OuvrirToolStripMenuItem.Tag = "Ouvrir Fichier DWG"
        '
        'ToolStripSeparator8
        '
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        '
        'EnregistrerToolStripMenuItem1
        '
        resources.ApplyResources(Me.EnregistrerToolStripMenuItem1, "EnregistrerToolStripMenuItem1")
        Me.EnregistrerToolStripMenuItem1.Name = "EnregistrerToolStripMenuItem1"
        Me.EnregistrerToolStripMenuItem1.Tag = "Enregistrer votre fichier DWG"
        '
        'EnregistrerSousToolStripMenuItem
        '
        resources.ApplyResources(Me.EnregistrerSousToolStripMenuItem, "EnregistrerSousToolStripMenuItem")
        Me.EnregistrerSousToolStripMenuItem.Name = "EnregistrerSousToolStripMenuItem"
        Me.EnregistrerSousToolStripMenuItem.Tag = "Enregistrer le dessin DWG dans un autre dossier"
        '
        'ToolStripSeparator4
        '
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'ImpressionToolStripMenuItem
        '
        resources.ApplyResources(Me.ImpressionToolStripMenuItem, "ImpressionToolStripMenuItem")
        Me.ImpressionToolStripMenuItem.Name = "ImpressionToolStripMenuItem"
        Me.ImpressionToolStripMenuItem.Tag = "Imprimer en PDF les présentations"
        '
        'ToolStripSeparator3
        '
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'ConvertirVersionToolStripMenuItem
        '
        resources.ApplyResources(Me.ConvertirVersionToolStripMenuItem, "ConvertirVersionToolStripMenuItem")
        Me.ConvertirVersionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DWGToolStripMenuItem, Me.DWGToolStripMenuItem1, Me.DWGToolStripMenuItem2})
        Me.ConvertirVersionToolStripMenuItem.Name = "ConvertirVersionToolStripMenuItem"
        Me.ConvertirVersionToolStripMenuItem.Tag = "Convertir la version de votre dessin DWG"
        '
        'DWGToolStripMenuItem
        '
        resources.ApplyResources(Me.DWGToolStripMenuItem, "DWGToolStripMenuItem")
        Me.DWGToolStripMenuItem.Name = "DWGToolStripMenuItem"
        '
        'DWGToolStripMenuItem1
        '
        resources.ApplyResources(Me.DWGToolStripMenuItem1, "DWGToolStripMenuItem1")
        Me.DWGToolStripMenuItem1.Name = "DWGToolStripMenuItem1"
        '
        'DWGToolStripMenuItem2
        '
        resources.ApplyResources(Me.DWGToolStripMenuItem2, "DWGToolStripMenuItem2")
        Me.DWGToolStripMenuItem2.Name = "DWGToolStripMenuItem2"
        '
        'ToolStripSeparator10
        '
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        '
        'QuitterToolStripMenuItem
        '
        resources.ApplyResources(Me.QuitterToolStripMenuItem, "QuitterToolStripMenuItem")
        Me.QuitterToolStripMenuItem.Name = "QuitterToolStripMenuItem"
        Me.QuitterToolStripMenuItem.Tag = "Fermer le logiciel DRANERO-BrasaNix"
        '
        'ToolStripDropDownButton9
        '
        resources.ApplyResources(Me.ToolStripDropDownButton9, "ToolStripDropDownButton9")
        Me.ToolStripDropDownButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton9.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_BARRE_DE_TACHE_Nomenclature})
        Me.ToolStripDropDownButton9.Name = "ToolStripDropDownButton9"
        '
        'ToolStripMenuItem_BARRE_DE_TACHE_Nomenclature
        '
        resources.ApplyResources(Me.ToolStripMenuItem_BARRE_DE_TACHE_Nomenclature, "ToolStripMenuItem_BARRE_DE_TACHE_Nomenclature")
        Me.ToolStripMenuItem_BARRE_DE_TACHE_Nomenclature.Name = "ToolStripMenuItem_BARRE_DE_TACHE_Nomenclature"
        Me.ToolStripMenuItem_BARRE_DE_TACHE_Nomenclature.Tag = "Afficher l'outil NOMENCLATURE"
        '
        'ToolStripDropDownButton11
        '
        resources.ApplyResources(Me.ToolStripDropDownButton11, "ToolStripDropDownButton11")
        Me.ToolStripDropDownButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton11.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NomenclatureToolStripMenuItem, Me.LangueToolStripMenuItem, Me.AideToolStripMenuItem1, Me.LicenceToolStripMenuItem})
        Me.ToolStripDropDownButton11.Name = "ToolStripDropDownButton11"
        '
        'NomenclatureToolStripMenuItem
        '
        resources.ApplyResources(Me.NomenclatureToolStripMenuItem, "NomenclatureToolStripMenuItem")
        Me.NomenclatureToolStripMenuItem.Name = "NomenclatureToolStripMenuItem"
        Me.NomenclatureToolStripMenuItem.Tag = "Modifier les paramétres de votre nomenclature"
        '
        'LangueToolStripMenuItem
        '
        resources.ApplyResources(Me.LangueToolStripMenuItem, "LangueToolStripMenuItem")
        Me.LangueToolStripMenuItem.Name = "LangueToolStripMenuItem"
        Me.LangueToolStripMenuItem.Tag = "Modifier la langue du logiciel"
        '
        'AideToolStripMenuItem1
        '
        resources.ApplyResources(Me.AideToolStripMenuItem1, "AideToolStripMenuItem1")
        Me.AideToolStripMenuItem1.Name = "AideToolStripMenuItem1"
        Me.AideToolStripMenuItem1.Tag = "Afficher l'aide du logiciel"
        '
        'LicenceToolStripMenuItem
        '
        resources.ApplyResources(Me.LicenceToolStripMenuItem, "LicenceToolStripMenuItem")
        Me.LicenceToolStripMenuItem.Name = "LicenceToolStripMenuItem"
        Me.LicenceToolStripMenuItem.Tag = "Acheter le logiciel"
        '
        'ToolStripDropDownButton3
        '
        resources.ApplyResources(Me.ToolStripDropDownButton3, "ToolStripDropDownButton3")
        Me.ToolStripDropDownButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AideToolStripMenuItem, Me.ActivationToolStripMenuItem, Me.VersionToolStripMenuItem})
        Me.ToolStripDropDownButton3.Name = "ToolStripDropDownButton3"
        '
        'AideToolStripMenuItem
        '
        resources.ApplyResources(Me.AideToolStripMenuItem, "AideToolStripMenuItem")
        Me.AideToolStripMenuItem.Name = "AideToolStripMenuItem"
        Me.AideToolStripMenuItem.Tag = "Ouvrir l'aide du logiciel"
        '
        'ActivationToolStripMenuItem
        '
        resources.ApplyResources(Me.ActivationToolStripMenuItem, "ActivationToolStripMenuItem")
        Me.ActivationToolStripMenuItem.Name = "ActivationToolStripMenuItem"
        Me.ActivationToolStripMenuItem.Tag = "Acheter le logiciel"
        '
        'VersionToolStripMenuItem
        '
        resources.ApplyResources(Me.VersionToolStripMenuItem, "VersionToolStripMenuItem")
        Me.VersionToolStripMenuItem.Name = "VersionToolStripMenuItem"
        Me.VersionToolStripMenuItem.Tag = "Affiche la version du logiciel"
        '
        'toolStripSeparator
        '
        resources.ApplyResources(Me.toolStripSeparator, "toolStripSeparator")
        Me.toolStripSeparator.Name = "toolStripSeparator"
        '
        'ToolStrip_Icones
        '
        resources.ApplyResources(Me.ToolStrip_Icones, "ToolStrip_Icones")
        Me.ToolStrip_Icones.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ToolStrip_Icones.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip_Icones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_close_dwg, Me.OuvrirToolStripButton, Me.EnregistrerToolStripButton, Me.toolStripSeparator, Me.ImprimerToolStripButton, Me.toolStripSeparator2, Me.ToolStripButton})
        Me.ToolStrip_Icones.Name = "ToolStrip_Icones"
        '
        'ToolStripButton_close_dwg
        '
        resources.ApplyResources(Me.ToolStripButton_close_dwg, "ToolStripButton_close_dwg")
        Me.ToolStripButton_close_dwg.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_close_dwg.Name = "ToolStripButton_close_dwg"
        Me.ToolStripButton_close_dwg.Tag = "Fermer DWG en cours"
        '
        'OuvrirToolStripButton
        '
        resources.ApplyResources(Me.OuvrirToolStripButton, "OuvrirToolStripButton")
        Me.OuvrirToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OuvrirToolStripButton.Name = "OuvrirToolStripButton"
        Me.OuvrirToolStripButton.Tag = "Ouvrir fichier DWG"
        '
        'EnregistrerToolStripButton
        '
        resources.ApplyResources(Me.EnregistrerToolStripButton, "EnregistrerToolStripButton")
        Me.EnregistrerToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EnregistrerToolStripButton.Name = "EnregistrerToolStripButton"
        Me.EnregistrerToolStripButton.Tag = "Enregistrer fichier DWG"
        '
        'ImprimerToolStripButton
        '
        resources.ApplyResources(Me.ImprimerToolStripButton, "ImprimerToolStripButton")
        Me.ImprimerToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ImprimerToolStripButton.Name = "ImprimerToolStripButton"
        Me.ImprimerToolStripButton.Tag = "Imprimer vos présentations en PDF"
        '
        'toolStripSeparator2
        '
        resources.ApplyResources(Me.toolStripSeparator2, "toolStripSeparator2")
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        '
        'ToolStripButton
        '
        resources.ApplyResources(Me.ToolStripButton, "ToolStripButton")
        Me.ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton.Name = "ToolStripButton"
        Me.ToolStripButton.Tag = "Afficher aide logiciel"
        '
        'OpenFileDialog_DWG
        '
        resources.ApplyResources(Me.OpenFileDialog_DWG, "OpenFileDialog_DWG")
        '
        'ContextMenuStrip_Attriuts
        '
        resources.ApplyResources(Me.ContextMenuStrip_Attriuts, "ContextMenuStrip_Attriuts")
        Me.ContextMenuStrip_Attriuts.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip_Attriuts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_afficher_bloc_attributs, Me.ToolStripMenuItem_ATTRIBUTS_supprimer_liste, Me.ToolStripSeparator39, Me.CopierToolStripMenuItem, Me.CollerToolStripMenuItem})
        Me.ContextMenuStrip_Attriuts.Name = "ContextMenuStrip_nomenclature"
        '
        'ToolStripMenuItem_afficher_bloc_attributs
        '
        resources.ApplyResources(Me.ToolStripMenuItem_afficher_bloc_attributs, "ToolStripMenuItem_afficher_bloc_attributs")
        Me.ToolStripMenuItem_afficher_bloc_attributs.Name = "ToolStripMenuItem_afficher_bloc_attributs"
        '
        'ToolStripMenuItem_ATTRIBUTS_supprimer_liste
        '
        resources.ApplyResources(Me.ToolStripMenuItem_ATTRIBUTS_supprimer_liste, "ToolStripMenuItem_ATTRIBUTS_supprimer_liste")
        Me.ToolStripMenuItem_ATTRIBUTS_supprimer_liste.Name = "ToolStripMenuItem_ATTRIBUTS_supprimer_liste"
        '
        'ToolStripSeparator39
        '
        resources.ApplyResources(Me.ToolStripSeparator39, "ToolStripSeparator39")
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        '
        'CopierToolStripMenuItem
        '
        resources.ApplyResources(Me.CopierToolStripMenuItem, "CopierToolStripMenuItem")
        Me.CopierToolStripMenuItem.Name = "CopierToolStripMenuItem"
        '
        'CollerToolStripMenuItem
        '
        resources.ApplyResources(Me.CollerToolStripMenuItem, "CollerToolStripMenuItem")
        Me.CollerToolStripMenuItem.Name = "CollerToolStripMenuItem"
        '
        'OpenFileDialog_Excel
        '
        resources.ApplyResources(Me.OpenFileDialog_Excel, "OpenFileDialog_Excel")
        '
        'SaveFileDialog_Excel
        '
        resources.ApplyResources(Me.SaveFileDialog_Excel, "SaveFileDialog_Excel")
        '
        'SaveFileDialog_DWG
        '
        resources.ApplyResources(Me.SaveFileDialog_DWG, "SaveFileDialog_DWG")
        '
        'SaveFileDialog_Excel_XLSX
        '
        resources.ApplyResources(Me.SaveFileDialog_Excel_XLSX, "SaveFileDialog_Excel_XLSX")
        '
        'OpenFileDialog_Excel_XLSX
        '
        resources.ApplyResources(Me.OpenFileDialog_Excel_XLSX, "OpenFileDialog_Excel_XLSX")
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.FillWeight = 155.0!
        resources.ApplyResources(Me.DataGridViewImageColumn1, "DataGridViewImageColumn1")
        Me.DataGridViewImageColumn1.Image = CType(resources.GetObject("DataGridViewImageColumn1.Image"), System.Drawing.Image)
        Me.DataGridViewImageColumn1.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Stretch
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        '
        'Timer_USB
        '
        Me.Timer_USB.Interval = 100000
        '
        'Form_DRANERO_BrasaNix
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer_DWG)
        Me.Controls.Add(Me.ToolStrip_Icones)
        Me.Controls.Add(Me.ToolStrip_Texte_haut)
        Me.Name = "Form_DRANERO_BrasaNix"
        Me.SplitContainer_DWG.Panel1.ResumeLayout(False)
        Me.SplitContainer_DWG.Panel1.PerformLayout()
        Me.SplitContainer_DWG.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer_DWG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer_DWG.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        Me.StatusStrip_Présentations.ResumeLayout(False)
        Me.StatusStrip_Présentations.PerformLayout()
        Me.TabControl_Applications.ResumeLayout(False)
        Me.TabPage_Aide_Licence.ResumeLayout(False)
        Me.TabPage_Aide_Licence.PerformLayout()
        Me.TabPage_Nomenclature.ResumeLayout(False)
        Me.TabPage_Nomenclature.PerformLayout()
        CType(Me.DataGridView_Nomenclature, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_nomenclature.ResumeLayout(False)
        Me.ToolStrip_Nomenclature.ResumeLayout(False)
        Me.ToolStrip_Nomenclature.PerformLayout()
        Me.ContextMenuStrip_carnet_de_cables.ResumeLayout(False)
        Me.ToolStrip_Texte_haut.ResumeLayout(False)
        Me.ToolStrip_Texte_haut.PerformLayout()
        Me.ToolStrip_Icones.ResumeLayout(False)
        Me.ToolStrip_Icones.PerformLayout()
        Me.ContextMenuStrip_Attriuts.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
