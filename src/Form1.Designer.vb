<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Bu_DateiErstellen = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.LiBo_Mpr = New System.Windows.Forms.ListBox()
        Me.LiBo_Konturen = New System.Windows.Forms.ListBox()
        Me.LiBo_Export = New System.Windows.Forms.ListBox()
        Me.Bu_Zielordner = New System.Windows.Forms.Button()
        Me.La_Zielordner = New System.Windows.Forms.Label()
        Me.LiBoChe_DateiListe = New System.Windows.Forms.CheckedListBox()
        Me.La_Dateiname = New System.Windows.Forms.Label()
        Me.BuDateiOeffnen = New System.Windows.Forms.Button()
        Me.La_Dateipfad = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Bu_AlleAuswaehlen = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.TeBo_CheckAll = New System.Windows.Forms.TextBox()
        Me.ChBo_AuchZielordner = New System.Windows.Forms.CheckBox()
        Me.La_OrdnerWaehlen = New System.Windows.Forms.Label()
        Me.La_Status = New System.Windows.Forms.Label()
        Me.LiBo_VariablenListe = New System.Windows.Forms.ListBox()
        Me.LiBo_Bearbeitung = New System.Windows.Forms.ListBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ChBo_TaschenEckig = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Bu_DateiErstellen
        '
        Me.Bu_DateiErstellen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!)
        Me.Bu_DateiErstellen.Location = New System.Drawing.Point(291, 374)
        Me.Bu_DateiErstellen.Name = "Bu_DateiErstellen"
        Me.Bu_DateiErstellen.Size = New System.Drawing.Size(321, 38)
        Me.Bu_DateiErstellen.TabIndex = 11
        Me.Bu_DateiErstellen.Text = "ausgewählte Dateien bearbeiten"
        Me.Bu_DateiErstellen.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(-5, -5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(973, 76)
        Me.Label10.TabIndex = 9
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.White
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(17, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(216, 26)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "mpr2dxf       *Beta*"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(306, 372)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(119, 30)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Datei erstellen"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(670, 49)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(101, 15)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Version 0.0.2"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.White
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Italic)
        Me.Label14.Location = New System.Drawing.Point(579, 17)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(193, 24)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "www.werkbank-software.example"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Maroon
        Me.Label20.Location = New System.Drawing.Point(-5, 69)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(950, 4)
        Me.Label20.TabIndex = 31
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'LiBo_Mpr
        '
        Me.LiBo_Mpr.FormattingEnabled = True
        Me.LiBo_Mpr.Location = New System.Drawing.Point(934, 86)
        Me.LiBo_Mpr.Name = "LiBo_Mpr"
        Me.LiBo_Mpr.Size = New System.Drawing.Size(245, 56)
        Me.LiBo_Mpr.TabIndex = 86
        '
        'LiBo_Konturen
        '
        Me.LiBo_Konturen.FormattingEnabled = True
        Me.LiBo_Konturen.Location = New System.Drawing.Point(934, 148)
        Me.LiBo_Konturen.Name = "LiBo_Konturen"
        Me.LiBo_Konturen.Size = New System.Drawing.Size(245, 56)
        Me.LiBo_Konturen.TabIndex = 87
        '
        'LiBo_Export
        '
        Me.LiBo_Export.FormattingEnabled = True
        Me.LiBo_Export.Location = New System.Drawing.Point(934, 334)
        Me.LiBo_Export.Name = "LiBo_Export"
        Me.LiBo_Export.Size = New System.Drawing.Size(245, 56)
        Me.LiBo_Export.TabIndex = 88
        '
        'Bu_Zielordner
        '
        Me.Bu_Zielordner.Location = New System.Drawing.Point(587, 418)
        Me.Bu_Zielordner.Name = "Bu_Zielordner"
        Me.Bu_Zielordner.Size = New System.Drawing.Size(25, 25)
        Me.Bu_Zielordner.TabIndex = 24
        Me.Bu_Zielordner.Text = "..."
        Me.Bu_Zielordner.UseVisualStyleBackColor = True
        '
        'La_Zielordner
        '
        Me.La_Zielordner.BackColor = System.Drawing.Color.Transparent
        Me.La_Zielordner.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.La_Zielordner.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.25!)
        Me.La_Zielordner.ForeColor = System.Drawing.Color.Black
        Me.La_Zielordner.Location = New System.Drawing.Point(291, 420)
        Me.La_Zielordner.Name = "La_Zielordner"
        Me.La_Zielordner.Size = New System.Drawing.Size(290, 22)
        Me.La_Zielordner.TabIndex = 24
        Me.La_Zielordner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LiBoChe_DateiListe
        '
        Me.LiBoChe_DateiListe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LiBoChe_DateiListe.CheckOnClick = True
        Me.LiBoChe_DateiListe.ColumnWidth = 200
        Me.LiBoChe_DateiListe.FormattingEnabled = True
        Me.LiBoChe_DateiListe.Location = New System.Drawing.Point(12, 154)
        Me.LiBoChe_DateiListe.MultiColumn = True
        Me.LiBoChe_DateiListe.Name = "LiBoChe_DateiListe"
        Me.LiBoChe_DateiListe.Size = New System.Drawing.Size(600, 214)
        Me.LiBoChe_DateiListe.Sorted = True
        Me.LiBoChe_DateiListe.TabIndex = 18
        '
        'La_Dateiname
        '
        Me.La_Dateiname.AutoSize = True
        Me.La_Dateiname.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.La_Dateiname.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.25!)
        Me.La_Dateiname.ForeColor = System.Drawing.Color.Black
        Me.La_Dateiname.Location = New System.Drawing.Point(82, 112)
        Me.La_Dateiname.Name = "La_Dateiname"
        Me.La_Dateiname.Size = New System.Drawing.Size(87, 17)
        Me.La_Dateiname.TabIndex = 14
        Me.La_Dateiname.Text = "Dateiordner:"
        Me.La_Dateiname.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'BuDateiOeffnen
        '
        Me.BuDateiOeffnen.BackgroundImage = CType(resources.GetObject("BuDateiOeffnen.BackgroundImage"), System.Drawing.Image)
        Me.BuDateiOeffnen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.BuDateiOeffnen.Location = New System.Drawing.Point(12, 86)
        Me.BuDateiOeffnen.Name = "BuDateiOeffnen"
        Me.BuDateiOeffnen.Size = New System.Drawing.Size(45, 45)
        Me.BuDateiOeffnen.TabIndex = 0
        Me.BuDateiOeffnen.UseVisualStyleBackColor = True
        '
        'La_Dateipfad
        '
        Me.La_Dateipfad.BackColor = System.Drawing.Color.Transparent
        Me.La_Dateipfad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.La_Dateipfad.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.25!)
        Me.La_Dateipfad.ForeColor = System.Drawing.Color.Black
        Me.La_Dateipfad.Location = New System.Drawing.Point(175, 109)
        Me.La_Dateipfad.Name = "La_Dateipfad"
        Me.La_Dateipfad.Size = New System.Drawing.Size(437, 22)
        Me.La_Dateipfad.TabIndex = 9
        Me.La_Dateipfad.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(213, 422)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 89
        Me.Label1.Text = "Zielordner:"
        '
        'Bu_AlleAuswaehlen
        '
        Me.Bu_AlleAuswaehlen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!)
        Me.Bu_AlleAuswaehlen.Location = New System.Drawing.Point(12, 374)
        Me.Bu_AlleAuswaehlen.Name = "Bu_AlleAuswaehlen"
        Me.Bu_AlleAuswaehlen.Size = New System.Drawing.Size(121, 38)
        Me.Bu_AlleAuswaehlen.TabIndex = 90
        Me.Bu_AlleAuswaehlen.Text = "Alle auswählen"
        Me.Bu_AlleAuswaehlen.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 458)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(599, 19)
        Me.ProgressBar1.TabIndex = 91
        '
        'TeBo_CheckAll
        '
        Me.TeBo_CheckAll.Location = New System.Drawing.Point(134, 375)
        Me.TeBo_CheckAll.Name = "TeBo_CheckAll"
        Me.TeBo_CheckAll.Size = New System.Drawing.Size(23, 20)
        Me.TeBo_CheckAll.TabIndex = 92
        Me.TeBo_CheckAll.Text = "0"
        Me.TeBo_CheckAll.Visible = False
        '
        'ChBo_AuchZielordner
        '
        Me.ChBo_AuchZielordner.AutoSize = True
        Me.ChBo_AuchZielordner.Checked = True
        Me.ChBo_AuchZielordner.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChBo_AuchZielordner.ForeColor = System.Drawing.Color.Black
        Me.ChBo_AuchZielordner.Location = New System.Drawing.Point(12, 426)
        Me.ChBo_AuchZielordner.Name = "ChBo_AuchZielordner"
        Me.ChBo_AuchZielordner.Size = New System.Drawing.Size(147, 17)
        Me.ChBo_AuchZielordner.TabIndex = 93
        Me.ChBo_AuchZielordner.Text = "Zielordner wie Startordner"
        Me.ChBo_AuchZielordner.UseVisualStyleBackColor = True
        Me.ChBo_AuchZielordner.Visible = False
        '
        'La_OrdnerWaehlen
        '
        Me.La_OrdnerWaehlen.BackColor = System.Drawing.Color.WhiteSmoke
        Me.La_OrdnerWaehlen.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.25!)
        Me.La_OrdnerWaehlen.Location = New System.Drawing.Point(155, 235)
        Me.La_OrdnerWaehlen.Name = "La_OrdnerWaehlen"
        Me.La_OrdnerWaehlen.Size = New System.Drawing.Size(332, 47)
        Me.La_OrdnerWaehlen.TabIndex = 94
        Me.La_OrdnerWaehlen.Text = "Bitte Ordner auswählen..."
        Me.La_OrdnerWaehlen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'La_Status
        '
        Me.La_Status.BackColor = System.Drawing.Color.Tan
        Me.La_Status.ForeColor = System.Drawing.Color.Maroon
        Me.La_Status.Location = New System.Drawing.Point(12, 478)
        Me.La_Status.Name = "La_Status"
        Me.La_Status.Size = New System.Drawing.Size(599, 14)
        Me.La_Status.TabIndex = 95
        '
        'LiBo_VariablenListe
        '
        Me.LiBo_VariablenListe.FormattingEnabled = True
        Me.LiBo_VariablenListe.Location = New System.Drawing.Point(934, 210)
        Me.LiBo_VariablenListe.Name = "LiBo_VariablenListe"
        Me.LiBo_VariablenListe.Size = New System.Drawing.Size(245, 56)
        Me.LiBo_VariablenListe.TabIndex = 96
        '
        'LiBo_Bearbeitung
        '
        Me.LiBo_Bearbeitung.FormattingEnabled = True
        Me.LiBo_Bearbeitung.Location = New System.Drawing.Point(934, 272)
        Me.LiBo_Bearbeitung.Name = "LiBo_Bearbeitung"
        Me.LiBo_Bearbeitung.Size = New System.Drawing.Size(245, 56)
        Me.LiBo_Bearbeitung.TabIndex = 97
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(786, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(50, 50)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 99
        Me.PictureBox1.TabStop = False
        '
        'ChBo_TaschenEckig
        '
        Me.ChBo_TaschenEckig.AutoSize = True
        Me.ChBo_TaschenEckig.Location = New System.Drawing.Point(19, 29)
        Me.ChBo_TaschenEckig.Name = "ChBo_TaschenEckig"
        Me.ChBo_TaschenEckig.Size = New System.Drawing.Size(145, 17)
        Me.ChBo_TaschenEckig.TabIndex = 100
        Me.ChBo_TaschenEckig.Text = "Taschen ohne Eckradius"
        Me.ChBo_TaschenEckig.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ChBo_TaschenEckig)
        Me.GroupBox1.Location = New System.Drawing.Point(633, 103)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(203, 374)
        Me.GroupBox1.TabIndex = 101
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Optionen"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Tan
        Me.ClientSize = New System.Drawing.Size(847, 493)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LiBo_Bearbeitung)
        Me.Controls.Add(Me.LiBo_VariablenListe)
        Me.Controls.Add(Me.La_Status)
        Me.Controls.Add(Me.La_OrdnerWaehlen)
        Me.Controls.Add(Me.ChBo_AuchZielordner)
        Me.Controls.Add(Me.TeBo_CheckAll)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Bu_AlleAuswaehlen)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Bu_Zielordner)
        Me.Controls.Add(Me.La_Zielordner)
        Me.Controls.Add(Me.LiBo_Export)
        Me.Controls.Add(Me.La_Dateiname)
        Me.Controls.Add(Me.LiBoChe_DateiListe)
        Me.Controls.Add(Me.BuDateiOeffnen)
        Me.Controls.Add(Me.La_Dateipfad)
        Me.Controls.Add(Me.LiBo_Konturen)
        Me.Controls.Add(Me.LiBo_Mpr)
        Me.Controls.Add(Me.Bu_DateiErstellen)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mpr2Dxf"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Bu_DateiErstellen As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents LiBo_Mpr As System.Windows.Forms.ListBox
    Friend WithEvents LiBo_Konturen As System.Windows.Forms.ListBox
    Friend WithEvents LiBo_Export As System.Windows.Forms.ListBox
    Friend WithEvents Bu_Zielordner As System.Windows.Forms.Button
    Friend WithEvents La_Zielordner As System.Windows.Forms.Label
    Friend WithEvents LiBoChe_DateiListe As System.Windows.Forms.CheckedListBox
    Friend WithEvents La_Dateiname As System.Windows.Forms.Label
    Friend WithEvents BuDateiOeffnen As System.Windows.Forms.Button
    Friend WithEvents La_Dateipfad As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Bu_AlleAuswaehlen As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TeBo_CheckAll As System.Windows.Forms.TextBox
    Friend WithEvents ChBo_AuchZielordner As System.Windows.Forms.CheckBox
    Friend WithEvents La_OrdnerWaehlen As System.Windows.Forms.Label
    Friend WithEvents La_Status As System.Windows.Forms.Label
    Friend WithEvents LiBo_VariablenListe As System.Windows.Forms.ListBox
    Friend WithEvents LiBo_Bearbeitung As System.Windows.Forms.ListBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ChBo_TaschenEckig As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

End Class
