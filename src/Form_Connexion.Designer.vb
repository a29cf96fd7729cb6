<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Connexion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Connexion))
        Me.Label_mon_compte = New System.Windows.Forms.Label()
        Me.LinkLabel_Creation_compte_utilisateur = New System.Windows.Forms.LinkLabel()
        Me.TextBox_Email = New System.Windows.Forms.TextBox()
        Me.Button_copier = New System.Windows.Forms.Button()
        Me.Label_Texte_Mail = New System.Windows.Forms.Label()
        Me.TextBox_Key = New System.Windows.Forms.TextBox()
        Me.Button_Connexion = New System.Windows.Forms.Button()
        Me.Label_Clé_logiciel = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label_etape = New System.Windows.Forms.Label()
        Me.Button_Language = New System.Windows.Forms.Button()
        Me.Button_local_lience = New System.Windows.Forms.Button()
        Me.OpenFileDialog_Licence = New System.Windows.Forms.OpenFileDialog()
        Me.Button_Licence_USB = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label_mon_compte
        '
        resources.ApplyResources(Me.Label_mon_compte, "Label_mon_compte")
        Me.Label_mon_compte.BackColor = System.Drawing.Color.Transparent
        Me.Label_mon_compte.ForeColor = System.Drawing.Color.Black
        Me.Label_mon_compte.Name = "Label_mon_compte"
        '
        'LinkLabel_Creation_compte_utilisateur
        '
        resources.ApplyResources(Me.LinkLabel_Creation_compte_utilisateur, "LinkLabel_Creation_compte_utilisateur")
        Me.LinkLabel_Creation_compte_utilisateur.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_Creation_compte_utilisateur.LinkColor = System.Drawing.Color.Black
        Me.LinkLabel_Creation_compte_utilisateur.Name = "LinkLabel_Creation_compte_utilisateur"
        Me.LinkLabel_Creation_compte_utilisateur.TabStop = True
        '
        'TextBox_Email
        '
        resources.ApplyResources(Me.TextBox_Email, "TextBox_Email")
        Me.TextBox_Email.Name = "TextBox_Email"
        '
        'Button_copier
        '
        resources.ApplyResources(Me.Button_copier, "Button_copier")
        Me.Button_copier.ForeColor = System.Drawing.Color.Black
        Me.Button_copier.Name = "Button_copier"
        Me.Button_copier.UseVisualStyleBackColor = True
        '
        'Label_Texte_Mail
        '
        resources.ApplyResources(Me.Label_Texte_Mail, "Label_Texte_Mail")
        Me.Label_Texte_Mail.BackColor = System.Drawing.Color.Transparent
        Me.Label_Texte_Mail.ForeColor = System.Drawing.Color.Black
        Me.Label_Texte_Mail.Name = "Label_Texte_Mail"
        '
        'TextBox_Key
        '
        resources.ApplyResources(Me.TextBox_Key, "TextBox_Key")
        Me.TextBox_Key.Name = "TextBox_Key"
        '
        'Button_Connexion
        '
        resources.ApplyResources(Me.Button_Connexion, "Button_Connexion")
        Me.Button_Connexion.ForeColor = System.Drawing.Color.DarkRed
        Me.Button_Connexion.Name = "Button_Connexion"
        Me.Button_Connexion.UseVisualStyleBackColor = True
        '
        'Label_Clé_logiciel
        '
        resources.ApplyResources(Me.Label_Clé_logiciel, "Label_Clé_logiciel")
        Me.Label_Clé_logiciel.BackColor = System.Drawing.Color.Transparent
        Me.Label_Clé_logiciel.ForeColor = System.Drawing.Color.Black
        Me.Label_Clé_logiciel.Name = "Label_Clé_logiciel"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.Resources.Logo
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Label_etape
        '
        resources.ApplyResources(Me.Label_etape, "Label_etape")
        Me.Label_etape.BackColor = System.Drawing.Color.Transparent
        Me.Label_etape.Name = "Label_etape"
        '
        'Button_Language
        '
        resources.ApplyResources(Me.Button_Language, "Button_Language")
        Me.Button_Language.ForeColor = System.Drawing.Color.Black
        Me.Button_Language.Name = "Button_Language"
        Me.Button_Language.UseVisualStyleBackColor = True
        '
        'Button_local_lience
        '
        resources.ApplyResources(Me.Button_local_lience, "Button_local_lience")
        Me.Button_local_lience.Name = "Button_local_lience"
        Me.Button_local_lience.UseVisualStyleBackColor = True
        '
        'OpenFileDialog_Licence
        '
        Me.OpenFileDialog_Licence.FileName = "DRANERO"
        resources.ApplyResources(Me.OpenFileDialog_Licence, "OpenFileDialog_Licence")
        '
        'Button_Licence_USB
        '
        resources.ApplyResources(Me.Button_Licence_USB, "Button_Licence_USB")
        Me.Button_Licence_USB.Name = "Button_Licence_USB"
        Me.Button_Licence_USB.UseVisualStyleBackColor = True
        '
        'Form_Connexion
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.BackgroundImage = My.Resources.Resources.contact_form_background
        Me.Controls.Add(Me.Button_Licence_USB)
        Me.Controls.Add(Me.Button_local_lience)
        Me.Controls.Add(Me.Button_Language)
        Me.Controls.Add(Me.Label_etape)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label_mon_compte)
        Me.Controls.Add(Me.LinkLabel_Creation_compte_utilisateur)
        Me.Controls.Add(Me.TextBox_Email)
        Me.Controls.Add(Me.Button_copier)
        Me.Controls.Add(Me.Label_Texte_Mail)
        Me.Controls.Add(Me.TextBox_Key)
        Me.Controls.Add(Me.Button_Connexion)
        Me.Controls.Add(Me.Label_Clé_logiciel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Connexion"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_mon_compte As System.Windows.Forms.Label
    Friend WithEvents LinkLabel_Creation_compte_utilisateur As System.Windows.Forms.LinkLabel
    Friend WithEvents TextBox_Email As System.Windows.Forms.TextBox
    Friend WithEvents Button_copier As System.Windows.Forms.Button
    Friend WithEvents Label_Texte_Mail As System.Windows.Forms.Label
    Friend WithEvents TextBox_Key As System.Windows.Forms.TextBox
    Friend WithEvents Button_Connexion As System.Windows.Forms.Button
    Friend WithEvents Label_Clé_logiciel As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label_etape As System.Windows.Forms.Label
    Friend WithEvents Button_Language As System.Windows.Forms.Button
    Friend WithEvents Button_local_lience As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog_Licence As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button_Licence_USB As System.Windows.Forms.Button
End Class
