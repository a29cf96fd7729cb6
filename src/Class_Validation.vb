Imports System.Windows.Forms
Imports System.Globalization.DaylightTime
Imports System.Net

Public Class Class_Validation

    ''' <summary>
    ''' Second key for Function_Bool_Valider_Key: the 16-character machine number is coded first
    ''' with a literal key and then again with this value.
    ''' </summary>
    Private Str_Key_Logiciel As String = "SOFTWARE_KEY_PLACEHOLDER"
    Private Str_Key_MAIL As String = "MAIL_KEY_PLACEHOLDER"
    Private Int_Nombre_de_jour As Integer = 7

    Private Str_Nom_dll As String = "DRANERO BrasaNix.exe"
    Private Str_Key_Secour As String = "FALLBACK_KEY_PLACEHOLDER"
    Private str_nom_logiciel As String = "Nomenclatures-DWG"

    ''' <summary>
    ''' Shared scratch state between the two text coders and codage/decodage/convertit. The caller
    ''' sets code, cle and lect, then codage or decodage writes i and lettre. This makes the coders
    ''' non-reentrant. The loop counter i declared inside each coder is a separate local, not this
    ''' field.
    ''' </summary>
    Private i As Integer
    Private code As String
    Private lect As Char
    Private lettre As Char
    Private cle As Char

    ''' <summary>
    ''' ANSI variant of the kernel32 volume query; the serial number, maximum component length and
    ''' file-system flags come back through the ByRef integers.
    ''' </summary>
    Private Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String,
        ByVal lpVolumeNameBuffer As String,
        ByVal nVolumeNameSize As Integer,
        ByRef lpVolumeSerialNumber As Integer,
        ByRef lpMaximumComponentLength As Integer,
        ByRef lpFileSystemFlags As Integer,
        ByVal lpFileSystemNameBuffer As String,
        ByVal nFileSystemNameSize As Integer) As Integer


    ''' <summary>
    ''' Verification_Logiciel and Function_verification_Black_liste only ever return Key_Bloqué or
    ''' Key_OK; Aucune_valeur is just the starting value.
    ''' </summary>
    Public Enum Etat_Licence
        Aucune_valeur = 0
        Key_Bloqué = 1
        Key_OK = 2
    End Enum
    ''' <summary>
    ''' Returns True unless a newer version is announced and the user chooses to open the download
    ''' link, in which case it returns False. Any network or parsing error is swallowed and leaves
    ''' the result True, so an offline machine is never stopped here.
    ''' </summary>
    Public Function Function_Verification_Version_OK(ByVal Str_Version As String) As Boolean
        Function_Verification_Version_OK = True
        Try
            Dim Mon_web_Client As New Net.WebClient
            Dim Str_test_connexion As New RichTextBox
            Function_Verification_Version_OK = True
            Try

                Dim v_Adress_DRANERO = "http://www.vendor.example/Applications/Logiciel/" & str_nom_logiciel & "/Version.txt"

                ' The RichTextBox holds the downloaded text after line feeds become CR+LF. The
                ' comparison below uses its Text, so any difference at all, trailing line breaks
                ' included, counts as a new version.
                Str_test_connexion.Text = Mon_web_Client.DownloadString(v_Adress_DRANERO).Replace(Convert.ToChar(10), vbNewLine)
                Mon_web_Client.Dispose()
                If Str_Version <> Str_test_connexion.Text Then
                    Dim rep = MsgBox(My.Resources.Une_nouvelle_version_est_dispo, MsgBoxStyle.YesNo, My.Resources.DRANERO_BrasaNix_Mise_à_jour)
                    If rep = MsgBoxResult.Yes Then
                        Process.Start("http://www.vendor.example/Applications/Logiciel/" & str_nom_logiciel & "/DRANERO-BrasaNix-" & str_nom_logiciel & ".zip")
                        Function_Verification_Version_OK = False
                    End If
                End If
            Catch
            End Try
        Catch
        End Try
    End Function
    ''' <summary>
    ''' Delegates entirely to the blacklist check. Because both branches assign a value, the result
    ''' is Key_Bloqué or Key_OK and never Aucune_valeur.
    ''' </summary>
    Public Function Verification_Logiciel(Str_mail As String, Str_key As String) As Etat_Licence
        Verification_Logiciel = Etat_Licence.Aucune_valeur

        If Function_verification_Black_liste(Str_key, Str_mail) = Etat_Licence.Key_Bloqué Then
            Verification_Logiciel = Etat_Licence.Key_Bloqué
            Exit Function
        Else
            Verification_Logiciel = Etat_Licence.Key_OK
        End If

    End Function
    ''' <summary>
    ''' Fills a grid from the temporary licence XML. Each child of every element named Str_NOEUD
    ''' encodes its cell in its own tag name as ROW&lt;n&gt;-&lt;column&gt;. The grid must already
    ''' have a column with that name.
    ''' </summary>
    Public Sub Function_Open_DATAGRDIVEIW_Fichier_INI_XML(ByVal Str_NOEUD As String, ByRef MyDatagridview As System.Windows.Forms.DataGridView)
        Dim Mon_document_XML As New Xml.XmlDocument
        Dim Mon_chemin_fichier_INI As New Class_Logiciel_DRANERO_Brasanix
        Mon_document_XML.Load(Mon_chemin_fichier_INI.Path_Temp_Licence_XML)
        Dim Mon_noeud_XML = Mon_document_XML.DocumentElement.GetElementsByTagName(Str_NOEUD)
        Dim bool_premiere_ligne As Boolean = False
        Dim int_rangée As Integer = 0

        For Each xnd As Xml.XmlElement In Mon_noeud_XML
            For Each nod As Xml.XmlElement In xnd.ChildNodes
                Dim str_valeur As String = nod.InnerText
                Dim str_valeur_clef As String = nod.Name
                Dim str_valeur_ROW As String = ""
                Dim str_valeur_colonne As String = ""
                ' Example: tag "ROW3-Nom" becomes "3-Nom" here. IndexOf("-") is 1, so Mid gives
                ' row "3", and removing "ROW3-" leaves column "Nom". A tag with no dash makes
                ' IndexOf return -1 and Mid throws.
                str_valeur_ROW = Replace(str_valeur_clef, "ROW", "")
                str_valeur_ROW = Mid(str_valeur_ROW, 1, str_valeur_ROW.IndexOf("-"))

                str_valeur_colonne = Replace(str_valeur_clef, "ROW" & str_valeur_ROW & "-", "")
                ' Implicit string-to-integer conversion; a non-numeric row part throws.
                Dim int_valeur_ROW As Integer = str_valeur_ROW
                ' Rows are added only when the parsed row index lies past the grid's last row; the
                ' number added is derived from RowCount minus that index.
                If (MyDatagridview.RowCount - 1) < int_valeur_ROW Then
                    For i As Integer = 0 To (MyDatagridview.RowCount - int_valeur_ROW)
                        MyDatagridview.Rows.Add()
                    Next
                End If
                MyDatagridview.Item(str_valeur_colonne, int_valeur_ROW).Value = str_valeur
            Next
        Next

    End Sub
    ''' <summary>
    ''' Clears the list, then adds the inner text of every child of every element named Str_NOEUD in
    ''' the temporary licence XML, in document order. The children are late-bound, so text and
    ''' comment nodes are added too.
    ''' </summary>
    Public Sub Function_Read_Listbox_Fichier_XML(ByVal Str_NOEUD As String, ByRef MyListBox As System.Windows.Forms.ListBox)
        MyListBox.Items.Clear()
        Dim Mon_document_XML As New Xml.XmlDocument
        Dim Mon_chemin_fichier_INI As New Class_Logiciel_DRANERO_Brasanix
        Mon_document_XML.Load(Mon_chemin_fichier_INI.Path_Temp_Licence_XML)
        Dim Mon_noeud_XML = Mon_document_XML.DocumentElement.GetElementsByTagName(Str_NOEUD)
        Dim int_rangée As Integer = 0
        For Each xnd As Xml.XmlElement In Mon_noeud_XML
            For Each nod As Object In xnd.ChildNodes
                MyListBox.Items.Add(nod.InnerText)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Starts as Key_Bloqué so that every path not explicitly cleared blocks. A successful download
    ''' means a blacklist file exists for this key: execution falls through to the blocking message,
    ''' which shows the downloaded text. A failure whose message contains "404" means the key is not
    ''' listed. Any other failure, such as no connection, also blocks.
    ''' </summary>
    Public Function Function_verification_Black_liste(ByVal Str_Key As String, ByVal Str_Mail As String) As Etat_Licence
        Function_verification_Black_liste = Etat_Licence.Key_Bloqué
        Dim Mon_web_Client As New Net.WebClient
        Dim v_str_message_Connexion As String
        Try

            Dim v_Adress_Key_Blacklist As String = "http://www.vendor.example/Applications/BlackListe/" & str_nom_logiciel & "/" & Str_Key & ".DRANERO"

            v_str_message_Connexion = Mon_web_Client.DownloadString(v_Adress_Key_Blacklist).Replace(Convert.ToChar(10), vbNewLine)
            Mon_web_Client.Dispose()


        Catch ex As Exception
            If InStr(ex.Message, "404") <> 0 Then
                ' On the 404 path the client was never disposed, because Dispose above only runs
                ' after a successful download, so it can be reused for this request. The request
                ' sends key and mail in the URL path; its reply and any error are ignored.
                Function_verification_Black_liste = Etat_Licence.Key_OK
                Try
                    Dim v_Adress_Message_Connexion As String = "http://www.vendor.example/Applications/INFORMATIONS/" & str_nom_logiciel & "/" & Str_Key & "/" & Str_Mail

                    v_str_message_Connexion = Mon_web_Client.DownloadString(v_Adress_Message_Connexion).Replace(Convert.ToChar(10), vbNewLine)
                    Mon_web_Client.Dispose()
                Catch
                End Try
                Exit Function

            Else
                MsgBox(My.Resources.Impossible_de_se_connecter_au_, MsgBoxStyle.Information, My.Resources.DRANERO_BRASANIX_Connexion_erreur)
                Function_verification_Black_liste = Etat_Licence.Key_Bloqué
                Exit Function
            End If

        End Try



        MsgBox(My.Resources.Votre_logiciel_a_été_bloqué_pa & vbNewLine & vbNewLine & My.Resources.Message & vbNewLine & vbNewLine & v_str_message_Connexion.ToString(), MsgBoxStyle.Critical, "DRANERO-BRASANIX")
    End Function
    ''' <summary>
    ''' Sends the feedback text as part of a URL path, with spaces and line feeds turned into
    ''' underscores. Only a failure containing "404" is reported to the user as a successful
    ''' submission; every other outcome is silent.
    ''' </summary>
    Public Sub Function_donner_avis(ByVal Str_Avis As String, ByVal Str_Mail As String)
        Try
            Dim Mon_web_Client As New Net.WebClient
            Try
                Dim Str_Adress_Avis As String = "http://www.vendor.example/Applications/Avis/" & str_nom_logiciel & "/" & Str_Mail & "/" & Replace(Str_Avis, " ", "_")
                Str_Adress_Avis = Replace(Str_Adress_Avis, vbLf, "_")

                Dim v_str_message_Connexion = Mon_web_Client.DownloadString(Str_Adress_Avis).Replace(Convert.ToChar(10), vbNewLine)
                Mon_web_Client.Dispose()

            Catch ex As Exception
                If InStr(ex.Message, "404") <> 0 Then
                    MsgBox(My.Resources.Demande_envoyée_Votre_demande_ & Str_Mail, MsgBoxStyle.Information, My.Resources.DRANERO_BrasaNix_Avis_Questions)
                    Str_Avis = ""
                End If
            End Try
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when any child of any MAIL element in the temporary licence XML has exactly
    ''' this inner text. Exit For leaves only the inner loop, but the result is never reset, so one
    ''' match is enough.
    ''' </summary>
    Private Function Function_Validation_Mail(Str_Mail As String) As Boolean
        Function_Validation_Mail = False
        Dim Mon_document_XML As New Xml.XmlDocument
        Dim Mon_chemin_fichier_INI As New Class_Logiciel_DRANERO_Brasanix
        Try
            Mon_document_XML.Load(Mon_chemin_fichier_INI.Path_Temp_Licence_XML)
        Catch ex As Exception
            Str_Mail = False
            Exit Function
        End Try


        Dim Mon_noeud_XML = Mon_document_XML.DocumentElement.GetElementsByTagName("MAIL")

        Dim int_rangée As Integer = 0
        For Each xnd As Object In Mon_noeud_XML
            For Each nod As Object In xnd.ChildNodes
                If nod.InnerText = Str_Mail Then
                    Function_Validation_Mail = True
                    Exit For
                End If
            Next
        Next
    End Function
    ''' <summary>
    ''' Same lookup as the mail check, but against the children of LOGICIEL elements; an unreadable
    ''' or missing file gives False.
    ''' </summary>
    Private Function Function_Validation_KEY_Logiciel(Str_Key As String) As Boolean
        Function_Validation_KEY_Logiciel = False
        Dim Mon_document_XML As New Xml.XmlDocument
        Dim Mon_chemin_fichier_INI As New Class_Logiciel_DRANERO_Brasanix
        Try
            Mon_document_XML.Load(Mon_chemin_fichier_INI.Path_Temp_Licence_XML)
        Catch ex As Exception
            Function_Validation_KEY_Logiciel = False
            Exit Function
        End Try

        Dim Mon_noeud_XML = Mon_document_XML.DocumentElement.GetElementsByTagName("LOGICIEL")

        Dim int_rangée As Integer = 0
        For Each xnd As Object In Mon_noeud_XML
            For Each nod As Object In xnd.ChildNodes
                If nod.InnerText = Str_Key Then
                    Function_Validation_KEY_Logiciel = True
                    Exit For
                End If
            Next
        Next
    End Function
    ''' <summary>
    ''' Unlike the checks above, this reads the main licence file and looks for an element named
    ''' after the key itself. A DATE child is copied into Str_Date. A VALID child equal to "true" in
    ''' any letter case sets True, and the last VALID child seen wins. With no match the result is
    ''' False and Str_Date is left unchanged.
    ''' </summary>
    Private Function Function_Validation_KEY_Application(ByVal Str_Key_AppliCation As String, ByRef Str_Date As String) As Boolean
        Function_Validation_KEY_Application = False
        Dim Mon_document_XML As New Xml.XmlDocument
        Dim Mon_chemin_fichier_INI As New Class_Logiciel_DRANERO_Brasanix
        Try
            Mon_document_XML.Load(Mon_chemin_fichier_INI.Path_Fichier_Licence_XML)
        Catch ex As Exception
            Function_Validation_KEY_Application = False
            Exit Function
        End Try

        Dim Mon_noeud_XML = Mon_document_XML.DocumentElement.GetElementsByTagName(Str_Key_AppliCation)

        Dim int_rangée As Integer = 0
        For Each xnd As Object In Mon_noeud_XML
            For Each nod As Object In xnd.ChildNodes
                If nod.LocalName = "DATE" Then
                    Str_Date = nod.InnerText
                Else
                    If nod.LocalName = "VALID" Then
                        If nod.InnerText.ToString.ToUpper = "TRUE" Then
                            Function_Validation_KEY_Application = True
                        Else
                            Function_Validation_KEY_Application = False
                        End If
                    End If

                End If
            Next
        Next
    End Function

    ''' <summary>
    ''' The file is opened in append mode after the delete attempt, so it contains only Str_texte
    ''' when the delete succeeded or the file was absent. Encoding.Default is the system ANSI code
    ''' page.
    ''' </summary>
    Private Sub Function_Save_Valeur_Fichier_Licence(ByVal Str_texte As String)
        Dim Mon_chemin_fichier_INI As New Class_Logiciel_DRANERO_Brasanix
        Try
            IO.File.Delete(Mon_chemin_fichier_INI.Path_Fichier_Licence_XML)
        Catch
        End Try
        Dim Monfichier As New System.IO.StreamWriter(Mon_chemin_fichier_INI.Path_Fichier_Licence_XML, True, System.Text.Encoding.Default)
        Monfichier.Write(Str_texte)
        Monfichier.Close()
        Monfichier.Dispose()
    End Sub
    ''' <summary>
    ''' Copies the main licence file's text unchanged to the temporary path. The XML readers above
    ''' that load Path_Temp_Licence_XML depend on this copy existing, so it must run before them.
    ''' </summary>
    Public Sub Function_Decode_Fichier_Licence_TEMP()
        Dim Mon_chemin_fichier_INI As New Class_Logiciel_DRANERO_Brasanix
        Dim monStreamReader As New System.IO.StreamReader(Mon_chemin_fichier_INI.Path_Fichier_Licence_XML)
        Dim Str_texte As String = monStreamReader.ReadToEnd
        monStreamReader.Dispose()

        Try
            IO.File.Delete(Mon_chemin_fichier_INI.Path_Temp_Licence_XML)
        Catch
        End Try
        Dim Monfichier As New System.IO.StreamWriter(Mon_chemin_fichier_INI.Path_Temp_Licence_XML, True, System.Text.Encoding.Default)
        Monfichier.Write(Str_texte)
        Monfichier.Close()
        Monfichier.Dispose()
    End Sub
    ''' <summary>
    ''' The key is applied cyclically. With a 5-character text and a 2-character key, k takes the
    ''' values 0,1,0,1,0. The result is built one character at a time through decodage.
    ''' </summary>
    Private Function Function_Str_Décoder_texte(texte As String, str_key As String) As String

        Dim i, k As Integer
        code = str_key
        Function_Str_Décoder_texte = ""

        If texte.Length <> 0 Or code.Length <> 0 Then
            For i = 0 To texte.Length - 1
                If k = code.Length Then k = 0
                cle = code.Substring(k, 1)
                lect = texte.Substring(i, 1)
                decodage()

                Function_Str_Décoder_texte = Function_Str_Décoder_texte + lettre
                k = k + 1
            Next
        End If

    End Function
    ''' <summary>
    ''' Mirror of the decoder's loop, with the same cyclic key index, but each character goes
    ''' through codage.
    ''' </summary>
    Private Function Function_Str_Coder_texte(texte As String, str_key As String) As String

        Dim i, k As Integer
        code = str_key
        Function_Str_Coder_texte = ""

        If texte.Length <> 0 Or code.Length <> 0 Then
            For i = 0 To texte.Length - 1
                If k = code.Length Then k = 0
                cle = code.Substring(k, 1)
                lect = texte.Substring(i, 1)
                codage()
                Function_Str_Coder_texte = Function_Str_Coder_texte + lettre
                k = k + 1
            Next
        End If

    End Function

    Private Sub codage()
        ' Works on character codes in a 246-value range. Example: lect 'A' (65) and cle 'B' (66)
        ' give (64+65) Mod 246 = 129, so lettre is Chr(130).
        i = ((Asc(lect) - 1 + (Asc(cle) - 1)) Mod 246)
        lettre = Chr(i + 1)
    End Sub

    Private Sub decodage()
        ' Subtracts the key code from the text code. Example: lect code 100 with cle 'B' (66)
        ' gives 90-56 = 34, so lettre is Chr(44).
        i = (Asc(lect) - 10) - (Asc(cle) - 10)
        convertit()
        lettre = Chr(i + 10)
    End Sub

    Private Sub convertit()
        ' Wraps a negative difference back into range. Example: lect code 40 with cle 66 gives
        ' -26, which becomes 220, so lettre is Chr(230).
        If (i < 0) Then
            i = i + 246
        End If
    End Sub

    Public Function Function_Bool_File_Existe(strPath As String) As Boolean

        Dim objFSO

        ' Late-bound COM call through the Windows Scripting runtime; objFSO has no declared type.
        objFSO = CreateObject("Scripting.FileSystemObject")

        Function_Bool_File_Existe = False
        If Not objFSO.FileExists(strPath) Then Exit Function
        Function_Bool_File_Existe = True

    End Function
    Private Function Function_Str_Path_Executable() As String
        Dim lenghtMyStr As Integer
        Dim MyStr As String


        ' Drops a trailing "\bin" from the current directory, so "C:\App\bin" becomes "C:\App";
        ' any other directory is returned as is. Remove throws if the directory string is shorter
        ' than four characters.
        lenghtMyStr = IO.Directory.GetCurrentDirectory.Length
        MyStr = IO.Directory.GetCurrentDirectory.Remove(0, lenghtMyStr - 4)

        If MyStr = "\bin" Then
            Function_Str_Path_Executable = IO.Directory.GetCurrentDirectory.Remove(lenghtMyStr - 4, 4)
            Function_Str_Path_Executable = Function_Str_Path_Executable
        Else
            Function_Str_Path_Executable = IO.Directory.GetCurrentDirectory
            Function_Str_Path_Executable = Function_Str_Path_Executable
        End If




    End Function

    ''' <summary>
    ''' Returns a network adapter's physical address as hex text, not a disk number. An address for
    ''' which Class_Fichier_Ini's MAC check returns True is returned first. Otherwise the first
    ''' Ethernet adapter's address is stored under MAC and returned. Errors on a single adapter are
    ''' skipped.
    ''' </summary>
    Private Function Function_Str_Numero_Disque_Durs() As String
        Dim nic As Net.NetworkInformation.NetworkInterface
        Dim realNic As Net.NetworkInformation.IPInterfaceProperties
        Dim nics() As Net.NetworkInformation.NetworkInterface
        Dim ipProperties As Net.NetworkInformation.IPGlobalProperties
        ipProperties = Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()
        nics = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

        Dim ret_text2 As String = String.Empty

        Dim Mon_fichier As New Class_Fichier_Ini

        For Each nic In nics
            realNic = nic.GetIPProperties()
            Try
                Dim Myint As String = nic.Description.Length
                ret_text2 = nic.GetPhysicalAddress().ToString

                If Mon_fichier.Function_Bool_Valeur_Fichier_INI_XML("MAC", ret_text2) Then
                    Function_Str_Numero_Disque_Durs = ret_text2
                    Exit Function
                End If

                If nic.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Ethernet Then
                    Mon_fichier.Function_Save_Valeur_Fichier_INI_XML("MAC", "KEY", ret_text2)
                    Function_Str_Numero_Disque_Durs = ret_text2
                    Exit Function
                End If

            Catch ex As Exception

            End Try
        Next
        ' Reached when no adapter matched or was Ethernet. The last address read, possibly an
        ' empty string, is stored and returned.
        Mon_fichier.Function_Save_Valeur_Fichier_INI_XML("MAC", "KEY", ret_text2)

        Function_Str_Numero_Disque_Durs = ret_text2
    End Function

    Private Function Function_Str_MAIL_CRYPTER(ByVal Str_Mail As String) As String
        Str_Mail = Str_Mail.ToUpper
        Dim int_numero As Integer
        Function_Str_MAIL_CRYPTER = ""
        For i As Integer = 0 To Str_Mail.Length - 1
            Dim myString As Char = Mid(Str_Mail, i + 1, 1)
            int_numero = Asc(myString)
            If int_numero > 64 And int_numero < 90 Then
                Function_Str_MAIL_CRYPTER &= Chr(Asc(myString) + 1)
            End If
        Next
    End Function
    ''' <summary>
    ''' Always builds exactly 16 characters from positions 1 to 16 of the adapter address. A letter
    ''' or digit is kept; any other character, or any position past the address's end, takes the
    ''' character at the same position in Str_Key_Secour. A 12-character address therefore fills
    ''' positions 13 to 16 from Str_Key_Secour.
    ''' </summary>
    Public Function Function_Str_Numero_Logiciel() As String
        Dim Str_numero_unique As String = Function_Str_Numero_Disque_Durs()

        Function_Str_Numero_Logiciel = ""
        Dim int_i As Integer = 0
        Do
            If int_i = 0 Then int_i = 1
            If Str_numero_unique.Length >= int_i Then
                Dim myString As Char = Mid(Str_numero_unique, int_i, 1)
                If IsNumeric(myString) Or Char.IsLetter(myString) Then
                    Function_Str_Numero_Logiciel &= myString
                Else
                    Function_Str_Numero_Logiciel &= Mid(Str_Key_Secour, int_i, 1)
                End If
            Else
                Function_Str_Numero_Logiciel &= Mid(Str_Key_Secour, int_i, 1)
            End If
            int_i += 1
        Loop Until int_i > 16

    End Function

    Private Function Function_Bool_Valider_Key(ByVal str_key As String) As Boolean

        ' In VB an empty string also equals Nothing, so both become "Erreur" before the
        ' comparison.
        If str_key = Nothing Then str_key = "Erreur"
        ' The expected key is the 16-character machine number coded twice, first with the literal
        ' key and then with Str_Key_Logiciel. Only an exact, case-sensitive match returns True.
        Dim strMyClé As String = Function_Str_Numero_Logiciel()
        Dim strMy1 As String = Function_Str_Coder_texte(strMyClé, "KEY_PLACEHOLDER")
        Dim strMy2 As String = Function_Str_Coder_texte(strMy1, Str_Key_Logiciel)

        If str_key = strMy2 Then Return True Else Return False

    End Function

End Class
