''' <summary>The start, the licence window and its three checks; FileInUse through Save_AS_DB.</summary>
Public Class DemarrageTests

    ''' <summary>
    ''' Only the path properties of this object are read. xUnit builds a new test class instance for
    ''' each test, so every test gets its own object, created after Ui.Vus.Clear.
    ''' </summary>
    Private ReadOnly Logiciel As Class_Logiciel_DRANERO_Brasanix

    Public Sub New()
        Ui.Vus.Clear() ' Ui first: it points the settings folder into the run's folder
        Logiciel = New Class_Logiciel_DRANERO_Brasanix
    End Sub

    ''' <summary>Fresh settings file from the default one, with this e-mail.</summary>
    Private Sub Parametres(Email As String)
        ' Deleting the file first means values written by an earlier test, such as the culture set
        ' in Copier_cle_et_changer_langue, cannot carry over into this one.
        File.Delete(Logiciel.Path_myplsbrasanix_ini)
        Dim Ini As New Class_Fichier_Ini
        Ini.Verification_Fichier_INI()
        Ini.Function_Save_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL", Email)
        ' Cleared after the settings are written, so later assertions on Ui.Vus look only at
        ' entries from the test's own steps.
        Ui.Vus.Clear()
    End Sub

    ''' <summary>
    ''' Reads through a new Class_Fichier_Ini, so the assertions check what reached the settings
    ''' file rather than what a form shows.
    ''' </summary>
    Private Function Email() As String
        Return New Class_Fichier_Ini().Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL")
    End Function

    ''' <summary>
    ''' CType fails with InvalidCastException inside the answer if the form passed in is not a
    ''' Form_Connexion.
    ''' </summary>
    Private Sub Sur(Action As Action(Of Form_Connexion))
        Ui.Repondre(Sub(f) Action(CType(f, Form_Connexion)))
    End Sub

    ''' <summary>Shows Form_Connexion as a dialog, answered by the queue.</summary>
    Private Function Montrer() As DialogResult
        ' Starts at OK, so a dialog that never returns a result fails the callers'
        ' Assert.NotEqual(DialogResult.OK, ...) checks.
        Dim Resultat As DialogResult = DialogResult.OK
        Ui.Executer(Sub()
                        ' A form shown with ShowDialog is not disposed when it is closed, so Using
                        ' disposes it here.
                        Using Fenetre As New Form_Connexion
                            Resultat = Fenetre.ShowDialog()
                        End Using
                    End Sub)
        ' Every caller of Montrer therefore fails if a "SANS REPONSE" entry was recorded while the
        ' dialog was up.
        Assert.DoesNotContain("SANS REPONSE", Ui.Vus)
        Return Resultat
    End Function

    <Fact>
    Public Sub Demarrage_repare_les_parametres_et_finit_sans_licence()
        Directory.CreateDirectory(Logiciel.Path_Dossier_User)
        ' The XML elements are left unclosed, so the settings file cannot be read as written. The
        ' final Email() assertion shows that startup rebuilt it and stored the typed address.
        File.WriteAllText(Logiciel.Path_myplsbrasanix_ini, "<DRANERO-BRASANIX><SOCIETE>")
        Dim Vue As Type = Nothing
        ' Empty command line: startup gets no file argument.
        Dim e As New ApplicationServices.StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(New List(Of String)))
        ' Set up before startup runs, because the e-mail prompt appears inside the Executer call
        ' below.
        Ui.Saisir("demarrage@exemple.fr")
        Ui.Repondre(Sub(f)
                        Vue = f.GetType()
                        f.Close()
                    End Sub)
        Ui.Executer(Sub()
                        Dim App As New NomenclaturesDWG.My.MyApplication()
                        ' MyApplication_Startup is private, so it is found with NonPublic Or
                        ' Instance and invoked with App as the sender.
                        GetType(NomenclaturesDWG.My.MyApplication).GetMethod("MyApplication_Startup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(App, {App, e})
                    End Sub)
        ' Cancel set to True means startup stopped after the licence window instead of going on to
        ' the main form.
        Assert.True(e.Cancel)
        Assert.Equal(GetType(Form_Connexion), Vue)
        Assert.Equal("demarrage@exemple.fr", Email())
        Assert.DoesNotContain("SANS REPONSE", Ui.Vus)
    End Sub

    <Fact>
    Public Sub Email_lu_saisi_et_obligatoire()
        Parametres("lu@exemple.fr")
        Dim Lu As String = Nothing
        Sur(Sub(f)
                ' Read before overwriting, to show the field was filled from the settings file;
                ' the second assertion shows closing the form stored the typed value.
                Lu = f.TextBox_Email.Text
                f.TextBox_Email.Text = "tape@exemple.fr"
                f.Close()
            End Sub)
        Montrer()
        Assert.Equal("lu@exemple.fr", Lu)
        Assert.Equal("tape@exemple.fr", Email())

        ' Empty-address case: the answers are queued first, then the dialog must refuse OK, show
        ' the mandatory-address message and leave the stored value empty.
        Parametres("")
        Ui.Saisir("")
        Ui.Cliquer("OK")
        Assert.NotEqual(DialogResult.OK, Montrer())
        Assert.Contains(Ui.Vus, Function(v) v.Contains(NomenclaturesDWG.My.Resources.Adresse_mail_obligatoire_ferme))
        Assert.Equal("", Email())
    End Sub

    <Fact>
    Public Sub Cle_logiciel_affichee_non_modifiable()
        Parametres("cle@exemple.fr")
        Dim Cle As String = Nothing, Actif As Boolean = True
        Sur(Sub(f)
                Cle = f.TextBox_Key.Text
                Actif = f.TextBox_Key.Enabled
                f.Close()
            End Sub)
        Montrer()
        ' The key shown has exactly 16 characters and equals the value Class_Validation computes.
        Assert.Equal(16, Cle.Length)
        Assert.Equal(New Class_Validation().Function_Str_Numero_Logiciel(), Cle)
        Assert.False(Actif)
    End Sub

    <Fact>
    Public Sub Connexion_hors_ligne_refusee()
        Parametres("hors-ligne@exemple.fr")
        Dim Ouverte As Boolean = True
        Sur(Sub(f)
                ' Visible is read right after the click. False shows the failed connection hid the
                ' form, which ends ShowDialog without any f.Close here.
                f.Button_Connexion.PerformClick()
                Ouverte = f.Visible
            End Sub)
        Ui.Cliquer("OK")
        Assert.NotEqual(DialogResult.OK, Montrer())
        Assert.False(Ouverte)
        Assert.Contains(Ui.Vus, Function(v) v.Contains(NomenclaturesDWG.My.Resources.Impossible_de_se_connecter_au_))
    End Sub

    <Fact>
    Public Sub Licence_locale_importee_invalide_refusee()
        Parametres("licence-locale@exemple.fr")
        ' Removed first, so the last assertion proves the rejected import did not leave a licence
        ' file behind.
        File.Delete(Logiciel.Path_myplsbrasanix_LICENCE)
        Dim Faux As String = Path.Combine(Ui.Dossier, "fausse.lic")
        ' Three lines that cannot be a valid licence.
        File.WriteAllLines(Faux, {"invalide", "invalide", "invalide"})
        Dim Resultat As DialogResult = DialogResult.OK
        Sur(Sub(f)
                f.Button_local_lience.PerformClick()
                ' Read before f.Close, because closing a modal form with no result sets
                ' DialogResult to Cancel and would hide what the button set.
                Resultat = f.DialogResult
                f.Close()
            End Sub)
        ' The answers must be queued in the order the import asks for them: an OK, the file to
        ' import, then two more OKs.
        Ui.Cliquer("OK")
        Ui.Fichier(Faux)
        Ui.Cliquer("OK")
        Ui.Cliquer("OK")
        Montrer()
        Assert.NotEqual(DialogResult.OK, Resultat)
        Assert.Contains(Ui.Vus, Function(v) v.Contains("Fichier Importé"))
        Assert.Contains(Ui.Vus, Function(v) v.Contains("Fichier licence non valide"))
        Assert.False(File.Exists(Logiciel.Path_myplsbrasanix_LICENCE))
    End Sub

    <Fact>
    Public Sub Cle_USB_absente_refusee()
        Parametres("usb@exemple.fr")
        Sur(Sub(f) f.Button_Licence_USB.PerformClick())
        Ui.Cliquer("OK")
        Assert.NotEqual(DialogResult.OK, Montrer())
        Assert.Contains(Ui.Vus, Function(v) v.Contains("clef introuvable"))
        ' Read through Ui.Executer, like every other access to forms in these tests; the main
        ' form's default instance must still report no USB key.
        Ui.Executer(Sub() Assert.False(NomenclaturesDWG.My.MyProject.Forms.Form_DRANERO_BrasaNix.bool_KEY_USB))
    End Sub

    <Fact>
    Public Sub Copier_cle_et_changer_langue()
        Parametres("langue@exemple.fr")
        Dim Cle As String = Nothing, Copie As String = Nothing, Titre As String = Nothing
        Sur(Sub(f)
                Cle = f.TextBox_Key.Text
                ' Clearing first means an old clipboard text equal to the key cannot make the test
                ' pass.
                Clipboard.Clear()
                f.Button_copier.PerformClick()
                Copie = Clipboard.GetText()
                ' Overwriting the caption proves the language button reloads it from the form's
                ' resources rather than leaving it as it was.
                f.Text = "x"
                f.Button_Language.PerformClick()
                Titre = f.Text
                f.Close()
            End Sub)
        Ui.Cliquer("OK")
        Montrer()
        Assert.Equal(Cle, Copie)
        Assert.Equal(New ComponentModel.ComponentResourceManager(GetType(Form_Connexion)).GetString("$this.Text"), Titre)
        ' After the single click on a fresh settings file, the stored culture is "fr".
        Assert.Equal("fr", New Class_Fichier_Ini().Function_Read_Valeur_Fichier_INI_XML("LANGUE", "CULTURE"))
    End Sub

    <Fact>
    Public Sub Enregistrer_sous_refuse_un_fichier_ouvert()
        Dim Plan As String = Dessins.Ecrire()
        Dim Cible As String = Dessins.Ecrire("occupe")
        Dim Db = Dessins.Lire(Plan)
        Dim Enregistre As Boolean = True
        ' FileShare.None keeps the target locked until End Using, so Save_AS_DB cannot write to
        ' it.
        Using Tenu As New FileStream(Cible, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Ui.Repondre(Sub(f)
                          ' The file name is typed into the first combo box with DropDown style,
                          ' which is the dialog's editable one.
                          f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Cible
                          Ui.Bouton(f, "Save").PerformClick()
                      End Sub)
            Ui.Cliquer("OK") ' replace the existing file
            Ui.Cliquer("OK")
            Ui.Executer(Sub() Call New Class_DRANERO_Teigha().Save_AS_DB(Db, Enregistre, Nothing, Db.OriginalFileVersion))
        End Using
        Assert.False(Enregistre)
        Assert.Contains(Ui.Vus, Function(v) v.Contains("Fichier en cours d'utilisation"))
        ' The locked target still holds its original text, so nothing was written.
        Assert.Equal("occupe", File.ReadAllText(Cible))

        Enregistre = True
        ' This time the drawing's own file is locked, so Save_DB fails on it; the prompt is
        ' answered No.
        Using Tenu As New FileStream(Plan, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Ui.Cliquer("No")
            Ui.Executer(Sub() Call New Class_DRANERO_Teigha().Save_DB(Db, Enregistre))
        End Using
        Assert.False(Enregistre)
        Assert.Contains(Ui.Vus, Function(v) v.Contains(NomenclaturesDWG.My.Resources.Impossible_d_enregistrer_le_fi))
        Assert.DoesNotContain("SANS REPONSE", Ui.Vus)
    End Sub

End Class
