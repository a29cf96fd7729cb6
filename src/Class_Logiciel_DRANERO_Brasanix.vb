''' <summary>
''' Chemins des fichiers du logiciel dans le dossier de l'utilisateur (paramètres, licence).
''' </summary>
Public Class Class_Logiciel_DRANERO_Brasanix
    Public ReadOnly Path_Dossier_User As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "DRANERO-BrasaNix")
    Public ReadOnly Path_myplsbrasanix_ini As String = IO.Path.Combine(Path_Dossier_User, "myplsbrasanix.ini")
    Public ReadOnly Path_myplsbrasanix_LICENCE As String = IO.Path.Combine(Path_Dossier_User, "myplsbrasanix.lic")
    Public ReadOnly Path_Temp_Licence_XML As String = IO.Path.Combine(Path_Dossier_User, "Temp_Licence.xml")
    Public ReadOnly Path_Fichier_Licence_XML As String = IO.Path.Combine(Path_Dossier_User, "Licence.xml")
    ''' <summary>
    ''' Crée le dossier de l'utilisateur et y copie le fichier de paramètres par défaut s'il manque.
    ''' </summary>
    Public Sub Verification_Dossier_User()
        IO.Directory.CreateDirectory(Path_Dossier_User)
        If Not IO.File.Exists(Path_myplsbrasanix_ini) Then
            Dim Path_Modele As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Modeles", "myplsbrasanix.ini")
            IO.File.Copy(Path_Modele, Path_myplsbrasanix_ini)
        End If
    End Sub
End Class
