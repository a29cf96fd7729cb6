''' <summary>
''' Main form: start and close, drawing open/save/print, progress bar, redraws, and the items
''' joined to the helpers (navigation, parts list, Excel, images).
''' </summary>
Partial Public Class Form_DRANERO_BrasaNix

#Region "Démarrage et fermeture"

    ''' <summary>
    ''' Teigha services are created once for the form's life and released only in FormClosing. The
    ''' e-mail comes from the settings entry SOCIETE / ACCOUNT-EMAIL. The USB timer starts only when
    ''' bool_KEY_USB is set.
    ''' </summary>
    Private Sub Form_DRANERO_BrasaNix_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        services = New Teigha.Runtime.Services
        Dim Fichier_INI As New Class_Fichier_Ini
        TextBox_Email.Text = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL")
        Dim Classe_license As New Class_Validation
        TextBox_Key.Text = Classe_license.Function_Str_Numero_Logiciel
        If bool_KEY_USB = True Then Timer_USB.Start()
    End Sub

    Private Sub Form_DRANERO_BrasaNix_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The save prompt comes first, so Cancel stops the closing while the drawing, the device
        ' and the services are all still alive.
        If Proposer_Enregistrement() = MsgBoxResult.Cancel Then
            e.Cancel = True
            Exit Sub
        End If
        ' Cleared before Teigha is shut down, so the handlers guarded by Bool_Open_dwg (layouts,
        ' print, save) do nothing from here on.
        Bool_Open_dwg = False
        Using classTeigha As New Class_DRANERO_Teigha
            classTeigha.Arret_Teigha(hDevice, db, services)
        End Using
        ' Nulled after Arret_Teigha because Only_Update_dessin and Update_dessin test hDevice for
        ' Nothing, and Paint or Resize can still fire while the form closes.
        hDevice = Nothing
        db = Nothing
        services = Nothing
    End Sub

#End Region

#Region "Dessin : ouvrir, fermer, enregistrer"

    ''' <summary>
    ''' False: asks to save, picks a file and opens it in panel1. True: closes the open drawing.
    ''' </summary>
    Public Sub Open_DWG(ByVal Bool_Fermer_DWG As Boolean)
        ' The prompt runs for both opening and closing, and Cancel leaves the current drawing as
        ' it is. On the open path, cancelling the file dialog also keeps the current drawing,
        ' because nothing is released until after it.
        If Proposer_Enregistrement() = MsgBoxResult.Cancel Then Exit Sub
        If Bool_Fermer_DWG = False Then
            If OpenFileDialog_DWG.ShowDialog() <> DialogResult.OK Then Exit Sub
        End If
        ' The drawing in use is released first: device, then database.
        Bool_Open_dwg = False
        If hDevice IsNot Nothing Then hDevice.Dispose()
        If db IsNot Nothing Then db.Dispose()
        hDevice = Nothing
        db = Nothing
        ' Everything tied to the old drawing is emptied here. Clearing the layout combo fires its
        ' SelectedIndexChanged, but Bool_Open_dwg is already False, so that handler skips the
        ' layout switch.
        ToolStripComboBox_Liste_presentation.Items.Clear()
        DataGridView_Nomenclature.Rows.Clear()
        CheckedListBox_save_layer_ON_OFF.Items.Clear()
        CheckedListBox_Save_Layer_Freez.Items.Clear()
        ' Reset so that Save_DWG does not put back layer states saved from another drawing.
        bool_use_calque = False
        Bool_modification_du_dwg = False
        ' With hDevice now Nothing, the repaint calls Only_Update_dessin without drawing anything
        ' from Teigha.
        panel1.Invalidate()
        ' The close path stops here and leaves no drawing open.
        If Bool_Fermer_DWG = True Then Exit Sub

        Active_Progress_bar()
        Dim Bool_Erreur As Boolean = False
        Using classTeigha As New Class_DRANERO_Teigha
            ' Bool_modification_du_dwg and Bool_Erreur are handed to the helper. Bool_Erreur is
            ' read just below.
            classTeigha.Open_DWG(db, hDevice, lm, ToolStripComboBox_Liste_presentation, panel1, OpenFileDialog_DWG.FileName, Bool_modification_du_dwg, ToolStripComboBox_Liste_presentation, False, Bool_Erreur)
        End Using
        ' A failed open leaves Bool_Open_dwg False, so save, print and layout changes stay off.
        ' Until this line the flag is False, so layout combo events raised while the helper fills
        ' the list are ignored.
        Bool_Open_dwg = Not Bool_Erreur
        Arret_Progress_bar()
        Only_Update_dessin()
    End Sub

    ''' <summary>
    ''' Backup copy, saved layer states put back when the layer dialog was used, view kept, save.
    ''' </summary>
    Public Sub Save_DWG()
        ' Without an open drawing, Save does nothing and shows no progress bar.
        If Bool_Open_dwg = False Then Exit Sub
        Active_Progress_bar()
        Using classTeigha As New Class_DRANERO_Teigha
            ' OpenFileDialog_DWG.FileName still holds the path of the opened drawing, and it
            ' serves as the file path for the backup and for the save.
            classTeigha.Creation_Bac_DRANERO_File_DWG(OpenFileDialog_DWG.FileName)
            ' Saved layer states are written back only when the layer lists were used since the
            ' drawing was opened.
            If bool_use_calque = True Then
                classTeigha.Maj_etat_layer(db, CheckedListBox_save_layer_ON_OFF, CheckedListBox_Save_Layer_Freez)
            End If
            classTeigha.Save_localisation_view(db, hDevice)
            ' bool_save starts True. The modified flag is cleared only when it is still True after
            ' Save_DB, so a failed save keeps the close prompt.
            Dim bool_save As Boolean = True
            classTeigha.Save_DB(db, bool_save, OpenFileDialog_DWG)
            If bool_save = True Then Bool_modification_du_dwg = False
        End Using
        Arret_Progress_bar()
    End Sub

    ''' <summary>
    ''' Unlike Save_DWG, this path makes no backup, restores no layer states, keeps no view and
    ''' shows no progress bar. The modified flag is cleared under the same bool_save rule.
    ''' </summary>
    Public Sub Save_AS_Version_DWG(ByVal FileVersion As Teigha.DatabaseServices.DwgVersion)
        If Bool_Open_dwg = False Then Exit Sub
        Dim bool_save As Boolean = True
        Using classTeigha As New Class_DRANERO_Teigha
            classTeigha.Save_AS_DB(db, bool_save, OpenFileDialog_DWG, FileVersion)
        End Using
        If bool_save = True Then Bool_modification_du_dwg = False
    End Sub

    ''' <summary>
    ''' Asks only when the open drawing was modified; Yes saves. Cancel is returned to the caller.
    ''' </summary>
    Public Function Proposer_Enregistrement() As MsgBoxResult
        ' The default is No, so when nothing is open or nothing changed, callers go on without a
        ' question. Callers test only for Cancel, so Yes (after saving) and No both let them
        ' continue.
        Proposer_Enregistrement = MsgBoxResult.No
        If Bool_Open_dwg = True AndAlso Bool_modification_du_dwg = True Then
            Proposer_Enregistrement = MsgBox(My.Resources.Souhaitez_vous_enregistrer_vot, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "DRANERO-BrasaNix")
            If Proposer_Enregistrement = MsgBoxResult.Yes Then Save_DWG()
        End If
    End Function

#End Region

#Region "Barre de progression et affichage"

    Public Sub Active_Progress_bar()
        ToolStripProgressBar_DWG.Value = ToolStripProgressBar_DWG.Minimum
        ToolStripProgressBar_DWG.Visible = True
    End Sub

    Public Sub Progress_Bar_UP()
        ' The bar cycles rather than measuring progress. With Minimum 0 and Maximum 100, the call
        ' made at 100 returns it to 0.
        If ToolStripProgressBar_DWG.Value >= ToolStripProgressBar_DWG.Maximum Then
            ToolStripProgressBar_DWG.Value = ToolStripProgressBar_DWG.Minimum
        Else
            ToolStripProgressBar_DWG.Value += 1
        End If
        ' The refresh is forced because callers step the bar inside long loops on the UI thread,
        ' where no paint message would be handled.
        StatusStrip_Présentations.Refresh()
    End Sub

    Public Sub Arret_Progress_bar()
        ToolStripProgressBar_DWG.Value = ToolStripProgressBar_DWG.Minimum
        ToolStripProgressBar_DWG.Visible = False
    End Sub

    ''' <summary>Redraws the device in panel1 as it is.</summary>
    Public Sub Only_Update_dessin()
        If hDevice IsNot Nothing Then hDevice.Update()
    End Sub

    ''' <summary>Fits the device to panel1, then redraws.</summary>
    Public Sub Update_dessin()
        If hDevice IsNot Nothing Then
            ' Rescales the device to the panel before drawing, which is why Resize uses this
            ' method and Paint does not.
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub

    ''' <summary>Redraw after a change in the drawing (layers).</summary>
    Public Sub Update_DWG()
        Update_dessin()
        panel1.Invalidate()
    End Sub

    ''' <summary>
    ''' Paint only redraws, and the rescaling happens on Resize.
    ''' </summary>
    Private Sub panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panel1.Paint
        Only_Update_dessin()
    End Sub

    Private Sub panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles panel1.Resize
        Update_dessin()
    End Sub

#End Region

#Region "Menus et boutons"

    ''' <summary>
    ''' Each handler is shared by the menu item and its toolbar button.
    ''' </summary>
    Private Sub OuvrirToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OuvrirToolStripMenuItem.Click, OuvrirToolStripButton.Click
        Open_DWG(False)
    End Sub

    Private Sub EnregistrerToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnregistrerToolStripMenuItem1.Click, EnregistrerToolStripButton.Click
        Save_DWG()
    End Sub

    Private Sub EnregistrerSousToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnregistrerSousToolStripMenuItem.Click
        ' Passing the drawing's OriginalFileVersion makes Save As keep the file format the drawing
        ' was read in.
        If Bool_Open_dwg = True Then Save_AS_Version_DWG(db.OriginalFileVersion)
    End Sub

    Private Sub ImpressionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImpressionToolStripMenuItem.Click, ImprimerToolStripButton.Click
        If Bool_Open_dwg = True Then
            Using classPDF As New Class_PDF
                classPDF.Imprimer(db)
            End Using
        End If
    End Sub

    Private Sub QuitterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QuitterToolStripMenuItem.Click
        ' Close raises FormClosing, so the save prompt and the Teigha shutdown also apply to
        ' Quitter.
        Me.Close()
    End Sub

    Private Sub ToolStripComboBox_Liste_presentation_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox_Liste_presentation.SelectedIndexChanged
        ' The guard also filters the events raised while Open_DWG clears the layout list or the
        ' helper refills it.
        If Bool_Open_dwg = True Then
            Using Navigation As New Class_DRANERO_Navigation_Plan
                Navigation.Changement_presentation_ToolStripComboBox(db, hDevice, panel1, ToolStripComboBox_Liste_presentation)
            End Using
            Only_Update_dessin()
        End If
    End Sub

#End Region

#Region "Navigation dans le dessin (panel1)"

    Private Sub panel1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panel1.MouseWheel
        ' A new navigation helper is made for every event. Anything that must last from one mouse
        ' event to the next is kept in the form's fields handed to it (startSelPoint, bDolly,
        ' EndSelPoint).
        Using Navigation As New Class_DRANERO_Navigation_Plan
            Navigation.Form_MouseWheel(Me, hDevice, panel1, e)
        End Using
    End Sub

    Private Sub panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panel1.MouseMove
        Using Navigation As New Class_DRANERO_Navigation_Plan
            Navigation.panel1_MouseMove(hDevice, panel1, startSelPoint, bDolly, e)
        End Using
    End Sub

    Private Sub panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panel1.MouseDown
        Using Navigation As New Class_DRANERO_Navigation_Plan
            Navigation.panel1_MouseDown(hDevice, startSelPoint, bDolly, e)
        End Using
    End Sub

    Private Sub panel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panel1.MouseUp
        Using Navigation As New Class_DRANERO_Navigation_Plan
            Navigation.panel1_MouseUp(hDevice, bDolly, e, EndSelPoint)
        End Using
    End Sub

    Private Sub panel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles panel1.Click
        Using Navigation As New Class_DRANERO_Navigation_Plan
            Navigation.panel1_Click(Me, panel1, e)
        End Using
    End Sub

#End Region

#Region "Nomenclature : Excel, bloc, images"

    Private Sub ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_NOMENCLATURE_Exporter_vers_excel.Click
        Exporter_nomenclature_excel(True)
    End Sub

    Private Sub ToolStripMenuItem_export_sans_image_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_export_sans_image.Click
        Exporter_nomenclature_excel(False)
    End Sub

    ''' <summary>
    ''' The template workbook is copied to the chosen file, filled, then the Temp_DRANERO folder
    ''' beside it (images of the export) is removed.
    ''' </summary>
    Private Sub Exporter_nomenclature_excel(ByVal Bool_avec_image As Boolean)
        ' Cancelling the dialog exits before the progress bar is shown.
        If SaveFileDialog_Excel_XLSX.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim Str_adresse_excel As String = SaveFileDialog_Excel_XLSX.FileName
        Active_Progress_bar()
        ' Overwrite is True, so an existing workbook at the chosen path is replaced by the
        ' template before it is filled.
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Modeles", "Modele_Nomenclature.xlsx"), Str_adresse_excel, True)
        Using Class_Excel As New Class_DRANERO_Excel
            If Bool_avec_image = True Then
                Class_Excel.Nomenclature_dans_excel_AVEC_IMAGE(DataGridView_Nomenclature, OpenFileDialog_DWG, SaveFileDialog_Excel_XLSX, Str_adresse_excel)
            Else
                Class_Excel.Nomenclature_dans_excel_SANS_IMAGE(DataGridView_Nomenclature, OpenFileDialog_DWG, SaveFileDialog_Excel_XLSX, Str_adresse_excel)
            End If
        End Using
        Using classTeigha As New Class_DRANERO_Teigha
            ' The Temp_DRANERO folder is removed only after the Excel helper has been disposed.
            classTeigha.Effacer_dossier_temp(IO.Path.GetDirectoryName(Str_adresse_excel) + "\Temp_DRANERO\")
        End Using
        Arret_Progress_bar()
    End Sub

    Private Sub ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_NOMENCLATURE_Importer_description_bloc_depuis_excel.Click
        If OpenFileDialog_Excel_XLSX.ShowDialog() = DialogResult.OK Then
            Active_Progress_bar()
            Using Class_Excel As New Class_DRANERO_Excel
                Class_Excel.Nomenclature_a_partir_excel(DataGridView_Nomenclature, OpenFileDialog_Excel_XLSX.FileName)
            End Using
            Arret_Progress_bar()
        End If
    End Sub

    Private Sub AfficherBlocToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AfficherBlocToolStripMenuItem.Click
        If Bool_Open_dwg = True AndAlso DataGridView_Nomenclature.CurrentRow IsNot Nothing Then
            ' Concatenating with "" turns an empty (Nothing) cell into an empty string.
            Dim Str_handle As String = "" & DataGridView_Nomenclature.Item("Column_HANDLE", DataGridView_Nomenclature.CurrentRow.Index).Value
            Using classTeigha As New Class_DRANERO_Teigha
                classTeigha.Afficher_bloc_Handle(hDevice, db, panel1, Str_handle)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Each row's block is shown in model space and its picture goes into Column_IMAGE.
    ''' </summary>
    Private Sub ToolStripMenuItem_MAJ_IMAGES_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_MAJ_IMAGES.Click
        If Bool_Open_dwg = True Then
            Active_Progress_bar()
            ' When the combo holds a Model item, setting its Text selects that item, and the
            ' SelectedIndexChanged handler switches the view to model space before any block
            ' picture is taken.
            If ToolStripComboBox_Liste_presentation.Text <> "Model" Then
                ToolStripComboBox_Liste_presentation.Text = "Model"
            End If
            Using classTeigha As New Class_DRANERO_Teigha
                ' An empty grid runs no iterations, and the completion message is still shown.
                For I As Integer = 0 To DataGridView_Nomenclature.RowCount - 1
                    Progress_Bar_UP()
                    ' The image is reset for each row, so a row whose picture is not made keeps
                    ' its own former image instead of getting the previous row's.
                    Dim Image_bloc As Bitmap = Nothing
                    classTeigha.Inserer_image__bloc_HDEVICE(Image_bloc, hDevice, db, panel1, "" & DataGridView_Nomenclature.Item("Column_Nom_Bloc", I).Value, True, "" & DataGridView_Nomenclature.Item("Column_Block_Dyn_Visiblite", I).Value, DataGridView_Nomenclature)
                    If Image_bloc IsNot Nothing Then DataGridView_Nomenclature.Item("Column_IMAGE", I).Value = Image_bloc
                Next
            End Using
            Arret_Progress_bar()
            MsgBox(My.Resources.Mise_à_jour_des_images_éffectu, MsgBoxStyle.Information, "DRANERO-BrasaNix")
        End If
    End Sub

#End Region

End Class
