<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_PDF
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label_presentations = New System.Windows.Forms.Label()
        Me.CheckedListBox_pres = New System.Windows.Forms.CheckedListBox()
        Me.CheckBox_fusionner = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ouvrir = New System.Windows.Forms.CheckBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OpenFileDialog_DWG = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog_pdf = New System.Windows.Forms.SaveFileDialog()
        Me.FolderBrowserDialog_pdf = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'Label_presentations
        '
        Me.Label_presentations.Location = New System.Drawing.Point(12, 9)
        Me.Label_presentations.Name = "Label_presentations"
        Me.Label_presentations.Size = New System.Drawing.Size(296, 20)
        Me.Label_presentations.TabIndex = 0
        Me.Label_presentations.Text = "Présentations à imprimer en PDF"
        '
        'CheckedListBox_pres
        '
        Me.CheckedListBox_pres.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBox_pres.CheckOnClick = True
        Me.CheckedListBox_pres.FormattingEnabled = True
        Me.CheckedListBox_pres.Location = New System.Drawing.Point(12, 32)
        Me.CheckedListBox_pres.Name = "CheckedListBox_pres"
        Me.CheckedListBox_pres.Size = New System.Drawing.Size(296, 244)
        Me.CheckedListBox_pres.TabIndex = 1
        '
        'CheckBox_fusionner
        '
        Me.CheckBox_fusionner.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_fusionner.AutoSize = True
        Me.CheckBox_fusionner.Checked = True
        Me.CheckBox_fusionner.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_fusionner.Location = New System.Drawing.Point(12, 286)
        Me.CheckBox_fusionner.Name = "CheckBox_fusionner"
        Me.CheckBox_fusionner.Size = New System.Drawing.Size(220, 17)
        Me.CheckBox_fusionner.TabIndex = 2
        Me.CheckBox_fusionner.Text = "Fusionner les présentations en un seul PDF"
        Me.CheckBox_fusionner.UseVisualStyleBackColor = True
        '
        'CheckBox_ouvrir
        '
        Me.CheckBox_ouvrir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_ouvrir.AutoSize = True
        Me.CheckBox_ouvrir.Location = New System.Drawing.Point(12, 309)
        Me.CheckBox_ouvrir.Name = "CheckBox_ouvrir"
        Me.CheckBox_ouvrir.Size = New System.Drawing.Size(180, 17)
        Me.CheckBox_ouvrir.TabIndex = 3
        Me.CheckBox_ouvrir.Text = "Ouvrir le PDF après l'impression"
        Me.CheckBox_ouvrir.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(152, 336)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 25)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(233, 336)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 25)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Annuler"
        '
        'OpenFileDialog_DWG
        '
        Me.OpenFileDialog_DWG.Filter = "Fichiers DWG (*.dwg)|*.dwg"
        '
        'SaveFileDialog_pdf
        '
        Me.SaveFileDialog_pdf.DefaultExt = "pdf"
        Me.SaveFileDialog_pdf.Filter = "Fichiers PDF (*.pdf)|*.pdf"
        Me.SaveFileDialog_pdf.Title = "Enregistrer le PDF"
        '
        'FolderBrowserDialog_pdf
        '
        Me.FolderBrowserDialog_pdf.Description = "Dossier des fichiers PDF"
        '
        'Dialog_PDF
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(320, 372)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.CheckBox_ouvrir)
        Me.Controls.Add(Me.CheckBox_fusionner)
        Me.Controls.Add(Me.CheckedListBox_pres)
        Me.Controls.Add(Me.Label_presentations)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_PDF"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DRANERO-BrasaNix - Impression PDF"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_presentations As System.Windows.Forms.Label
    Friend WithEvents CheckedListBox_pres As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckBox_fusionner As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_ouvrir As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog_DWG As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog_pdf As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FolderBrowserDialog_pdf As System.Windows.Forms.FolderBrowserDialog
End Class
