Public Class Form_Select_Layer

    ''' <summary>
    ''' Liste les calques du dessin dans CheckedListBox1. Avec Bool_check_en_fonction_affichage, un
    ''' calque est coché quand il est allumé et libéré (ce que le bouton OK applique); sinon tout
    ''' est décoché.
    ''' </summary>
    Public Sub Load_DB(ByRef db As Teigha.DatabaseServices.Database, ByVal Bool_check_en_fonction_affichage As Boolean)
        CheckedListBox1.Items.Clear()
        Using Trans As Teigha.DatabaseServices.Transaction = db.TransactionManager.StartTransaction
            Using LayerTable As Teigha.DatabaseServices.LayerTable = Trans.GetObject(db.LayerTableId, Teigha.DatabaseServices.OpenMode.ForRead)
                For Each ObjId As Teigha.DatabaseServices.ObjectId In LayerTable
                    Using TableRecord As Teigha.DatabaseServices.LayerTableRecord = Trans.GetObject(ObjId, Teigha.DatabaseServices.OpenMode.ForRead)
                        Dim bool_etat As Boolean = Bool_check_en_fonction_affichage AndAlso Not TableRecord.IsOff AndAlso Not TableRecord.IsFrozen
                        CheckedListBox1.Items.Add(TableRecord.Name, bool_etat)
                    End Using
                Next
            End Using
            Trans.Commit()
        End Using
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
