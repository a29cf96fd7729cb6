''' <summary>
''' The main form's default instance, reached behind the licence: created directly,
''' never through Form_Connexion. Use it only inside Ui.Executer.
''' </summary>
Public Module Principal

    Public Function Forme() As Form_DRANERO_BrasaNix
        Dim F As Form_DRANERO_BrasaNix = NomenclaturesDWG.My.MyProject.Forms.Form_DRANERO_BrasaNix
        ' The settings file that Load reads is made first, as the start does.
        If Not F.Visible Then Call New Class_Fichier_Ini().Verification_Fichier_INI() : F.Show()
        Return F
    End Function

    ''' <summary>Opens a drawing through Fichier > Ouvrir, the save prompt of a modified drawing answered No.</summary>
    Public Sub Ouvrir(Chemin As String)
        Ui.Cliquer("No")
        Ui.Executer(Sub() Forme().Open_DWG(True))
        Ui.Fichier(Chemin)
        Ui.Executer(Sub() Forme().OuvrirToolStripMenuItem.PerformClick())
    End Sub

End Module
