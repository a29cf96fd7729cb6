''' <summary>
''' Choix de la langue : les ressources neutres (français) et chaque dossier satellite trouvé à côté
''' du programme. La langue choisie est appliquée, gardée dans le fichier de paramètres
''' (LANGUE / CULTURE) et annoncée par MlRuntime.LanguageChanged.
''' </summary>
Public Class SelectLanguage

    ''' <summary>
    ''' ForceShow = True montre toujours le choix; False applique sans rien montrer la langue déjà
    ''' gardée et ne montre le choix que si aucune ne l'est.
    ''' </summary>
    Public Sub LoadSettingsAndShow(ByVal ForceShow As Boolean)
        Dim Class_Fichier As New Class_Fichier_Ini
        Dim Str_Culture As String = Class_Fichier.Function_Read_Valeur_Fichier_INI_XML("LANGUE", "CULTURE")
        Dim Culture_gardee As Globalization.CultureInfo = Nothing
        Try
            If Str_Culture <> "" Then Culture_gardee = New Globalization.CultureInfo(Str_Culture)
        Catch ex As Globalization.CultureNotFoundException
        End Try
        If Culture_gardee IsNot Nothing And Not ForceShow Then
            Appliquer_Langue(Culture_gardee)
            Exit Sub
        End If

        Dim Culture_actuelle As Globalization.CultureInfo = If(Culture_gardee, Threading.Thread.CurrentThread.CurrentUICulture)
        ListBox_Langue.Items.Clear()
        ListBox_Langue.DisplayMember = "NativeName"
        For Each Culture_dispo As Globalization.CultureInfo In Liste_Langues()
            ListBox_Langue.Items.Add(Culture_dispo)
            If Culture_dispo.Name = Culture_actuelle.Name Or (ListBox_Langue.SelectedIndex < 0 And Culture_dispo.Name = Culture_actuelle.TwoLetterISOLanguageName) Then
                ListBox_Langue.SelectedIndex = ListBox_Langue.Items.Count - 1
            End If
        Next
        If ListBox_Langue.SelectedIndex < 0 Then ListBox_Langue.SelectedIndex = 0
        Me.Text = My.Resources.Select_language

        If Me.ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso ListBox_Langue.SelectedItem IsNot Nothing Then
            Dim Culture_choisie As Globalization.CultureInfo = ListBox_Langue.SelectedItem
            Class_Fichier.Function_Save_Valeur_Fichier_INI_XML("LANGUE", "CULTURE", Culture_choisie.Name)
            Appliquer_Langue(Culture_choisie)
        End If
    End Sub

    ''' <summary>
    ''' Le français des ressources neutres, puis chaque sous-dossier de culture qui contient les
    ''' ressources satellites du programme.
    ''' </summary>
    Private Function Liste_Langues() As List(Of Globalization.CultureInfo)
        Dim Liste As New List(Of Globalization.CultureInfo)
        Liste.Add(New Globalization.CultureInfo("fr"))
        Dim Assembly_programme = GetType(SelectLanguage).Assembly
        Dim Dossier_programme As String = IO.Path.GetDirectoryName(Assembly_programme.Location)
        Dim Nom_satellite As String = Assembly_programme.GetName().Name & ".resources.dll"
        For Each Dossier As String In IO.Directory.GetDirectories(Dossier_programme)
            If IO.File.Exists(IO.Path.Combine(Dossier, Nom_satellite)) Then
                Try
                    Dim Culture_dossier As New Globalization.CultureInfo(IO.Path.GetFileName(Dossier))
                    If Not Liste.Exists(Function(c) c.Name = Culture_dossier.Name) Then Liste.Add(Culture_dossier)
                Catch ex As Globalization.CultureNotFoundException
                End Try
            End If
        Next
        Return Liste
    End Function

    Private Sub Appliquer_Langue(ByVal Culture As Globalization.CultureInfo)
        Threading.Thread.CurrentThread.CurrentUICulture = Culture
        My.Resources.Culture = Culture
        MlRuntime.MlRuntime.OnLanguageChanged()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
