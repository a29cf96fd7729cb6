' Moves data between DataGridView tables and Excel workbooks through one hidden Excel instance
' that is created with the object and closed in Dispose. Each export method opens a template
' workbook, writes its active sheet, then saves and closes it. The export methods that fill a
' title block read the company details and logo from Class_Fichier_Ini, ask for a title, and start
' data at row 11. Each import method reads a key column and copies values into the grid row with
' the same key, stopping after two blank rows in a row. Open_excel_schema and Close_excel_schema
' are a pair for callers that write through the public oSheet themselves.
Option Explicit On
Imports Microsoft.Office.Interop
Imports System.IO

''' <summary>
''' Holds one Excel application for its whole life; oWB and oSheet are reassigned by every method
''' that opens a workbook, so they always point to the last workbook opened.
''' </summary>
Public Class Class_DRANERO_Excel
    Implements IDisposable

    ''' <summary>
    ''' Created in the constructor and released in Dispose(Boolean); every method in the class goes
    ''' through it.
    ''' </summary>
    Private oXL As Excel.Application
    Private oWB As Excel.Workbook
    ''' <summary>
    ''' Public so that a caller can write cells between Open_excel_schema and Close_excel_schema.
    ''' </summary>
    Public oSheet As Excel.Worksheet

    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Constructeur
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Sub New()
        ' A new Excel instance per object; it is kept hidden by the Visible and UserControl
        ' settings that follow each Open.
        oXL = New Excel.Application
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ' DESTRUCTEUR Bloc Memoire
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Saves and closes whatever workbook is still active before the COM objects are released.
        ' Any failure here is swallowed so that the release in Dispose(True) still runs.
        Try
            Close_excel_schema()
        Catch
        End Try
        Dispose(True)
        ' The Dispose(Boolean) path has already done all the cleanup, so the finalizer is not
        ' needed.
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Guards Dispose(Boolean) so that the handle and the COM objects are released only on the
    ''' first call.
    ''' </summary>
    Private disposed As Boolean = False
    Private handle As System.Runtime.InteropServices.SafeHandle = New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)
    ''' <summary>
    ''' Releases the sheet, then the workbook, then the application, which is the
    ''' child-before-parent order. Each release sits in its own Try so that a missing or already
    ''' released object does not stop the ones after it.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
                handle.Dispose()

            End If
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
            Catch
            End Try
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(oWB)
            Catch
            End Try
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(oXL)
            Catch
            End Try
            Try
                ' Collect followed by WaitForPendingFinalizers lets any runtime wrappers still
                ' pointing at Excel objects be finalized now rather than at some later collection.
                GC.Collect()
                GC.WaitForPendingFinalizers()
            Catch
            End Try
        End If
        ' Set outside the If, so every later call returns at once.
        disposed = True
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Importer une liste d'attribut
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Sub Importer_ATTRIBUTS_depuis_excel(ByRef MyDatagridview As DataGridView, adresse_open_excel As String)

        ' Each failing statement is skipped and the method carries on. A failed cell read leaves
        ' the key empty and counts as a blank row toward the stop rule. The completion message is
        ' shown in every case but a workbook that fails to open.
        On Error Resume Next
        ' Reads whichever sheet is active when the workbook opens, not a sheet chosen by name.
        oWB = oXL.Workbooks.Open(adresse_open_excel)
        ' Without this Exit, the code below would run against a workbook that never opened.
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation, "DRANERO-BRASANIX") : Exit Sub
        oXL.Visible = False
        oXL.UserControl = False
        oSheet = oWB.ActiveSheet

        Dim Valeur_A As String = "Non Vide"
        Dim Variable_3eme_Passage As Boolean = False

        ' Starts at 1, so the first row read is row 2; row 1 holds the column names that
        ' Liste_Attribut_dans_excel writes.
        Dim Increment As Integer = 1

        Dim Increment_colonne As Integer

        ' The loop stops at the second blank key in a row, and a single blank row is stepped over.
        ' For example, if rows 2 and 3 are filled, row 4 is blank, row 5 is filled and rows 6 and
        ' 7 are blank, then rows 2, 3 and 5 are imported and the loop ends at row 7.
        While Valeur_A <> ""
            ' The key is the HANDLE text from column A.
            Dim Handel_Excel As String = oSheet.Cells(1 + Increment, 1).Value
            If Handel_Excel <> "" Then
                Variable_3eme_Passage = False
                ' Scans the grid from the top for every sheet row, so the progress calls number
                ' about sheet rows times grid rows.
                For Increment_ligne As Integer = 0 To MyDatagridview.RowCount - 1
                    Form_DRANERO_BrasaNix.Progress_Bar_UP()
                    ' Convert.ToString turns an empty grid cell into an empty string, so the
                    ' comparison never fails on Nothing.
                    If Convert.ToString(MyDatagridview.Item("HANDLE", Increment_ligne).Value) = Handel_Excel Then

                        ' Fixed layout: column B goes to POSITION_X, C to POSITION_Y, E to COULEUR
                        ' and F to LAYER, and column D is not read. Each cell is written only when
                        ' its value differs from the sheet.
                        If Not (MyDatagridview.Item("POSITION_X", Increment_ligne).Value = oSheet.Cells(1 + Increment, 2).Value) Then
                            MyDatagridview.Item("POSITION_X", Increment_ligne).Value = oSheet.Cells(1 + Increment, 2).Value
                        End If

                        If Not (MyDatagridview.Item("POSITION_Y", Increment_ligne).Value = oSheet.Cells(1 + Increment, 3).Value) Then
                            MyDatagridview.Item("POSITION_Y", Increment_ligne).Value = oSheet.Cells(1 + Increment, 3).Value
                        End If

                        If Not (MyDatagridview.Item("COULEUR", Increment_ligne).Value = oSheet.Cells(1 + Increment, 5).Value) Then
                            MyDatagridview.Item("COULEUR", Increment_ligne).Value = oSheet.Cells(1 + Increment, 5).Value
                        End If

                        If Not (MyDatagridview.Item("LAYER", Increment_ligne).Value = oSheet.Cells(1 + Increment, 6).Value) Then
                            MyDatagridview.Item("LAYER", Increment_ligne).Value = oSheet.Cells(1 + Increment, 6).Value
                        End If

                        ' From grid column index 6 onward, each grid column is matched by name
                        ' against the row 1 headers from column G up to the grid's column count.
                        ' The grid therefore takes sheet columns by header, not by position.
                        For Increment_colonne = 6 To MyDatagridview.ColumnCount - 1
                            Dim Nom_Colonne_Datagridview As String = MyDatagridview.Columns(Increment_colonne).Name

                            For i As Integer = 6 To MyDatagridview.ColumnCount - 1
                                If oSheet.Cells(1, i + 1).Value = Nom_Colonne_Datagridview Then
                                    If Not (MyDatagridview.Item(Nom_Colonne_Datagridview, Increment_ligne).Value = oSheet.Cells(1 + Increment, i + 1).Value) Then
                                        MyDatagridview.Item(Nom_Colonne_Datagridview, Increment_ligne).Value = oSheet.Cells(1 + Increment, i + 1).Value
                                    Else
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                        ' Only the first grid row with this handle is updated; later rows with the
                        ' same handle are left as they were.
                        Exit For
                    End If
                Next
            Else
                If Variable_3eme_Passage = True Then
                    Valeur_A = ""
                    Exit While
                Else
                    Variable_3eme_Passage = True
                End If
            End If
            Increment += 1
        End While

        ' The sheet is only read, so it is closed without saving.
        oXL.ActiveWorkbook.Close()
        ' Set after Close and never set back, so Excel alerts stay off for every later call on
        ' this instance.
        oXL.DisplayAlerts = False
        MsgBox(My.Resources.Importation_effectuée, vbInformation, "DRANERO-BRASANIX")

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Importer une liste de cables
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Sub Importer_Carnet_cables_depuis_excel(ByRef MyDatagridview As DataGridView, adresse_open_excel As String)

        On Error Resume Next
        oWB = oXL.Workbooks.Open(adresse_open_excel)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation, "DRANERO-BRASANIX") : Exit Sub
        oXL.Visible = False
        oXL.UserControl = False
        oSheet = oWB.ActiveSheet

        Dim Valeur_A As String = "Non Vide"
        Dim Variable_3eme_Passage As Boolean = False

        ' Data starts at row 11, under the title block that the export methods fill.
        Dim Increment As Integer = 0

        While Valeur_A <> ""
            ' The handle comes from column H, where Carnet_cables_dans_excel writes Column_Handel
            ' as text.
            Dim Handel_Excel As String = oSheet.Cells(11 + Increment, 8).Value
            Form_DRANERO_BrasaNix.Progress_Bar_UP()

            If Handel_Excel <> "" Then
                Variable_3eme_Passage = False
                For Increment_ligne As Integer = 0 To MyDatagridview.RowCount - 1
                    If Convert.ToString(MyDatagridview.Item("Column_Handel", Increment_ligne).Value) = Handel_Excel Then


                        ' Columns A to E map back to Column_Reperer, Column_Section, Column_Type,
                        ' Column_Armoire and Column_Description. This is the same layout
                        ' Carnet_cables_dans_excel writes, so an export that is edited and then
                        ' imported goes back round.
                        If Not (MyDatagridview.Item("Column_Reperer", Increment_ligne).Value = oSheet.Cells(11 + Increment, 1).Value) Then
                            MyDatagridview.Item("Column_Reperer", Increment_ligne).Value = oSheet.Cells(11 + Increment, 1).Value
                        End If

                        If Not (MyDatagridview.Item("Column_Section", Increment_ligne).Value = oSheet.Cells(11 + Increment, 2).Value) Then
                            MyDatagridview.Item("Column_Section", Increment_ligne).Value = oSheet.Cells(11 + Increment, 2).Value
                        End If


                        If Not (MyDatagridview.Item("Column_Type", Increment_ligne).Value = oSheet.Cells(11 + Increment, 3).Value) Then
                            MyDatagridview.Item("Column_Type", Increment_ligne).Value = oSheet.Cells(11 + Increment, 3).Value
                        End If

                        If Not (MyDatagridview.Item("Column_Armoire", Increment_ligne).Value = oSheet.Cells(11 + Increment, 4).Value) Then
                            MyDatagridview.Item("Column_Armoire", Increment_ligne).Value = oSheet.Cells(11 + Increment, 4).Value
                        End If

                        If Not (MyDatagridview.Item("Column_Description", Increment_ligne).Value = oSheet.Cells(11 + Increment, 5).Value) Then
                            MyDatagridview.Item("Column_Description", Increment_ligne).Value = oSheet.Cells(11 + Increment, 5).Value
                        End If

                        Exit For
                    End If
                Next
            Else
                If Variable_3eme_Passage = True Then
                    Valeur_A = ""
                    Exit While
                Else
                    Variable_3eme_Passage = True
                End If
            End If
            Increment += 1
        End While

        oXL.ActiveWorkbook.Close()
        oXL.DisplayAlerts = False
        MsgBox(My.Resources.Importation_effectuée, vbInformation, "DRANERO-BRASANIX")

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Ouverture du schema Excel
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Sub Open_excel_schema(adresse_save_excel As String)

        ' No error trap here, so a path that fails to open raises to the caller instead of showing
        ' a message.
        oWB = oXL.Workbooks.Open(adresse_save_excel)
        oXL.Visible = False
        oXL.UserControl = False
        oSheet = oWB.ActiveSheet

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Fermeture du schema Excel
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Sub Close_excel_schema()

        ' Every step may fail without notice, for example when no workbook is open; Dispose relies
        ' on this.
        On Error Resume Next
        ' Acts on the active workbook, which is the one Open_excel_schema or the last export
        ' opened.
        oXL.ActiveWorkbook.Save()
        oXL.ActiveWorkbook.Close()
        oXL.DisplayAlerts = False

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Incrémenter un notre de carnet
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Sub Schema_Carnet_cables_dans_excel(ByRef MyDatagridview As DataGridView, adresse_save_excel As String, name_file_dwg As String)

        On Error Resume Next
        ' If the user cancels, InputBox returns an empty string and cell A7 is written empty.
        Dim Titre_de_tableau As String = InputBox(My.Resources.Souhaitez_vous_intégrer_un_tit, "DRANERO-BrasaNix", name_file_dwg)

        oWB = oXL.Workbooks.Open(adresse_save_excel)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation, "DRANERO-BRASANIX") : Exit Sub
        oXL.Visible = False
        oXL.UserControl = False
        oSheet = oWB.ActiveSheet

        ' Modification du "cartouche"
        Dim Fichier_INI As New Class_Fichier_Ini
        ' The company name, address, city and contact go into F2:F5; the other exports use column
        ' D or C for the same block.
        oSheet.Cells(2, 6).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-NOM")
        oSheet.Cells(3, 6).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-ADRESSE")
        oSheet.Cells(4, 6).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-VILLE")
        oSheet.Cells(5, 6).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-CONTACT")
        oSheet.Cells(7, 1).Value = Titre_de_tableau
        ' The logo file named in the settings is embedded at 20,20 points with a size of 350 by 62
        ' points.
        oSheet.Shapes.AddPicture(Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-LOGO"), Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoCTrue, 20, 20, 350, 62)

        Dim Increment As Double = 0
        Increment = 175

        ' Déma R3V1
        Increment += 15
        ' Fin Déma R3V1

        Dim increment_cable As Integer = 0

        For Increment_ligne As Integer = 0 To MyDatagridview.RowCount - 1
            ' Rows whose NOM_DEPART cell is painted gray are left out of the export.
            If (MyDatagridview.Item("NOM_DEPART", Increment_ligne).Style.BackColor <> Color.Gray) Then
                ' A row is written only if at least one of the seven fields is non-empty. In this
                ' comparison VB treats an empty cell and Nothing alike as empty.
                If (MyDatagridview.Item("NOM_DEPART", Increment_ligne).Value <> "" _
                    Or MyDatagridview.Item("DESCRIPTION", Increment_ligne).Value <> "" _
                    Or MyDatagridview.Item("TYPE_CABLE", Increment_ligne).Value <> "" _
                    Or MyDatagridview.Item("CABLE", Increment_ligne).Value <> "" _
                    Or MyDatagridview.Item("LONGUEUR", Increment_ligne).Value <> "" _
                    Or MyDatagridview.Item("REPERE", Increment_ligne).Value <> "" _
                    Or MyDatagridview.Item("REPERE_RACCORDEMENT", Increment_ligne).Value <> "") Then

                    ' The leading apostrophe makes Excel store each value as text, so entries such
                    ' as numbers or leading zeros are kept as typed.
                    oSheet.Cells(11 + increment_cable, 1).Value = "'" & MyDatagridview.Item("NOM_DEPART", Increment_ligne).Value
                    oSheet.Cells(11 + increment_cable, 2).Value = "'" & MyDatagridview.Item("DESCRIPTION", Increment_ligne).Value
                    oSheet.Cells(11 + increment_cable, 3).Value = "'" & MyDatagridview.Item("TYPE_CABLE", Increment_ligne).Value
                    oSheet.Cells(11 + increment_cable, 4).Value = "'" & MyDatagridview.Item("CABLE", Increment_ligne).Value
                    oSheet.Cells(11 + increment_cable, 5).Value = "'" & MyDatagridview.Item("LONGUEUR", Increment_ligne).Value
                    oSheet.Cells(11 + increment_cable, 6).Value = "'" & MyDatagridview.Item("REPERE", Increment_ligne).Value
                    oSheet.Cells(11 + increment_cable, 7).Value = "'" & MyDatagridview.Item("REPERE_RACCORDEMENT", Increment_ligne).Value

                    ' Advances only when a row is written, so the output has no gaps. For example,
                    ' with grid rows 0 and 2 kept and row 1 gray, the sheet gets rows 11 and 12.
                    increment_cable += 1
                End If
            End If
        Next

        ' The sheet is saved in place, over the template file that was opened.
        oXL.ActiveWorkbook.Save()
        oXL.ActiveWorkbook.Close()
        oXL.DisplayAlerts = False

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Propulsion des données liés au carnet de cables
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Sub Carnet_cables_dans_excel(ByRef MyDatagridview As DataGridView, adresse_save_excel As String, name_file_dwg As String)
        On Error Resume Next
        Dim period As DateTime = DateTime.Today
        ' The default title is the drawing name, a dash and today's date in the local format.
        Dim Titre_de_tableau As String = InputBox(My.Resources.Souhaitez_vous_intégrer_un_tit, "DRANERO-BrasaNix", name_file_dwg + "-" + period.ToString())
        oWB = oXL.Workbooks.Open(adresse_save_excel)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation, "DRANERO-BRASANIX") : Exit Sub
        oXL.Visible = False
        oXL.UserControl = False
        oSheet = oWB.ActiveSheet

        ' Modification du "cartouche"
        Dim Fichier_INI As New Class_Fichier_Ini
        ' The title block goes in column D for this layout.
        oSheet.Cells(2, 4).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-NOM")
        oSheet.Cells(3, 4).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-ADRESSE")
        oSheet.Cells(4, 4).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-VILLE")
        oSheet.Cells(5, 4).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-CONTACT")
        oSheet.Cells(7, 1).Value = Titre_de_tableau
        oSheet.Shapes.AddPicture(Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-LOGO"), Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoCTrue, 20, 20, 350, 62)

        Dim Increment As Double = 0

        Increment = 175

        ' Déma R3V1
        Increment += 15
        ' Fin Déma R3V1

        For Increment_ligne As Integer = 0 To MyDatagridview.RowCount - 1
            Form_DRANERO_BrasaNix.Progress_Bar_UP()

            ' Every grid row is written at 11 plus its index, with no filtering, so sheet rows
            ' line up one to one with the grid.
            oSheet.Cells(11 + Increment_ligne, 1).Value = MyDatagridview.Item("Column_Reperer", Increment_ligne).Value

            ' A LightCoral mark on Column_Reperer becomes a red fill. ToWin32 gives the BGR
            ' integer that Excel's Interior.Color takes.
            If MyDatagridview.Item("Column_Reperer", Increment_ligne).Style.BackColor = Color.LightCoral Then
                oSheet.Cells(11 + Increment_ligne, 1).Interior.Color = System.Drawing.ColorTranslator.ToWin32(Color.Red)
            End If

            oSheet.Cells(11 + Increment_ligne, 2).Value = MyDatagridview.Item("Column_Section", Increment_ligne).Value
            oSheet.Cells(11 + Increment_ligne, 3).Value = MyDatagridview.Item("Column_Type", Increment_ligne).Value
            oSheet.Cells(11 + Increment_ligne, 4).Value = MyDatagridview.Item("Column_Armoire", Increment_ligne).Value
            oSheet.Cells(11 + Increment_ligne, 5).Value = MyDatagridview.Item("Column_Description", Increment_ligne).Value
            ' Decimal commas are turned into dots for the coordinates, for example "12,5" becomes
            ' "12.5".
            oSheet.Cells(11 + Increment_ligne, 6).Value = Replace(MyDatagridview.Item("Column_X", Increment_ligne).Value, ",", ".")
            oSheet.Cells(11 + Increment_ligne, 7).Value = Replace(MyDatagridview.Item("Column_Y", Increment_ligne).Value, ",", ".")
            ' Written as text in column H, which is the column Importer_Carnet_cables_depuis_excel
            ' reads its key from.
            oSheet.Cells(11 + Increment_ligne, 8).Value = "'" & MyDatagridview.Item("Column_Handel", Increment_ligne).Value
        Next

        oXL.ActiveWorkbook.Save()
        oXL.ActiveWorkbook.Close()
        oXL.DisplayAlerts = False

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Liste de tous les attributs inseré dans l'excel
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Sub Liste_Attribut_dans_excel(ByRef MyDatagridview As DataGridView, adresse_save_excel As String, name_file_dwg As String)

        On Error Resume Next

        oWB = oXL.Workbooks.Open(adresse_save_excel)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation, "DRANERO-BRASANIX") : Exit Sub
        oXL.Visible = False
        oXL.UserControl = False
        oSheet = oWB.ActiveSheet

        ' Déma R3V1
        For Increment_colonne As Integer = 0 To MyDatagridview.ColumnCount - 1
            ' Row 1 receives the grid's column names. Importer_ATTRIBUTS_depuis_excel later
            ' matches against these headers.
            oSheet.Cells(1, Increment_colonne + 1).Value = MyDatagridview.Columns(Increment_colonne).Name
            Form_DRANERO_BrasaNix.Progress_Bar_UP()
        Next

        ' The data starts at row 2, one sheet row per grid row and one sheet column per grid
        ' column in grid order.
        For Increment_ligne As Integer = 0 To MyDatagridview.RowCount - 1
            For Increment_colonne As Integer = 0 To MyDatagridview.ColumnCount - 1
                Form_DRANERO_BrasaNix.Progress_Bar_UP()
                ' HANDLE alone is forced to text, so Excel does not reinterpret the handle string
                ' and the import can match it exactly.
                If MyDatagridview.Columns(Increment_colonne).Name = "HANDLE" Then
                    oSheet.Cells(2 + Increment_ligne, Increment_colonne + 1).Value = "'" & MyDatagridview.Item(Increment_colonne, Increment_ligne).Value
                Else
                    oSheet.Cells(2 + Increment_ligne, Increment_colonne + 1).Value = MyDatagridview.Item(Increment_colonne, Increment_ligne).Value
                End If

            Next
        Next

        ' Autofit covers exactly the columns that were written.
        For i As Integer = 0 To MyDatagridview.ColumnCount - 1
            oSheet.Cells(1, i + 1).EntireColumn.AutoFit()
        Next
        oXL.ActiveWorkbook.Save()
        oXL.ActiveWorkbook.Close()
        oXL.DisplayAlerts = False

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Liste de Nomenclature dans Excel
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Sub Nomenclature_dans_excel_AVEC_IMAGE(ByRef DataGridView_Nomenclature As DataGridView, ByRef OpenFileDialog_DWG As OpenFileDialog, ByRef SaveFileDialog_Excel As SaveFileDialog, adresse_save As String)

        On Error Resume Next
        ' The default title is the drawing's file name followed by the current long date and time.
        Dim Titre_de_tableau As String = InputBox(My.Resources.Souhaitez_vous_intégrer_un_tit, "DRANERO-BrasaNix", OpenFileDialog_DWG.SafeFileName + " - " + Now.ToLongDateString() + " " + Now.ToLongTimeString())

        ' Temporary images go into a Temp_DRANERO folder beside the chosen save file.
        Dim Chemin_dossier_temp As String = System.IO.Path.GetDirectoryName(SaveFileDialog_Excel.FileName) + "\Temp_DRANERO\"
        Dim FileExists As Boolean = System.IO.File.Exists(Chemin_dossier_temp)
        If FileExists = False Then
            System.IO.Directory.CreateDirectory(Chemin_dossier_temp)
        End If

        oWB = oXL.Workbooks.Open(adresse_save)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation, "DRANERO-BRASANIX") : Exit Sub
        oXL.Visible = False
        oXL.UserControl = False
        oSheet = oWB.ActiveSheet
        Form_DRANERO_BrasaNix.Progress_Bar_UP()

        ' Modification du "cartouche"
        Dim Fichier_INI As New Class_Fichier_Ini
        ' The title block goes in column C for both nomenclature layouts.
        oSheet.Cells(2, 3).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-NOM")
        oSheet.Cells(3, 3).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-ADRESSE")
        oSheet.Cells(4, 3).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-VILLE")
        oSheet.Cells(5, 3).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-CONTACT")
        oSheet.Cells(7, 1).Value = Titre_de_tableau
        oSheet.Shapes.AddPicture(Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-LOGO"), Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoCTrue, 20, 20, 350, 62)

        ' Top of the first picture in points; after the added 15 it is 190, and each row below
        ' moves it down.
        Dim Increment As Double = 0

        Increment = 175

        ' Déma R3V1
        Increment += 15
        ' Fin Déma R3V1

        For Increment_ligne As Integer = 0 To DataGridView_Nomenclature.RowCount - 1
            Form_DRANERO_BrasaNix.Progress_Bar_UP()

            ' Each data row is 100 points high so that a 70-point-high picture fits inside it.
            oSheet.Rows.Item(11 + Increment_ligne).RowHeight = 100
            ' The image is named after the block. A repeated block name reuses the same path,
            ' which works because each file is deleted before the next row.
            Dim chemin_Image_exportation As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(SaveFileDialog_Excel.FileName), "Temp_DRANERO", DataGridView_Nomenclature.Item("Column_Nom_Bloc", Increment_ligne).Value & ".jpg")
            ' The image column must hold a Bitmap; the picture is saved as JPEG for insertion.
            Dim bmp_DataGridView As Bitmap = DirectCast(DataGridView_Nomenclature.Item("Column_IMAGE", Increment_ligne).Value, Bitmap)
            bmp_DataGridView.Save(chemin_Image_exportation, System.Drawing.Imaging.ImageFormat.Jpeg)

            If System.IO.File.Exists(chemin_Image_exportation) Then
                ' With LinkToFile off and SaveWithDocument on, the picture is copied into the
                ' workbook, which is why the temporary file can be deleted below.
                oSheet.Shapes.AddPicture(chemin_Image_exportation, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoCTrue, 1, Increment, 155, 70)
            End If
            ' The offset advances by 99.75 for each row, so picture n sits at 190 + 99.75·n. For
            ' example, the third row's picture is at 389.5 points.
            Increment += 99.75

            oSheet.Cells(11 + Increment_ligne, 1).Value = DataGridView_Nomenclature.Item("Column_Nom_Bloc", Increment_ligne).Value
            oSheet.Cells(11 + Increment_ligne, 2).Value = DataGridView_Nomenclature.Item("Column_Nomenclature_Description_Visible", Increment_ligne).Value
            oSheet.Cells(11 + Increment_ligne, 3).Value = DataGridView_Nomenclature.Item("Fabricant", Increment_ligne).Value
            oSheet.Cells(11 + Increment_ligne, 4).Value = DataGridView_Nomenclature.Item("REFERENCE", Increment_ligne).Value
            oSheet.Cells(11 + Increment_ligne, 5).Value = DataGridView_Nomenclature.Item("Column_Quantité", Increment_ligne).Value

            ' The temporary JPEG is removed after each row once Excel holds its own copy.
            System.IO.File.Delete(chemin_Image_exportation)

        Next

        oXL.ActiveWorkbook.Save()
        oXL.ActiveWorkbook.Close()
        oXL.DisplayAlerts = False

    End Sub

    ''' <summary>
    ''' Same title block and columns A to E as Nomenclature_dans_excel_AVEC_IMAGE, without pictures
    ''' or row heights.
    ''' </summary>
    Sub Nomenclature_dans_excel_SANS_IMAGE(ByRef DataGridView_Nomenclature As DataGridView, ByRef OpenFileDialog_DWG As OpenFileDialog, ByRef SaveFileDialog_Excel As SaveFileDialog, adresse_save As String)

        On Error Resume Next
        Dim Titre_de_tableau As String = InputBox(My.Resources.Souhaitez_vous_intégrer_un_tit, "DRANERO-BrasaNix", OpenFileDialog_DWG.SafeFileName + " - " + Now.ToLongDateString() + " " + Now.ToLongTimeString())

        oWB = oXL.Workbooks.Open(adresse_save)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation, "DRANERO-BRASANIX") : Exit Sub
        oXL.Visible = False
        oXL.UserControl = False
        oSheet = oWB.ActiveSheet
        Form_DRANERO_BrasaNix.Progress_Bar_UP()


        ' Modification du "cartouche"
        Dim Fichier_INI As New Class_Fichier_Ini
        oSheet.Cells(2, 3).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-NOM")
        oSheet.Cells(3, 3).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-ADRESSE")
        oSheet.Cells(4, 3).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-VILLE")
        oSheet.Cells(5, 3).Value = Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-CONTACT")
        oSheet.Cells(7, 1).Value = Titre_de_tableau
        oSheet.Shapes.AddPicture(Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-LOGO"), Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoCTrue, 20, 20, 350, 62)

        Dim Increment As Double = 0

        Increment = 175

        ' Déma R3V1
        Increment += 15

        ' Writes block name, visible description, manufacturer, reference and quantity from row
        ' 11, one sheet row per grid row.
        For Increment_ligne As Integer = 0 To DataGridView_Nomenclature.RowCount - 1
            Form_DRANERO_BrasaNix.Progress_Bar_UP()
            oSheet.Cells(11 + Increment_ligne, 1).Value = DataGridView_Nomenclature.Item("Column_Nom_Bloc", Increment_ligne).Value
            oSheet.Cells(11 + Increment_ligne, 2).Value = DataGridView_Nomenclature.Item("Column_Nomenclature_Description_Visible", Increment_ligne).Value
            oSheet.Cells(11 + Increment_ligne, 3).Value = DataGridView_Nomenclature.Item("Fabricant", Increment_ligne).Value
            oSheet.Cells(11 + Increment_ligne, 4).Value = DataGridView_Nomenclature.Item("REFERENCE", Increment_ligne).Value
            oSheet.Cells(11 + Increment_ligne, 5).Value = DataGridView_Nomenclature.Item("Column_Quantité", Increment_ligne).Value
        Next
        oXL.ActiveWorkbook.Save()
        oXL.ActiveWorkbook.Close()
        oXL.DisplayAlerts = False

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Importation de la liste de nomenclature au format excel dans la datagridview
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Sub Nomenclature_a_partir_excel(ByRef DataGridView_Nomenclature As DataGridView, adresse_open As String)

        On Error Resume Next

        oWB = oXL.Workbooks.Open(adresse_open)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation, "DRANERO-BRASANIX") : Exit Sub
        oXL.Visible = False
        oXL.UserControl = False
        oSheet = oWB.ActiveSheet

        Dim Valeur_A As String = "Non Vide"
        Dim Variable_3eme_Passage As Boolean = False

        ' Starts at 0, so reading begins at row 11, where the nomenclature exports put their first
        ' data row.
        Dim Increment As Integer = 0

        While Valeur_A <> ""

            Form_DRANERO_BrasaNix.Progress_Bar_UP()
            ' The key is the block name in column A.
            Dim Nom_bloc_Excel As String = oSheet.Cells(11 + Increment, 1).Value

            If Nom_bloc_Excel <> "" Then
                Variable_3eme_Passage = False

                For Increment_ligne As Integer = 0 To DataGridView_Nomenclature.RowCount - 1
                    ' Matches the first grid row with the same block name; later duplicates are
                    ' not updated.
                    If DataGridView_Nomenclature.Item("Column_Nom_Bloc", Increment_ligne).Value = Nom_bloc_Excel Then
                        ' Only the description in column B is imported; the other columns on the
                        ' sheet are ignored.
                        DataGridView_Nomenclature.Item("Column_Nomenclature_Description_Visible", Increment_ligne).Value = oSheet.Cells(11 + Increment, 2).Value
                        Exit For
                    End If
                Next
            Else
                If Variable_3eme_Passage = True Then
                    Valeur_A = ""
                    Exit While
                Else
                    Variable_3eme_Passage = True
                End If
            End If
            Increment += 1
        End While

        ' Unlike the other import methods, this one saves the workbook before closing it.
        oXL.ActiveWorkbook.Save()
        oXL.ActiveWorkbook.Close()
        oXL.DisplayAlerts = False

        ' Shown after the loop ends, including when no block matched.
        MsgBox(My.Resources.Descriptions_des_blocs_importé, vbInformation, "DRANERO-BRASANIX")

    End Sub

End Class
