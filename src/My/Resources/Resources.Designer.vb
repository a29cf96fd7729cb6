Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NomenclaturesDWG.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressources fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property _à() As String
            Get
                Return ResourceManager.GetString("_à", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property _bloc_s() As String
            Get
                Return ResourceManager.GetString("_bloc_s", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property _doublon_s_trouvé_s() As String
            Get
                Return ResourceManager.GetString("_doublon_s_trouvé_s", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property _ligne_s_Pour_informations_le_() As String
            Get
                Return ResourceManager.GetString("_ligne_s_Pour_informations_le_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Adresse_mail_obligatoire_ferme() As String
            Get
                Return ResourceManager.GetString("Adresse_mail_obligatoire_ferme", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property appareil1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("appareil1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Attributs_Quanitité_non_pris_e() As String
            Get
                Return ResourceManager.GetString("Attributs_Quanitité_non_pris_e", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Bloc_introuvable_sur_le_plan() As String
            Get
                Return ResourceManager.GetString("Bloc_introuvable_sur_le_plan", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Calque_DRANERO_BrasaNix_Vérificati() As String
            Get
                Return ResourceManager.GetString("Calque_DRANERO_BrasaNix_Vérificati", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cocher_les_calques_à_afficher() As String
            Get
                Return ResourceManager.GetString("Cocher_les_calques_à_afficher", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Connexion_en_cours() As String
            Get
                Return ResourceManager.GetString("Connexion_en_cours", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property contact_form_background() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("contact-form-background", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Demande_envoyée_Votre_demande_() As String
            Get
                Return ResourceManager.GetString("Demande_envoyée_Votre_demande_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Descriptions_des_blocs_importé() As String
            Get
                Return ResourceManager.GetString("Descriptions_des_blocs_importé", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Donner_votre_avis_sur_le_logic() As String
            Get
                Return ResourceManager.GetString("Donner_votre_avis_sur_le_logic", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Effacer_Logo() As String
            Get
                Return ResourceManager.GetString("Effacer_Logo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Enregistrement_réussi() As String
            Get
                Return ResourceManager.GetString("Enregistrement_réussi", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Erreur_lors_de_la_création_du_() As String
            Get
                Return ResourceManager.GetString("Erreur_lors_de_la_création_du_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Erreur_lors_de_la_création_du_0() As String
            Get
                Return ResourceManager.GetString("Erreur_lors_de_la_création_du_0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Erreur_ouverture_Logiciel_merc() As String
            Get
                Return ResourceManager.GetString("Erreur_ouverture_Logiciel_merc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Erreur_restauration_Merci_de_f() As String
            Get
                Return ResourceManager.GetString("Erreur_restauration_Merci_de_f", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Erreur_restauration_Merci_de_f0() As String
            Get
                Return ResourceManager.GetString("Erreur_restauration_Merci_de_f0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Etes_vous_sur_de_vouloir_effac() As String
            Get
                Return ResourceManager.GetString("Etes_vous_sur_de_vouloir_effac", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Etes_vous_sur_de_vouloir_resta() As String
            Get
                Return ResourceManager.GetString("Etes_vous_sur_de_vouloir_resta", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Etes_vous_sur_de_vouloir_resta0() As String
            Get
                Return ResourceManager.GetString("Etes_vous_sur_de_vouloir_resta0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Etes_vous_sur_de_vouloir_suppr() As String
            Get
                Return ResourceManager.GetString("Etes_vous_sur_de_vouloir_suppr", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Etes_vous_sûr_de_vouloir_suppr() As String
            Get
                Return ResourceManager.GetString("Etes_vous_sûr_de_vouloir_suppr", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Fichier_en_cours_d_utilisation() As String
            Get
                Return ResourceManager.GetString("Fichier_en_cours_d_utilisation", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Fichier_en_cours_d_utilisation0() As String
            Get
                Return ResourceManager.GetString("Fichier_en_cours_d_utilisation0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Fichier_en_cours_d_utilisation1() As String
            Get
                Return ResourceManager.GetString("Fichier_en_cours_d_utilisation1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileSave() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileSave", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Image_video() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Image video", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Importation_effectuée() As String
            Get
                Return ResourceManager.GetString("Importation_effectuée", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossible() As String
            Get
                Return ResourceManager.GetString("Impossible", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossible_d_enregistrer_le_fi() As String
            Get
                Return ResourceManager.GetString("Impossible_d_enregistrer_le_fi", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossible_de_copier_ce_type_d() As String
            Get
                Return ResourceManager.GetString("Impossible_de_copier_ce_type_d", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossible_de_modifier_la_list() As String
            Get
                Return ResourceManager.GetString("Impossible_de_modifier_la_list", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Impossible_de_se_connecter_au_() As String
            Get
                Return ResourceManager.GetString("Impossible_de_se_connecter_au_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Indiquer_l_attribut_à_ajouter() As String
            Get
                Return ResourceManager.GetString("Indiquer_l_attribut_à_ajouter", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ligne() As String
            Get
                Return ResourceManager.GetString("Ligne", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Logo1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Logo1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Merci_d_actualiser_votre_nomen() As String
            Get
                Return ResourceManager.GetString("Merci_d_actualiser_votre_nomen", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Merci_de_renseigner_votre_adre() As String
            Get
                Return ResourceManager.GetString("Merci_de_renseigner_votre_adre", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Merci_de_sélectionner_une_seul() As String
            Get
                Return ResourceManager.GetString("Merci_de_sélectionner_une_seul", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Message() As String
            Get
                Return ResourceManager.GetString("Message", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mise_à_jour_de_l_affichage_de_() As String
            Get
                Return ResourceManager.GetString("Mise_à_jour_de_l_affichage_de_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mise_à_jour_des_images_éffectu() As String
            Get
                Return ResourceManager.GetString("Mise_à_jour_des_images_éffectu", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Mise_a_jour_effectuée() As String
            Get
                Return ResourceManager.GetString("Mise_a_jour_effectuée", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Modification_prise_en_charge_à() As String
            Get
                Return ResourceManager.GetString("Modification_prise_en_charge_à", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Modifications_claques_effectué() As String
            Get
                Return ResourceManager.GetString("Modifications_claques_effectué", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Modifications_couleurs_effectu() As String
            Get
                Return ResourceManager.GetString("Modifications_couleurs_effectu", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Nomenclature_crée() As String
            Get
                Return ResourceManager.GetString("Nomenclature_crée", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Nomenclature_ou_légende_introu() As String
            Get
                Return ResourceManager.GetString("Nomenclature_ou_légende_introu", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Parametres1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Parametres1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property DRANERO_BrasaNix() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRANERO_BrasaNix_Avis_Questions() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Avis_Questions", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRANERO_BRASANIX_Connexion_erreur() As String
            Get
                Return ResourceManager.GetString("DRANERO_BRASANIX_Connexion_erreur", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRANERO_BrasaNix_Email() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Email", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRANERO_BrasaNix_Enregistrement() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Enregistrement", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRANERO_BrasaNix_Erreur() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Erreur", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRANERO_BrasaNix_fr_Automatiser_la() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_fr_Automatiser_la", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRANERO_BrasaNix_Lecture_seul() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Lecture_seul", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRANERO_BrasaNix_Mise_à_jour() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Mise_à_jour", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRANERO_BrasaNix_Sauvegarde() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Sauvegarde", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRANERO_BRASANIX_Site_internet() As String
            Get
                Return ResourceManager.GetString("DRANERO_BRASANIX_Site_internet", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRANERO_BrasaNix_Vérifications() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Vérifications", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Restauration_réussie() As String
            Get
                Return ResourceManager.GetString("Restauration_réussie", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Restaurer_Fichier_DWG_Modèle() As String
            Get
                Return ResourceManager.GetString("Restaurer_Fichier_DWG_Modèle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Restaurer_Fichier_Excel_Modèle() As String
            Get
                Return ResourceManager.GetString("Restaurer_Fichier_Excel_Modèle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Sauvegarde_effectuée() As String
            Get
                Return ResourceManager.GetString("Sauvegarde_effectuée", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Select_language() As String
            Get
                Return ResourceManager.GetString("Select_language", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Sélectionner_une_zone_de_votre() As String
            Get
                Return ResourceManager.GetString("Sélectionner_une_zone_de_votre", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Souhaitez_vous_enregistrer_vot() As String
            Get
                Return ResourceManager.GetString("Souhaitez_vous_enregistrer_vot", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Souhaitez_vous_intégrer_un_tit() As String
            Get
                Return ResourceManager.GetString("Souhaitez_vous_intégrer_un_tit", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Souhaitez_vous_ouvrir_le_fichi() As String
            Get
                Return ResourceManager.GetString("Souhaitez_vous_ouvrir_le_fichi", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Souhaitez_vous_ouvrir_le_fichi0() As String
            Get
                Return ResourceManager.GetString("Souhaitez_vous_ouvrir_le_fichi0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Souhaitez_vous_ouvrir_le_fichi1() As String
            Get
                Return ResourceManager.GetString("Souhaitez_vous_ouvrir_le_fichi1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Suppresion_ligne() As String
            Get
                Return ResourceManager.GetString("Suppresion_ligne", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property The_language_change_will_take_() As String
            Get
                Return ResourceManager.GetString("The_language_change_will_take_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property The_settings_have_been_saved() As String
            Get
                Return ResourceManager.GetString("The_settings_have_been_saved", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TRAITEMENT_EN_COURS_MERCI_DE_P() As String
            Get
                Return ResourceManager.GetString("TRAITEMENT_EN_COURS_MERCI_DE_P", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Une_nouvelle_version_est_dispo() As String
            Get
                Return ResourceManager.GetString("Une_nouvelle_version_est_dispo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Vérification_effectué() As String
            Get
                Return ResourceManager.GetString("Vérification_effectué", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Vérification_Licence() As String
            Get
                Return ResourceManager.GetString("Vérification_Licence", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Vérification_mise_à_jour() As String
            Get
                Return ResourceManager.GetString("Vérification_mise_à_jour", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Veuillez_sélectionner_les_prés() As String
            Get
                Return ResourceManager.GetString("Veuillez_sélectionner_les_prés", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Veuillez_sélectionner_qu_une_s() As String
            Get
                Return ResourceManager.GetString("Veuillez_sélectionner_qu_une_s", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Veuillez_sélectionner_une_cell() As String
            Get
                Return ResourceManager.GetString("Veuillez_sélectionner_une_cell", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Veuillez_sélectionner_une_seul() As String
            Get
                Return ResourceManager.GetString("Veuillez_sélectionner_une_seul", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Veuillez_sélectionner_une_seul0() As String
            Get
                Return ResourceManager.GetString("Veuillez_sélectionner_une_seul0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Votre_dessin_comporte_plus_de_() As String
            Get
                Return ResourceManager.GetString("Votre_dessin_comporte_plus_de_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Votre_logiciel_a_été_bloqué_pa() As String
            Get
                Return ResourceManager.GetString("Votre_logiciel_a_été_bloqué_pa", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Voulez_vous_accéder_au_site_in() As String
            Get
                Return ResourceManager.GetString("Voulez_vous_accéder_au_site_in", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Vous_avez_sélectionné() As String
            Get
                Return ResourceManager.GetString("Vous_avez_sélectionné", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Vous_ne_vous_pouvez_pas_ajoute() As String
            Get
                Return ResourceManager.GetString("Vous_ne_vous_pouvez_pas_ajoute", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
