' Holds the state of a Windows Forms window that shows a drawing through the Teigha libraries.
' That state is a runtime services object, a drawing database, its layout manager and two layout
' helper devices, plus a two-value Mode and a pair of points for mouse interaction. Three copy
' buffers each pair two Object fields with an integer count, and they are kept apart as a plain
' set, an _attributs set and a _Carnet set. The WithEvents fields point to the menus, toolbars,
' layout combo box, file dialog and the nomenclature grid with its columns and context menu.
Imports Teigha.TD
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.Geometry
Imports Teigha.GraphicsSystem

Imports System.Xml.XPath
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_DRANERO_BrasaNix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Kept as a field so the same Teigha runtime services object stays referenced for as long as
    ''' the form instance exists.
    ''' </summary>
    Private services As Teigha.Runtime.Services
    ''' <summary>
    ''' hDevice and hDevice_erase are distinct LayoutHelperDevice references, so either one can be
    ''' replaced or disposed without touching the other.
    ''' </summary>
    Private hDevice As LayoutHelperDevice
    Private hDevice_erase As LayoutHelperDevice
    ''' <summary>
    ''' db and lm are Nothing until assigned, so any member that dereferences them must run only
    ''' after they have been set.
    ''' </summary>
    Private db As Database
    Private lm As LayoutManager
    ''' <summary>
    ''' In VB.NET one As clause types every name before it, so both startSelPoint and EndSelPoint
    ''' are Point2d.
    ''' </summary>
    Private startSelPoint, EndSelPoint As Point2d
    ''' <summary>
    ''' Until something assigns it, mouseMode holds the enum's zero value, which is WINDOW_ZOOM.
    ''' </summary>
    Private mouseMode As Mode

    ''' <summary>
    ''' Members are numbered implicitly from zero, so WINDOW_ZOOM is 0 and DOLLY is 1.
    ''' </summary>
    Private Enum Mode
        WINDOW_ZOOM
        DOLLY
    End Enum

    ''' <summary>
    ''' Declared As Object, so any member access on liste_copier or colonne_copier is late-bound and
    ''' only checked at run time; nbre_de_copie starts at 0.
    ''' </summary>
    Private liste_copier As Object
    Private colonne_copier As Object
    Private nbre_de_copie As Integer

    ''' <summary>
    ''' Holds an OdViewExMgd.RectFram and is Nothing until one is assigned.
    ''' </summary>
    Private selRect As OdViewExMgd.RectFram

    ''' <summary>
    ''' Same shape as the first buffer but in separate fields, so writing this _attributs set leaves
    ''' liste_copier, colonne_copier and nbre_de_copie unchanged.
    ''' </summary>
    Private liste_copier_attributs As Object
    Private colonne_copier_attributs As Object
    Private nbre_de_copie_attributs As Integer

    ''' <summary>
    ''' A third independent buffer of the same shape, whose count also starts at 0.
    ''' </summary>
    Private liste_copier_Carnet As Object
    Private colonne_copier_Carnet As Object
    Private nbre_de_copie_Carnet As Integer

    ''' <summary>
    ''' Five separate string fields rather than an array, so each is read and written by its own
    ''' name; all start as Nothing.
    ''' </summary>
    Private Str_adresse_fichier_ouvert_verification_1 As String
    Private Str_adresse_fichier_ouvert_verification_2 As String
    Private Str_adresse_fichier_ouvert_verification_3 As String
    Private Str_adresse_fichier_ouvert_verification_4 As String
    Private Str_adresse_fichier_ouvert_verification_5 As String

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with a Handles clause on these names attach automatically,
    ''' and assigning a different control to the field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents ToolStripDropDownButton_fichier As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents OuvrirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EnregistrerToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnregistrerSousToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImpressionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QuitterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton3 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ActivationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_Texte_haut As System.Windows.Forms.ToolStrip
    Friend WithEvents OuvrirToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EnregistrerToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_Icones As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip_Présentations As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' A combo box hosted in the status strip rather than a stand-alone control, so it is reached
    ''' through this field.
    ''' </summary>
    Friend WithEvents ToolStripComboBox_Liste_presentation As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents OpenFileDialog_DWG As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConvertirVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImprimerToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer_DWG As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl_Applications As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_Nomenclature As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView_Nomenclature As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip_Nomenclature As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton_Nomenclature_UP As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_Nomenclature_DOWN As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem_NOMENCLATURE_Effacer_bloc_sans_description As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_effacer_calque As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDropDownButton6 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_NOMENCLATURE_creation_DWG_Legende As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_NOMENCLATURE_creer_dwg_Nomenclature As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Context menu for the nomenclature grid, separate from the ToolStrip_Nomenclature buttons.
    ''' </summary>
    Friend WithEvents ContextMenuStrip_nomenclature As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Column_IMAGE As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Column_Nomenclature_Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Nomenclature_Description_Visible As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Quantité As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Block_Dyn_Visiblite As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Block_Reference As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Quantité_Attribut As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Column_Att_Quantite and Column_Att_Reference are checkbox columns and Column_IMAGE is an
    ''' image column, while every other column here, including Fabricant and REFERENCE, is a text
    ''' box column, so cell values read from them differ in kind.
    ''' </summary>
    Friend WithEvents Column_Att_Quantite As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column_Att_Reference As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column_HANDLE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Fabricant As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents REFERENCE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' CopierToolStripMenuItem2 and CollerToolStripMenuItem2 are menu items whose events can be
    ''' handled through their WithEvents fields.
    ''' </summary>
    Friend WithEvents CopierToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollerToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_differencier_blocs_en_fonction_calque As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_export_sans_image As System.Windows.Forms.ToolStripMenuItem

End Class
