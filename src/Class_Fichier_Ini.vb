''' <summary>
''' Class permettant de gérer la lecture/écriture du ficheir INI XML
''' </summary>
Public Class Class_Fichier_Ini
    Public Myclass_logiciel As New Class_Logiciel_DRANERO_Brasanix
    ''' <summary>
    ''' Permet de vérifier si le fichier INI existe et dans le cas ou il est corrompu il est supprimé et remplacé par un nouveau
    ''' </summary>
    Sub Verification_Fichier_INI()
        Dim xmlDoc As New Xml.XmlDocument
        Try
            ' Any load error leads to deletion, not only malformed XML.
            xmlDoc.Load(Myclass_logiciel.Path_myplsbrasanix_ini)
        Catch ex As Exception
            Try
                ' Errors from the delete are ignored, for example when the file does not exist, so
                ' the check always goes on to Verification_Dossier_User.
                IO.File.Delete(Myclass_logiciel.Path_myplsbrasanix_ini)
            Catch
            End Try
            Dim Nouveau_Logiciel As New Class_Logiciel_DRANERO_Brasanix
            Nouveau_Logiciel.Verification_Dossier_User()

        End Try
    End Sub
    ''' <summary>
    ''' Permet de lire une valeur dans le fichier INI
    ''' </summary>
    ''' <param name="Str_NOEUD">Correspont au nom du noeud du fichier XML</param>
    ''' <param name="Str_Name_Valeur">Correspond au nom de la donnée à importer qui est contenu dans le noeud</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Function_Read_Valeur_Fichier_INI_XML(Str_NOEUD As String, Str_Name_Valeur As String) As String
        ' An empty string is returned when no child with this name is found in any matching node.
        Dim Out_Str_Value As String = ""
        Dim xmlDoc As New Xml.XmlDocument
        Try
            xmlDoc.Load(Myclass_logiciel.Path_myplsbrasanix_ini)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Out_Str_Value
        End Try
        'récupération de la liste des noeud racine
        Dim nodeList As Xml.XmlNodeList = xmlDoc.DocumentElement.GetElementsByTagName(Str_NOEUD)
        'cette boucle va parcourir tous les noeuds 
        For Each node In nodeList
            'Cette boucle va parcourir tous les enfants du noeud trouvé
            For Each item In node.ChildNodes
                'Si la valeur du nom contenu dans le noeud correspond à celui rechercher
                If item.LocalName = Str_Name_Valeur Then
                    'Alors la valeur out est sortie
                    Out_Str_Value = item.InnerText
                    ' This leaves only the inner loop. The outer loop goes on, so when several
                    ' nodes match, the last match wins.
                    Exit For
                End If
            Next
        Next
        Return Out_Str_Value
    End Function
    ''' <summary>
    ''' Permet d'écrire une valeur dans un noeud du fichier INI
    ''' </summary>
    ''' <param name="Str_NOEUD">Correspont au nom du noeud du fichier XML</param>
    ''' <param name="Str_Name_Valeur">Correspond au nom de la donnée à exporter qui est contenu dans le noeud</param>
    ''' <param name="Str_Valeur">Contient la valeur qui sera exportée</param>
    ''' <remarks></remarks>
    Sub Function_Save_Valeur_Fichier_INI_XML(Str_NOEUD As String, Str_Name_Valeur As String, Str_Valeur As String)
        Dim xmlDoc As New Xml.XmlDocument
        xmlDoc.Load(Myclass_logiciel.Path_myplsbrasanix_ini)
        'récupération de la liste des noeud racine
        Dim nodeList As Xml.XmlNodeList = xmlDoc.DocumentElement.GetElementsByTagName(Str_NOEUD)
        'cette boucle va parcourir tous les noeuds
        For Each node In nodeList
            'Cette boucle va parcourir tous les enfants du noeud trouvé
            For Each item As Xml.XmlElement In node.ChildNodes
                'Si le noeud correspond à celui rechercher
                If item.LocalName = Str_Name_Valeur Then
                    'Alors la valeur est écrite dans le fichier
                    item.InnerText = Str_Valeur
                    ' This leaves only the inner loop, so a matching child is updated in every
                    ' node with this name.
                    Exit For
                End If
            Next
        Next
        ' The file is rewritten even when nothing matched. No missing node or child is ever
        ' created here.
        xmlDoc.Save(Myclass_logiciel.Path_myplsbrasanix_ini)
    End Sub
    ''' <summary>
    ''' Permet d'écrire le contenu d'une liste box dans le fichier INI
    ''' </summary>
    ''' <param name="Str_NOEUD">Correspont au nom du noeud du fichier XML</param>
    ''' <param name="MyListBox">Listbox a importer le contenu dans le ficheir INI</param>
    ''' <remarks></remarks>
    Sub Function_Save_Listbox_Fichier_INI_XML(Str_NOEUD As String, MyListBox As ListBox)
        Dim xmlDoc As New Xml.XmlDocument

        xmlDoc.Load(Myclass_logiciel.Path_myplsbrasanix_ini)
        'récupération de la liste des noeud racine
        Dim nodeList As Xml.XmlNodeList = xmlDoc.DocumentElement.GetElementsByTagName(Str_NOEUD)
        Dim i As Integer = 0
        'on supprime tout les elements correspondant au nom du surnom present dans la liste box
        'cette boucle va parcourir tous les noeuds
        For Each node As Xml.XmlElement In nodeList
            node.RemoveAll()
        Next
        For i = 0 To MyListBox.Items.Count - 1
            ' The element name does not matter for reading, because the read routine takes every
            ' child whatever its name.
            Dim noeud As Xml.XmlElement = xmlDoc.CreateElement("DRANERO-VALEUR")
            noeud.InnerText = MyListBox.Items(i)
            ' Children are appended only to the first node named Str_NOEUD. If that node is
            ' absent, Item(0) returns Nothing and the append throws.
            nodeList.Item(0).AppendChild(noeud)
        Next
        xmlDoc.Save(Myclass_logiciel.Path_myplsbrasanix_ini)
    End Sub
    ''' <summary>
    ''' Permet d'écrire le contenu d'un fichier INI dans un listbox
    ''' </summary>
    ''' <param name="Str_NOEUD">Contient le nom du noeud à lire</param>
    ''' <param name="MyListBox">Listbox d'entrée pour importer le contenu du fichier ini</param>
    ''' <remarks></remarks>
    Sub Function_Read_Listbox_Fichier_INI_XML(Str_NOEUD As String, ByRef MyListBox As ListBox)
        ' The listbox is cleared before loading. When the node is missing, the listbox ends up
        ' empty rather than keeping old items.
        MyListBox.Items.Clear()
        Dim xmlDoc As New Xml.XmlDocument
        xmlDoc.Load(Myclass_logiciel.Path_myplsbrasanix_ini)
        'récupération de la liste des noeud racine
        Dim nodeList As Xml.XmlNodeList = xmlDoc.DocumentElement.GetElementsByTagName(Str_NOEUD)

        Dim xmlNode As Xml.XmlElement
        'cette boucle va parcourir tous les noeuds
        For Each xmlNode In nodeList
            For Each item In xmlNode.ChildNodes
                ' Items from all nodes with this name are added in document order.
                MyListBox.Items.Add(item.InnerText)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Permet de savoir si un noeud est existant dans le fichier INI
    ''' </summary>
    ''' <param name="Str_NOEUD">Correspont au nom du noeud du fichier XML</param>
    ''' <param name="Str_Name_Valeur">Correspond au nom de la donnée à importer qui est contenu dans le noeud</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Function_Bool_Valeur_Fichier_INI_XML(Str_NOEUD As String, Str_Name_Valeur As String) As Boolean
        Dim Out_Bool_Value As Boolean = False
        Dim xmlDoc As New Xml.XmlDocument
        Try
            xmlDoc.Load(Myclass_logiciel.Path_myplsbrasanix_ini)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Out_Bool_Value
        End Try
        'récupération de la liste des noeud racine
        Dim nodeList As Xml.XmlNodeList = xmlDoc.DocumentElement.GetElementsByTagName(Str_NOEUD)
        'cette boucle va parcourir tous les noeuds 
        For Each node In nodeList
            'Cette boucle va parcourir tous les enfants du noeud trouvé
            For Each item In node.ChildNodes
                'Si la valeur du nom contenu dans le noeud correspond à celui rechercher
                If item.InnerText = Str_Name_Valeur Then
                    'Alors la valeur out est sortie
                    Out_Bool_Value = True
                    ' One match is enough. Later nodes cannot set the result back to False.
                    Exit For
                End If
            Next
        Next
        Return Out_Bool_Value
    End Function
    Sub Function_Save_DATAGRDIVEIW_Fichier_INI_XML(Str_NOEUD As String, MyDatagridview As DataGridView)
        Dim xmlDoc As New Xml.XmlDocument

        xmlDoc.Load(Myclass_logiciel.Path_myplsbrasanix_ini)
        'récupération de la liste des noeud racine
        Dim nodeList As Xml.XmlNodeList = xmlDoc.DocumentElement.GetElementsByTagName(Str_NOEUD)
        Dim i As Integer = 0
        'cette boucle va parcourir tous les noeuds
        For Each node As Xml.XmlElement In nodeList
            node.RemoveAll()
        Next
        For i = 0 To MyDatagridview.RowCount - 1
            For j = 0 To MyDatagridview.ColumnCount - 1
                ' Each cell becomes one element named "ROW" + row index + "-" + column index, for
                ' example "ROW4-2". The prefix is needed because an XML element name cannot start
                ' with a digit. The open routine parses this exact pattern back.
                Dim noeud As Xml.XmlElement = xmlDoc.CreateElement("ROW" & i & "-" & j)
                noeud.InnerText = MyDatagridview.Item(j, i).Value
                ' Every cell goes under the first matching node only. Any other nodes with the
                ' same name stay empty.
                nodeList.Item(0).AppendChild(noeud)
            Next
        Next
        xmlDoc.Save(Myclass_logiciel.Path_myplsbrasanix_ini)
        ' The success message is shown only after Save returns. A failed Load or Save throws
        ' before it is reached.
        MsgBox(Prompt:=My.Resources.Enregistrement_réussi, Buttons:=MsgBoxStyle.Information, Title:=My.Resources.DRANERO_BrasaNix)
    End Sub
    Sub Function_Open_DATAGRDIVEIW_Fichier_INI_XML(Str_NOEUD As String, ByRef MyDatagridview As DataGridView)

        Dim xmlDoc As New Xml.XmlDocument
        xmlDoc.Load(Myclass_logiciel.Path_myplsbrasanix_ini)
        'récupération de la liste des noeud racine
        Dim nodeList As Xml.XmlNodeList = xmlDoc.DocumentElement.GetElementsByTagName(Str_NOEUD)
        Dim i As Integer = 0
        Dim xmlNode As Xml.XmlElement

        'cette boucle va parcourir tous les noeuds
        For Each xmlNode In nodeList
            'Cette boucle va parcourir tous les enfants du noeud trouvé
            For Each item As Xml.XmlElement In xmlNode.ChildNodes

                Dim Str_Valeur As String = item.InnerText
                Dim Str_ROW_Number As String = item.Name
                Dim str_Ligne As String = ""
                Dim str_Colonne As String = ""
                str_Ligne = Replace(Str_ROW_Number, "ROW", "")
                ' Mid is 1-based and IndexOf is 0-based, so the dash position is the length of the
                ' row part. Example: "ROW12-3" becomes "12-3", the dash is at 2, Mid(…, 1, 2)
                ' gives row "12", and removing "ROW12-" leaves column "3".
                str_Ligne = Mid(str_Ligne, 1, str_Ligne.IndexOf("-"))
                str_Colonne = Replace(Str_ROW_Number, "ROW" & str_Ligne & "-", "")
                Dim Nb_L As Integer = CInt(str_Ligne)
                ' One row is added only when Nb_L equals RowCount. Rows written by the save
                ' routine arrive in ascending order, so the grid grows one row at a time.
                If MyDatagridview.RowCount - 1 < Nb_L Then
                    For k = 0 To MyDatagridview.RowCount - Nb_L
                        MyDatagridview.Rows.Add()
                    Next k
                End If

                Dim Num_colonne As Integer = 0
                Dim Is_no_number_colonne As Boolean = False
                ' A numeric column part is used as an index. Any other part is used as a column
                ' name. The save routine always writes numeric indexes.
                Try
                    Num_colonne = CInt(str_Colonne)
                Catch
                    Is_no_number_colonne = True
                End Try

                If Is_no_number_colonne = False Then
                    MyDatagridview.Item(Num_colonne, Nb_L).Value = Str_Valeur
                Else
                    MyDatagridview.Item(str_Colonne, Nb_L).Value = Str_Valeur
                End If

            Next
        Next

    End Sub
End Class
