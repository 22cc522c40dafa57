<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FenPrincipal
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip As System.Windows.Forms.ToolTip
    Public WithEvents BtnVersion As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FenPrincipal))
		Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
		Me.BtnAleatoire = New System.Windows.Forms.Button()
		Me.BtnQuitter = New System.Windows.Forms.Button()
		Me.BtnVersion = New System.Windows.Forms.Button()
		Me.IconeApp = New System.Windows.Forms.PictureBox()
		Me.ChoixFichier = New System.Windows.Forms.OpenFileDialog()
		Me.BtnPhrase = New System.Windows.Forms.Button()
		Me.DingBat = New System.Windows.Forms.PictureBox()
		Me.GB_Phrase = New System.Windows.Forms.GroupBox()
		Me.GB_Lettres = New System.Windows.Forms.GroupBox()
		Me.BtnLettres = New System.Windows.Forms.Button()
		Me.ListeNumeros = New System.Windows.Forms.ComboBox()
		Me.BtnSolution = New System.Windows.Forms.Button()
		Me.BtnRaz = New System.Windows.Forms.Button()
		Me.BtnAide = New System.Windows.Forms.Button()
		CType(Me.IconeApp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DingBat, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'ToolTip
		'
		Me.ToolTip.IsBalloon = True
		Me.ToolTip.Tag = """"""
		'
		'BtnAleatoire
		'
		Me.BtnAleatoire.Location = New System.Drawing.Point(460, 429)
		Me.BtnAleatoire.Margin = New System.Windows.Forms.Padding(4)
		Me.BtnAleatoire.Name = "BtnAleatoire"
		Me.BtnAleatoire.Size = New System.Drawing.Size(80, 40)
		Me.BtnAleatoire.TabIndex = 3
		Me.BtnAleatoire.Text = "alea"
		Me.BtnAleatoire.UseVisualStyleBackColor = False
		'
		'BtnQuitter
		'
		Me.BtnQuitter.BackColor = System.Drawing.SystemColors.Control
		Me.BtnQuitter.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnQuitter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BtnQuitter.Image = CType(resources.GetObject("BtnQuitter.Image"), System.Drawing.Image)
		Me.BtnQuitter.Location = New System.Drawing.Point(14, 429)
		Me.BtnQuitter.Margin = New System.Windows.Forms.Padding(4)
		Me.BtnQuitter.Name = "BtnQuitter"
		Me.BtnQuitter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnQuitter.Size = New System.Drawing.Size(80, 40)
		Me.BtnQuitter.TabIndex = 5
		Me.BtnQuitter.UseVisualStyleBackColor = False
		'
		'BtnVersion
		'
		Me.BtnVersion.BackColor = System.Drawing.SystemColors.Control
		Me.BtnVersion.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BtnVersion.Image = CType(resources.GetObject("BtnVersion.Image"), System.Drawing.Image)
		Me.BtnVersion.Location = New System.Drawing.Point(113, 429)
		Me.BtnVersion.Margin = New System.Windows.Forms.Padding(4)
		Me.BtnVersion.Name = "BtnVersion"
		Me.BtnVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnVersion.Size = New System.Drawing.Size(80, 40)
		Me.BtnVersion.TabIndex = 3
		Me.BtnVersion.UseVisualStyleBackColor = False
		'
		'IconeApp
		'
		Me.IconeApp.Image = CType(resources.GetObject("IconeApp.Image"), System.Drawing.Image)
		Me.IconeApp.Location = New System.Drawing.Point(1002, 429)
		Me.IconeApp.Margin = New System.Windows.Forms.Padding(4)
		Me.IconeApp.Name = "IconeApp"
		Me.IconeApp.Size = New System.Drawing.Size(53, 50)
		Me.IconeApp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.IconeApp.TabIndex = 14
		Me.IconeApp.TabStop = False
		'
		'BtnPhrase
		'
		Me.BtnPhrase.Enabled = False
		Me.BtnPhrase.Location = New System.Drawing.Point(571, 429)
		Me.BtnPhrase.Margin = New System.Windows.Forms.Padding(4)
		Me.BtnPhrase.Name = "BtnPhrase"
		Me.BtnPhrase.Size = New System.Drawing.Size(80, 40)
		Me.BtnPhrase.TabIndex = 16
		Me.BtnPhrase.Text = "phra"
		Me.BtnPhrase.UseVisualStyleBackColor = False
		'
		'DingBat
		'
		Me.DingBat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.DingBat.Location = New System.Drawing.Point(15, 15)
		Me.DingBat.Name = "DingBat"
		Me.DingBat.Size = New System.Drawing.Size(500, 400)
		Me.DingBat.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.DingBat.TabIndex = 17
		Me.DingBat.TabStop = False
		'
		'GB_Phrase
		'
		Me.GB_Phrase.Location = New System.Drawing.Point(525, 9)
		Me.GB_Phrase.Name = "GB_Phrase"
		Me.GB_Phrase.Size = New System.Drawing.Size(530, 205)
		Me.GB_Phrase.TabIndex = 18
		Me.GB_Phrase.TabStop = False
		'
		'GB_Lettres
		'
		Me.GB_Lettres.Location = New System.Drawing.Point(525, 220)
		Me.GB_Lettres.Name = "GB_Lettres"
		Me.GB_Lettres.Size = New System.Drawing.Size(530, 190)
		Me.GB_Lettres.TabIndex = 19
		Me.GB_Lettres.TabStop = False
		'
		'BtnLettres
		'
		Me.BtnLettres.Enabled = False
		Me.BtnLettres.Location = New System.Drawing.Point(681, 429)
		Me.BtnLettres.Margin = New System.Windows.Forms.Padding(4)
		Me.BtnLettres.Name = "BtnLettres"
		Me.BtnLettres.Size = New System.Drawing.Size(80, 40)
		Me.BtnLettres.TabIndex = 20
		Me.BtnLettres.Text = "let"
		Me.BtnLettres.UseVisualStyleBackColor = False
		'
		'ListeNumeros
		'
		Me.ListeNumeros.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ListeNumeros.FormattingEnabled = True
		Me.ListeNumeros.ItemHeight = 16
		Me.ListeNumeros.Location = New System.Drawing.Point(352, 438)
		Me.ListeNumeros.MaxDropDownItems = 50
		Me.ListeNumeros.Name = "ListeNumeros"
		Me.ListeNumeros.Size = New System.Drawing.Size(79, 24)
		Me.ListeNumeros.TabIndex = 21
		'
		'BtnSolution
		'
		Me.BtnSolution.Enabled = False
		Me.BtnSolution.Location = New System.Drawing.Point(890, 429)
		Me.BtnSolution.Margin = New System.Windows.Forms.Padding(4)
		Me.BtnSolution.Name = "BtnSolution"
		Me.BtnSolution.Size = New System.Drawing.Size(80, 40)
		Me.BtnSolution.TabIndex = 23
		Me.BtnSolution.Text = "sol"
		Me.BtnSolution.UseVisualStyleBackColor = False
		'
		'BtnRaz
		'
		Me.BtnRaz.Location = New System.Drawing.Point(225, 429)
		Me.BtnRaz.Margin = New System.Windows.Forms.Padding(4)
		Me.BtnRaz.Name = "BtnRaz"
		Me.BtnRaz.Size = New System.Drawing.Size(80, 40)
		Me.BtnRaz.TabIndex = 24
		Me.BtnRaz.Text = "raz"
		Me.BtnRaz.UseVisualStyleBackColor = False
		'
		'BtnAide
		'
		Me.BtnAide.Enabled = False
		Me.BtnAide.Location = New System.Drawing.Point(790, 429)
		Me.BtnAide.Margin = New System.Windows.Forms.Padding(4)
		Me.BtnAide.Name = "BtnAide"
		Me.BtnAide.Size = New System.Drawing.Size(80, 40)
		Me.BtnAide.TabIndex = 25
		Me.BtnAide.Text = "une"
		Me.BtnAide.UseVisualStyleBackColor = False
		'
		'FenPrincipal
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(1072, 498)
		Me.Controls.Add(Me.BtnAide)
		Me.Controls.Add(Me.BtnRaz)
		Me.Controls.Add(Me.BtnSolution)
		Me.Controls.Add(Me.ListeNumeros)
		Me.Controls.Add(Me.BtnLettres)
		Me.Controls.Add(Me.GB_Lettres)
		Me.Controls.Add(Me.GB_Phrase)
		Me.Controls.Add(Me.DingBat)
		Me.Controls.Add(Me.BtnPhrase)
		Me.Controls.Add(Me.BtnQuitter)
		Me.Controls.Add(Me.BtnAleatoire)
		Me.Controls.Add(Me.IconeApp)
		Me.Controls.Add(Me.BtnVersion)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(4, 23)
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FenPrincipal"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Tag = "VersionDem"
		Me.Text = "DorsaNia"
		CType(Me.IconeApp, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DingBat, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents IconeApp As System.Windows.Forms.PictureBox
	Friend WithEvents ChoixFichier As System.Windows.Forms.OpenFileDialog
	Friend WithEvents BtnAleatoire As System.Windows.Forms.Button
	Public WithEvents BtnQuitter As System.Windows.Forms.Button
	Friend WithEvents BtnPhrase As System.Windows.Forms.Button
	Friend WithEvents DingBat As System.Windows.Forms.PictureBox
	Friend WithEvents GB_Phrase As System.Windows.Forms.GroupBox
	Friend WithEvents GB_Lettres As System.Windows.Forms.GroupBox
	Friend WithEvents BtnLettres As System.Windows.Forms.Button
	Friend WithEvents ListeNumeros As System.Windows.Forms.ComboBox
	Friend WithEvents BtnSolution As System.Windows.Forms.Button
	Friend WithEvents BtnRaz As System.Windows.Forms.Button
	Friend WithEvents BtnAide As System.Windows.Forms.Button
#End Region
End Class
