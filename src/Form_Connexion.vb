Imports System.IO
''' <summary>
''' Login dialog that offers three ways to accept the licence: an online check by email and key, a
''' local licence file, or a USB key. Each path reports success by closing with DialogResult.OK.
''' </summary>
Public Class Form_Connexion

    ''' <summary>
    ''' Version sent to Class_Validation.Function_Verification_Version_OK when the user connects; a
    ''' False result closes the form.
    ''' </summary>
    Public Str_Version_Logiciel As String = "2.2.01.001"

    ''' <summary>
    ''' Runs the version check, then the licence check, updating Label_etape with a resource message
    ''' before each step.
    ''' </summary>
    Private Sub Button_Connexion_Click(sender As Object, e As EventArgs) Handles Button_Connexion.Click

        Label_etape.Text = My.Resources.Connexion_en_cours

        Label_etape.Text = My.Resources.Vérification_mise_à_jour

        Dim Classe_validation As New Class_Validation
        If Classe_validation.Function_Verification_Version_OK(Str_Version_Logiciel) = False Then
            Close()
        End If

        Label_etape.Text = My.Resources.Vérification_Licence

        Function_verification_connexion()



    End Sub

#Region "Function"

    ''' <summary>
    ''' Asks Class_Validation for the licence state of the entered email and key. Only
    ''' Etat_Licence.Key_Bloqué produces DialogResult.No.
    ''' </summary>
    Private Sub Function_verification_connexion()

        Dim Classe_validation As New Class_Validation
        Dim ETAT_LICENCE As Class_Validation.Etat_Licence

        ETAT_LICENCE = Classe_validation.Verification_Logiciel(TextBox_Email.Text, TextBox_Key.Text)


        If ETAT_LICENCE = Class_Validation.Etat_Licence.Key_Bloqué Then
            Me.DialogResult = Windows.Forms.DialogResult.No
            Close()
            Exit Sub
        End If



        ' Every state other than Key_Bloqué reaches this line, so the caller sees OK for all of
        ' them.
        Me.DialogResult = Windows.Forms.DialogResult.OK


        Close()


    End Sub

#End Region

    ''' <summary>
    ''' Each keystroke writes the email to the SOCIETE / ACCOUNT-EMAIL entry, which
    ''' Form_Connexion_Load reads back to prefill the field next time.
    ''' </summary>
    Private Sub TextBox_Email_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Email.TextChanged

        Dim Class_Fichier = New Class_Fichier_Ini
        Class_Fichier.Function_Save_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL", TextBox_Email.Text)

    End Sub

    ''' <summary>
    ''' Restores or asks for the email, then shows the key from Class_Validation as read-only text.
    ''' The form closes when either value ends up empty.
    ''' </summary>
    Private Sub Form_Connexion_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim Class_Fichier = New Class_Fichier_Ini

        ' Setting Text here raises TextChanged, which writes the same value back to the file.
        TextBox_Email.Text = Class_Fichier.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL")

        If TextBox_Email.Text = "" Then


            ' InputBox returns an empty string both when the user cancels and when nothing is
            ' typed, so both cases lead to closing the form.
            Dim Str_Mail As String = InputBox(My.Resources.Merci_de_renseigner_votre_adre, My.Resources.DRANERO_BrasaNix_Email)


            If Str_Mail = "" Then
                MsgBox(My.Resources.Adresse_mail_obligatoire_ferme, MsgBoxStyle.Information, "DRANERO-BrasaNix")
                Me.Close()
            Else
                TextBox_Email.Text = Str_Mail
                Class_Fichier.Function_Save_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL", TextBox_Email.Text)
            End If


        End If


        Dim Classe_license As New Class_Validation
        Dim Str_Numero_logiciel As String = Classe_license.Function_Str_Numero_Logiciel
        TextBox_Key.Text = Str_Numero_logiciel
        ' The key is shown for reference only; Button_copier is how the user gets it out of the
        ' field.
        TextBox_Key.Enabled = False

        If TextBox_Key.Text = "" Then
            Me.Close()
            MsgBox("Erreur aucun numéro de licence - merci de contacter DRANERO BRASANIX par mail : contact@vendor.example", MsgBoxStyle.Information, "DRANERO-BrasaNix")
        End If

    End Sub

    ''' <summary>
    ''' Opens the account-creation page in the default browser through the shell.
    ''' </summary>
    Private Sub LinkLabel_Creation_compte_utilisateur_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_Creation_compte_utilisateur.LinkClicked

        Process.Start("http://www.vendor.example/")

    End Sub

    Private Sub Button_copier_Click(sender As Object, e As EventArgs) Handles Button_copier.Click
        Dim Str_Txt As String = TextBox_Key.Text

        ' Clipboard.SetText throws on a null or empty string, so an empty key is skipped.
        If Str_Txt IsNot Nothing AndAlso Str_Txt <> "" Then
            Clipboard.SetText(Str_Txt)
        End If


    End Sub


#Region "Langue"

    ''' <summary>
    ''' The LanguageChanged event is reached through the type rather than through an instance, so
    ''' the handler added here is removed again in Form_Connexion_Disposed.
    ''' </summary>
    Public Sub New()

        ' Cet appel est requis par le designer.
        InitializeComponent()


        ' Ajouter une initialisation quelconque après l'appel InitializeComponent().
        ' Remember to hook up the event that will notify the form when the user selects a letter

        AddHandler MlRuntime.MlRuntime.LanguageChanged, AddressOf ml_UpdateControls

    End Sub

    Private Sub Form_Connexion_Disposed(sender As Object, e As System.EventArgs) Handles MyBase.Disposed
        'If we ever get disposed, make sure we unhook from the event.
        RemoveHandler MlRuntime.MlRuntime.LanguageChanged, AddressOf ml_UpdateControls
    End Sub

    ''' <summary>
    ''' Reloads each caption from the form's resource file. ComponentResourceManager.GetString uses
    ''' the current UI culture, so the text follows the chosen language. Label_etape is also reset
    ''' to its resource text, which replaces any progress message shown there.
    ''' </summary>
    Protected Overridable Sub ml_UpdateControls()


        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(Form_Connexion))

        Me.Text = resources.GetString("$this.Text")

        Button_Connexion.Text = resources.GetString("Button_Connexion.Text")

        Button_copier.Text = resources.GetString("Button_copier.Text")

        Label_Clé_logiciel.Text = resources.GetString("Label_Clé_logiciel.Text")

        Label_etape.Text = resources.GetString("Label_etape.Text")

        Label_mon_compte.Text = resources.GetString("Label_mon_compte.Text")

        Label_Texte_Mail.Text = resources.GetString("Label_Texte_Mail.Text")

        LinkLabel_Creation_compte_utilisateur.Text = resources.GetString("LinkLabel_Creation_compte_utilisateur.Text")


    End Sub


    ''' <summary>
    ''' Opens the language selector and disposes it once the call returns. This form's captions
    ''' change only through ml_UpdateControls.
    ''' </summary>
    Private Sub Button_Language_Click(sender As Object, e As EventArgs) Handles Button_Language.Click

        Dim frm = New SelectLanguage
        frm.LoadSettingsAndShow(True)
        frm.Dispose()
        frm = Nothing

    End Sub

#End Region

    ''' <summary>
    ''' Validates the local licence file, which has three lines: a check value, the encrypted email
    ''' and the encrypted expiry date. Returns True only when the key encrypts to the first line,
    ''' the email encrypts to the second and the decrypted date is still ahead. Every failure shows
    ''' a message, deletes the file and returns False.
    ''' </summary>
    Private Function Licence_local() As Boolean

        Dim class_dranero_apli = New Class_Logiciel_DRANERO_Brasanix

        Licence_local = False

        Dim string_check As String
        Dim string_cryptage As String
        Dim string_cryptage_check As String
        Dim string_email_cryptage As String

        Dim string_date As String
        Dim string_date_cryptage As String

        string_check = ""
        string_cryptage = ""
        string_date_cryptage = ""


        Try
            ' If the read fails, the strings keep their empty defaults and the comparisons below
            ' fail. ReadLine also returns Nothing when the file has fewer lines.
            Dim objReader As New StreamReader(class_dranero_apli.Path_myplsbrasanix_LICENCE)
            string_check = objReader.ReadLine
            string_cryptage = objReader.ReadLine
            string_date_cryptage = objReader.ReadLine
            objReader.Close()
        Catch
            MsgBox("Une erreur est survenue au cours de l'accès en lecture du fichier ")
        End Try

        string_cryptage_check = AES_Encrypt(TextBox_Key.Text, "YOUR_LICENCE_KEY_SECRET")
        ' Spaces are stripped first, so "a b@x" and "ab@x" encrypt the same way. The key text
        ' itself serves as the password.
        string_email_cryptage = AES_Encrypt(Replace(TextBox_Email.Text, " ", ""), TextBox_Key.Text)
        ' AES_Decrypt returns Nothing on any failure, such as a third line that is not valid
        ' Base64.
        string_date = AES_Decrypt(string_date_cryptage, "YOUR_LICENCE_DATE_SECRET")

        If string_cryptage_check = string_check Then

            If string_email_cryptage = string_cryptage Then

                Dim date_limite As Date

                Try
                    ' The implicit String-to-Date conversion uses the current culture. A string
                    ' that does not parse throws here and falls into the Catch below, which treats
                    ' the file as invalid.
                    date_limite = string_date
                    Dim date_jour As Date = Date.Now

                    ' The comparison is strict, so the licence stops being valid at the stored
                    ' instant itself.
                    If date_jour < date_limite Then
                        'OK
                        Licence_local = True
                    Else
                        MsgBox("Licence expiré", MsgBoxStyle.Information, "DRANERO-BrasaNix")
                        Try
                            File.Delete(class_dranero_apli.Path_myplsbrasanix_LICENCE)
                        Catch
                        End Try
                        Exit Function
                    End If
                Catch
                    MsgBox("Fichier licence non valide", MsgBoxStyle.Information, "DRANERO-BrasaNix")
                    Try
                        File.Delete(class_dranero_apli.Path_myplsbrasanix_LICENCE)
                    Catch
                    End Try
                    Exit Function
                End Try

            Else
                MsgBox("Fichier licence non valide", MsgBoxStyle.Information, "DRANERO-BrasaNix")
                Try
                    File.Delete(class_dranero_apli.Path_myplsbrasanix_LICENCE)
                Catch
                End Try
                Exit Function
            End If

        Else

            MsgBox("Fichier licence non valide", MsgBoxStyle.Information, "DRANERO-BrasaNix")

            Try
                File.Delete(class_dranero_apli.Path_myplsbrasanix_LICENCE)
            Catch
            End Try

            Exit Function

        End If


    End Function

    ''' <summary>
    ''' Builds a 32-byte key from the MD5 hash of the ASCII password and encrypts the ASCII input in
    ''' ECB mode, returning Base64. Any exception returns Nothing. Characters outside ASCII become
    ''' '?' before hashing or encrypting.
    ''' </summary>
    Function AES_Encrypt(ByVal input As String, ByVal pass As String) As String
        Dim AES As New System.Security.Cryptography.RijndaelManaged
        Dim Hash_AES As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim encrypted As String = ""
        Try
            Dim hash(31) As Byte
            Dim temp As Byte() = Hash_AES.ComputeHash(System.Text.ASCIIEncoding.ASCII.GetBytes(pass))
            Array.Copy(temp, 0, hash, 0, 16)
            ' This second copy starts at 15, so key bytes 0 to 14 are hash bytes 0 to 14, bytes 15
            ' to 30 are hash bytes 0 to 15, and byte 31 stays zero. AES_Decrypt must build the key
            ' the same way.
            Array.Copy(temp, 0, hash, 15, 16)
            AES.Key = hash
            AES.Mode = Security.Cryptography.CipherMode.ECB
            Dim DESEncrypter As System.Security.Cryptography.ICryptoTransform = AES.CreateEncryptor
            Dim Buffer As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(input)
            encrypted = Convert.ToBase64String(DESEncrypter.TransformFinalBlock(Buffer, 0, Buffer.Length))
            Return encrypted
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reverses AES_Encrypt using the same key layout. Bad Base64, a wrong password or bad padding
    ''' makes TransformFinalBlock or FromBase64String throw, and the function then returns Nothing.
    ''' </summary>
    Function AES_Decrypt(ByVal input As String, ByVal pass As String) As String
        Dim AES As New System.Security.Cryptography.RijndaelManaged
        Dim Hash_AES As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim decrypted As String = ""
        Try
            Dim hash(31) As Byte
            Dim temp As Byte() = Hash_AES.ComputeHash(System.Text.ASCIIEncoding.ASCII.GetBytes(pass))
            Array.Copy(temp, 0, hash, 0, 16)
            Array.Copy(temp, 0, hash, 15, 16)
            AES.Key = hash
            AES.Mode = Security.Cryptography.CipherMode.ECB
            Dim DESDecrypter As System.Security.Cryptography.ICryptoTransform = AES.CreateDecryptor
            Dim Buffer As Byte() = Convert.FromBase64String(input)
            decrypted = System.Text.ASCIIEncoding.ASCII.GetString(DESDecrypter.TransformFinalBlock(Buffer, 0, Buffer.Length))
            Return decrypted
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' When no licence file exists yet, lets the user pick one and copies it into place,
    ''' overwriting any existing file. Licence_local then decides whether the form closes with OK.
    ''' </summary>
    Private Sub Button_local_lience_Click(sender As Object, e As EventArgs) Handles Button_local_lience.Click

        'lien vers fichier local
        Dim class_dranero_apli = New Class_Logiciel_DRANERO_Brasanix

        If File.Exists(class_dranero_apli.Path_myplsbrasanix_LICENCE) = False Then

            MsgBox("Merci de prendre contact avec dranero-brasanix : contact@vendor.example, pour création d'une licence local", MsgBoxStyle.Information, "DRANERO-BrasaNix")

            Dim rep = OpenFileDialog_Licence.ShowDialog

            ' The value 1 is DialogResult.OK, so a cancelled dialog skips the copy.
            If rep = 1 Then
                Try

                    My.Computer.FileSystem.CopyFile(OpenFileDialog_Licence.FileName, class_dranero_apli.Path_myplsbrasanix_LICENCE, True)
                    MsgBox("Fichier Importé", MsgBoxStyle.Information, "DRANERO-BrasaNix")

                Catch ex As Exception

                    ' A failed copy leaves without validating anything.
                    Exit Sub
                End Try

            End If

        End If


        If Licence_local() = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' When Class_DRANERO.Verification_key(True) succeeds, this records through bool_KEY_USB that
    ''' the USB key check passed and closes with OK. On failure the form closes without DialogResult
    ''' being set to OK.
    ''' </summary>
    Private Sub Button_Licence_USB_Click(sender As Object, e As EventArgs) Handles Button_Licence_USB.Click

        Dim classe_verification_dongle As New Class_DRANERO

        If classe_verification_dongle.Verification_key(True) = True Then
            Form_DRANERO_BrasaNix.bool_KEY_USB = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            Me.Close()
        End If


    End Sub

End Class
