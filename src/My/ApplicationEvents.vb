Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Vérifie le fichier INI puis montre Form_Connexion : toute autre réponse que OK ferme le logiciel.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim Fichier_INI As New Class_Fichier_Ini
            Fichier_INI.Verification_Fichier_INI()

            Using Connexion As New Form_Connexion
                If Connexion.ShowDialog() <> DialogResult.OK Then
                    e.Cancel = True
                End If
            End Using
        End Sub

    End Class

End Namespace
