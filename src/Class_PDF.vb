''' <summary>
''' Exports layouts of a Teigha drawing database to PDF. Imprimer fills a dialog's checklist with
''' the layout names ordered by tab order and shows the dialog. It then asks for one output file
''' when merging, or a folder otherwise. Export_All_Folios_PDF is called either once with every
''' checked layout, or once per layout with a one-item list so each layout gets its own file named
''' after it. The export writes one 210 by 297 page per layout inside a transaction that is aborted
''' afterwards. The result can be opened in the shell.
''' </summary>
Public Class Class_PDF
    Implements IDisposable

    Private disposed As Boolean = False
    Private handle As System.Runtime.InteropServices.SafeHandle = New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposed Then
            Return
        End If

        If disposing Then
            handle.Dispose()
        End If

        disposed = True
    End Sub


    ''' <summary>
    ''' A DataGridView that is never shown serves only as a sorter. It gets one row per layout
    ''' dictionary entry, holding the name and tab order, sorted by tab order before the names are
    ''' copied out. For example, Layout2 (tab 2), Model (tab 0) and Layout1 (tab 1) yield Layout1
    ''' then Layout2.
    ''' </summary>
    Public Sub Liste_Layout_dans_CheckedListBox(ByRef CheckedListBox_pres As CheckedListBox, ByRef db As Teigha.DatabaseServices.Database)

        ' Clearing first stops repeated calls from listing layouts twice.
        CheckedListBox_pres.Items.Clear()

        Dim myDataGridView As New DataGridView

        myDataGridView.Columns.Add("Column_Name", "Column_Name")
        myDataGridView.Columns.Add("Column_TabOrder", "Column_TabOrder")


        Using pDict As Teigha.DatabaseServices.DBDictionary = db.LayoutDictionaryId.GetObject(Teigha.DatabaseServices.OpenMode.ForRead)

            Dim pEnt As Teigha.DatabaseServices.DBDictionaryEntry

            Dim index As Integer
            Dim layoutId As Teigha.DatabaseServices.ObjectId
            Dim lay As Teigha.DatabaseServices.Layout


            For Each pEnt In pDict

                index = myDataGridView.Rows.Add
                layoutId = pEnt.Value

                ' Each entry gets its own short transaction, opened read-only and disposed without
                ' a commit, because the layout is only read.
                Using pTransMgr As Teigha.DatabaseServices.TransactionManager = db.TransactionManager
                    Using pTrans As Teigha.DatabaseServices.Transaction = pTransMgr.StartTransaction
                        Using pObj As Teigha.DatabaseServices.DBObject = pTrans.GetObject(layoutId, Teigha.DatabaseServices.OpenMode.ForRead, False, True)
                            lay = pObj

                            myDataGridView("Column_TabOrder", index).Value = lay.TabOrder

                            myDataGridView("Column_Name", index).Value = pEnt.Key

                        End Using
                    End Using
                End Using
            Next

        End Using


        ' Ascending tab order gives the checklist the same order as the drawing's layout tabs.
        myDataGridView.Sort(myDataGridView.Columns("Column_TabOrder"), System.ComponentModel.ListSortDirection.Ascending)

        For ix_row = 0 To myDataGridView.RowCount - 1
            ' In Visual Basic, Nothing compares equal to "", so rows whose name cell was never
            ' filled are skipped as well as empty names. The model space entry is never offered.
            If Not myDataGridView("Column_Name", ix_row).Value = "" Then
                If Not (myDataGridView("Column_Name", ix_row).Value = "Model") Then
                    CheckedListBox_pres.Items.Add(myDataGridView("Column_Name", ix_row).Value)
                End If
            End If
        Next

    End Sub

    Public Sub Imprimer(ByRef db As Teigha.DatabaseServices.Database)

        ' The dialog is disposed at the end on every path, whether it was confirmed or cancelled.
        Dim Dialog_PDF1 As New Dialog_PDF

        Liste_Layout_dans_CheckedListBox(Dialog_PDF1.CheckedListBox_pres, db)


        If Dialog_PDF1.ShowDialog = DialogResult.OK Then

            ' With nothing checked, only an information message appears and no file dialog opens.
            If Dialog_PDF1.CheckedListBox_pres.CheckedItems.Count > 0 Then

                ' The drawing's file name seeds the save dialog in merge mode.
                Dialog_PDF1.OpenFileDialog_DWG.FileName = db.Filename

                Dim PDF_directory As String = Afficher_Dialog_Save_PDF(Dialog_PDF1.CheckBox_fusionner.Checked, _
                                                                       Dialog_PDF1.OpenFileDialog_DWG, Dialog_PDF1.SaveFileDialog_pdf, _
                                                                       Dialog_PDF1.FolderBrowserDialog_pdf)


                ' An empty string means the save or folder dialog was cancelled, so nothing is
                ' exported.
                If Not PDF_directory = "" Then

                    Dim Bool_resultat As Boolean = False

                    If Dialog_PDF1.CheckBox_fusionner.Checked = True Then
                        Using PDF1 As New Class_PDF

                            Bool_resultat = PDF1.Export_All_Folios_PDF(db, PDF_directory, 210, 297, Transformer_Checklistbox_en_combobox(Dialog_PDF1.CheckedListBox_pres))

                        End Using
                    Else

                        Using PDF1 As New Class_PDF

                            ' Each checked layout is exported separately. A one-item combo box
                            ' restricts the export to that layout, written as folder\name.pdf; for
                            ' example, folder C:\Out and layout Folio1 give C:\Out\Folio1.pdf.
                            ' Bool_resultat keeps only the last layout's result.
                            Dim mycombobox As ToolStripComboBox = Transformer_Checklistbox_en_combobox(Dialog_PDF1.CheckedListBox_pres)

                            For ix As Integer = 0 To mycombobox.Items.Count - 1
                                Dim str_nomformulaire = CType(mycombobox.Items.Item(ix), String)
                                Dim Comb2 As New System.Windows.Forms.ToolStripComboBox
                                Comb2.Items.Add(str_nomformulaire)

                                ' Cette ligne sert a exporter le folio dans un directory a ne pas confondre avec la version avec sauvegarde
                                Bool_resultat = PDF1.Export_All_Folios_PDF(db, PDF_directory & "\" & str_nomformulaire & ".pdf", 210, 297, Comb2)

                            Next

                        End Using

                    End If

                    ' In merge mode PDF_directory is the PDF file, which the shell opens directly;
                    ' in separate mode it is the folder, which the shell opens instead.
                    If Dialog_PDF1.CheckBox_ouvrir.Checked = True And Bool_resultat = True Then
                        System.Diagnostics.Process.Start(PDF_directory)
                    End If

                End If

            Else
                MsgBox(My.Resources.Veuillez_sélectionner_les_prés, MsgBoxStyle.Information, "DRANERO-BrasaNix")
            End If

        End If
        Dialog_PDF1.Dispose()

    End Sub

    Private Function Afficher_Dialog_Save_PDF(ByVal Bool_Fusionner As Boolean, ByRef OpenFileDialog_DWG As OpenFileDialog, _
                                              ByRef SaveFileDialog_pdf As SaveFileDialog, ByRef FolderBrowserDialog_pdf As FolderBrowserDialog) As String

        Dim pdfdirectory1 As String = ""

        If Bool_Fusionner Then

            ' Replace compares case-sensitively by default, so only a lowercase ".dwg" is removed,
            ' wherever it occurs in the name.
            SaveFileDialog_pdf.FileName = Replace(OpenFileDialog_DWG.FileName, ".dwg", "")
            If SaveFileDialog_pdf.ShowDialog() = DialogResult.OK Then
                pdfdirectory1 = SaveFileDialog_pdf.FileName
            End If

        Else

            If FolderBrowserDialog_pdf.ShowDialog() = DialogResult.OK Then
                pdfdirectory1 = FolderBrowserDialog_pdf.SelectedPath
            End If

        End If

        Return pdfdirectory1

    End Function

    ''' <summary>
    ''' Copies the checked items, in checklist order, into a combo box, which is the list type
    ''' Export_All_Folios_PDF takes.
    ''' </summary>
    Private Function Transformer_Checklistbox_en_combobox(ByRef MyChecklistbox As CheckedListBox) As ToolStripComboBox

        Dim mycombobox As New ToolStripComboBox

        For ix_check = 0 To MyChecklistbox.CheckedItems.Count - 1
            mycombobox.Items.Add(MyChecklistbox.CheckedItems(ix_check))
        Next

        Return mycombobox

    End Function

    Public Function Export_All_Folios_PDF(ByVal db As Teigha.DatabaseServices.Database, ByVal outputFile As String, ByVal Pdf_width As Double, ByVal Pdf_height As Double, ByVal Mycombobox As ToolStripComboBox) As Boolean
        ' A runtime error skips only the failing statement and execution carries on, so the method
        ' always runs on to its Return.
        On Error Resume Next

        Dim Bool_resultat As Boolean = False

        Dim composant_outils1 As New Class_Outils

        ' A file already in use shows a read-only message and returns False. An empty path returns
        ' False with no message.
        If composant_outils1.FileInUse(outputFile) = False Then

            If outputFile.Length > 0 Then

                Using PDFExportParams As New Teigha.Export_Import.mPDFExportParams()

                    PDFExportParams.Database = db

                    Using pTransMgr As Teigha.DatabaseServices.TransactionManager = db.TransactionManager
                        Using pTrans As Teigha.DatabaseServices.Transaction = pTransMgr.StartTransaction

                            ' CreateAlways replaces any existing file at outputFile.
                            Using Pdf1 As New Teigha.Runtime.FileStreamBuf(outputFile, False, Teigha.Runtime.FileShareMode.DenyNo, Teigha.Runtime.FileCreationDisposition.CreateAlways)

                                PDFExportParams.OutputStream = Pdf1

                                ' The flag embeds TrueType fonts in the PDF.
                                PDFExportParams.Flags = Teigha.Export_Import.PDFExportFlags.EmbededTTF

                                PDFExportParams.Title = ""
                                PDFExportParams.Author = ""
                                PDFExportParams.Subject = ""
                                PDFExportParams.Keywords = ""
                                PDFExportParams.Creator = ""
                                PDFExportParams.Producer = ""
                                PDFExportParams.UseHLR = True
                                PDFExportParams.FlateCompression = True
                                PDFExportParams.ASCIIHEXEncodeStream = False

                                ' bPdfVersion16 is fixed to False, so Versions is always set to
                                ' &HE.
                                Dim bPdfVersion16 As Boolean = False

                                If bPdfVersion16 Then
                                    PDFExportParams.Versions = &HF
                                Else
                                    PDFExportParams.Versions = &HE
                                End If

                                Dim pPlSetVdr As Teigha.DatabaseServices.PlotSettingsValidator = Teigha.DatabaseServices.PlotSettingsValidator.Current
                                Dim lstPlSts As System.Collections.Specialized.StringCollection = pPlSetVdr.GetPlotStyleSheetList()
                                Dim nIdx As Integer = If(False, lstPlSts.IndexOf("monochrome.ctb"), -1)


                                '###############################################################
                                ' Layouts exports (since ODA.NET-2014)
                                Dim Layouts_str As New System.Collections.Specialized.StringCollection
                                ' Layout names keep combo order, and any "Model" entry is left
                                ' out.
                                For ix_combobox = 0 To Mycombobox.Items.Count - 1
                                    If Not Mycombobox.Items(ix_combobox).ToString = "Model" Then
                                        Layouts_str.Add(CType(Mycombobox.Items(ix_combobox), String))
                                    End If
                                Next

                                Using pDict As Teigha.DatabaseServices.DBDictionary = db.LayoutDictionaryId.GetObject(Teigha.DatabaseServices.OpenMode.ForRead)

                                    Dim pEnt As Teigha.DatabaseServices.DBDictionaryEntry

                                    For Each pEnt In pDict
                                        ' check if custom stylesheet should be applied to layout
                                        If (-1 <> nIdx) Then
                                            ' open layout for editing
                                            Dim pPlSet As Teigha.DatabaseServices.PlotSettings = pTrans.GetObject(pEnt.Value, Teigha.DatabaseServices.OpenMode.ForWrite)

                                            ' set plot style sheet
                                            pPlSetVdr.SetCurrentStyleSheet(pPlSet, lstPlSts(nIdx))

                                        End If
                                    Next

                                End Using

                                PDFExportParams.Layouts = Layouts_str

                                ' pdf params
                                Dim nLayoutsCount As Integer = System.Math.Max(1, Layouts_str.Count)
                                ' One page entry is added per layout, with a minimum of one, and
                                ' every page gets the same width and height passed in by the
                                ' caller.
                                Dim pageParams As New Teigha.GraphicsSystem.PageParamsCollection()
                                Dim pageWidth As Double = Pdf_width
                                Dim pageHeight As Double = Pdf_height
                                For i As Integer = 0 To nLayoutsCount - 1

                                    Dim PageParams1 As New Teigha.GraphicsSystem.PageParams()
                                    PageParams1.setParams(pageWidth, pageHeight)

                                    pageParams.Add(PageParams1)

                                Next
                                PDFExportParams.PageParams = pageParams

                                Teigha.Export_Import.Export_Import.ExportPDF(PDFExportParams)

                            End Using

                            ' Aborting rolls back anything opened for write during the export, so
                            ' the drawing database is left unchanged.
                            pTrans.Abort()

                            ' This is reached once the export block has run, so it marks success
                            ' for the caller.
                            Bool_resultat = True

                        End Using
                    End Using

                End Using

            End If

        Else
            MsgBox(My.Resources.Fichier_en_cours_d_utilisation, MsgBoxStyle.Information, My.Resources.DRANERO_BrasaNix_Lecture_seul)
        End If

        Return Bool_resultat

    End Function

End Class
