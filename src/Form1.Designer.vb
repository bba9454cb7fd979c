<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lbl_cartella = New System.Windows.Forms.Label()
        Me.lbl_mod_xml = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.resetta = New System.Windows.Forms.Button()
        Me.modified = New System.Windows.Forms.Button()
        Me.inserito = New System.Windows.Forms.TextBox()
        Me.gestisci_backup = New System.Windows.Forms.Button()
        Me.seleziona_mod_zip = New System.Windows.Forms.Button()
        Me.comprimi_ed_invia = New System.Windows.Forms.Button()
        Me.builder = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.mostr_nasco_img = New System.Windows.Forms.CheckBox()
        Me.mod_selettore = New System.Windows.Forms.ComboBox()
        Me.patching = New System.Windows.Forms.ComboBox()
        Me.in_game_txt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.store_img = New System.Windows.Forms.PictureBox()
        Me.zip_fldr = New System.Windows.Forms.OpenFileDialog()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.send_me_a_zip_files = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.store_img, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_cartella
        '
        Me.lbl_cartella.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbl_cartella.AutoSize = True
        Me.lbl_cartella.BackColor = System.Drawing.Color.Transparent
        Me.lbl_cartella.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_cartella.ForeColor = System.Drawing.Color.Red
        Me.lbl_cartella.Location = New System.Drawing.Point(12, 53)
        Me.lbl_cartella.Name = "lbl_cartella"
        Me.lbl_cartella.Size = New System.Drawing.Size(0, 13)
        Me.lbl_cartella.TabIndex = 6
        '
        'lbl_mod_xml
        '
        Me.lbl_mod_xml.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbl_mod_xml.AutoSize = True
        Me.lbl_mod_xml.BackColor = System.Drawing.Color.Transparent
        Me.lbl_mod_xml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_mod_xml.ForeColor = System.Drawing.Color.Red
        Me.lbl_mod_xml.Location = New System.Drawing.Point(12, 82)
        Me.lbl_mod_xml.Name = "lbl_mod_xml"
        Me.lbl_mod_xml.Size = New System.Drawing.Size(0, 13)
        Me.lbl_mod_xml.TabIndex = 7
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 100
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.ReshowDelay = 20
        '
        'resetta
        '
        Me.resetta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.resetta.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.resetta.BackgroundImage = Global.LS_2011_Patcher__ver._1._0._0._0.My.Resources.Resources._259
        Me.resetta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.resetta.Location = New System.Drawing.Point(808, 12)
        Me.resetta.Name = "resetta"
        Me.resetta.Size = New System.Drawing.Size(30, 30)
        Me.resetta.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.resetta, "Change mod.")
        Me.resetta.UseVisualStyleBackColor = False
        '
        'modified
        '
        Me.modified.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.modified.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.modified.ForeColor = System.Drawing.Color.Green
        Me.modified.Location = New System.Drawing.Point(12, 433)
        Me.modified.Name = "modified"
        Me.modified.Size = New System.Drawing.Size(61, 23)
        Me.modified.TabIndex = 39
        Me.modified.Text = "Edit"
        Me.ToolTip1.SetToolTip(Me.modified, "Enable editing.")
        Me.modified.UseVisualStyleBackColor = False
        Me.modified.Visible = False
        '
        'inserito
        '
        Me.inserito.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.inserito.Location = New System.Drawing.Point(79, 433)
        Me.inserito.Name = "inserito"
        Me.inserito.Size = New System.Drawing.Size(350, 20)
        Me.inserito.TabIndex = 36
        Me.inserito.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.inserito, "Inserisci qui il tuo numero")
        Me.inserito.Visible = False
        '
        'gestisci_backup
        '
        Me.gestisci_backup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gestisci_backup.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gestisci_backup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gestisci_backup.Location = New System.Drawing.Point(671, 77)
        Me.gestisci_backup.Name = "gestisci_backup"
        Me.gestisci_backup.Size = New System.Drawing.Size(167, 23)
        Me.gestisci_backup.TabIndex = 41
        Me.gestisci_backup.Text = "Backups management"
        Me.ToolTip1.SetToolTip(Me.gestisci_backup, "Open a form to management the backups files.")
        Me.gestisci_backup.UseVisualStyleBackColor = False
        '
        'seleziona_mod_zip
        '
        Me.seleziona_mod_zip.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.seleziona_mod_zip.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.seleziona_mod_zip.Location = New System.Drawing.Point(671, 48)
        Me.seleziona_mod_zip.Name = "seleziona_mod_zip"
        Me.seleziona_mod_zip.Size = New System.Drawing.Size(167, 23)
        Me.seleziona_mod_zip.TabIndex = 42
        Me.seleziona_mod_zip.Text = "Select a MOD.ZIP"
        Me.ToolTip1.SetToolTip(Me.seleziona_mod_zip, "Open folder dialog to select a zip mod.")
        Me.seleziona_mod_zip.UseVisualStyleBackColor = False
        '
        'comprimi_ed_invia
        '
        Me.comprimi_ed_invia.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.comprimi_ed_invia.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.comprimi_ed_invia.Location = New System.Drawing.Point(671, 106)
        Me.comprimi_ed_invia.Name = "comprimi_ed_invia"
        Me.comprimi_ed_invia.Size = New System.Drawing.Size(167, 23)
        Me.comprimi_ed_invia.TabIndex = 44
        Me.comprimi_ed_invia.Text = "Compress and send"
        Me.ToolTip1.SetToolTip(Me.comprimi_ed_invia, "Start a guided process to compress the new mod.")
        Me.comprimi_ed_invia.UseVisualStyleBackColor = False
        Me.comprimi_ed_invia.Visible = False
        '
        'builder
        '
        Me.builder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.builder.BackColor = System.Drawing.Color.White
        Me.builder.FormattingEnabled = True
        Me.builder.Items.AddRange(New Object() {"Waiting . . ."})
        Me.builder.Location = New System.Drawing.Point(216, 198)
        Me.builder.Name = "builder"
        Me.builder.Size = New System.Drawing.Size(292, 95)
        Me.builder.TabIndex = 18
        Me.builder.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(617, 584)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(221, 26)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Created by: TalreRix" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Contact-me: talrerix@mail.example"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.ForeColor = System.Drawing.Color.Yellow
        Me.CheckBox1.Location = New System.Drawing.Point(100, 359)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(44, 17)
        Me.CheckBox1.TabIndex = 21
        Me.CheckBox1.Text = "Info"
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'mostr_nasco_img
        '
        Me.mostr_nasco_img.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mostr_nasco_img.AutoSize = True
        Me.mostr_nasco_img.BackColor = System.Drawing.Color.Transparent
        Me.mostr_nasco_img.ForeColor = System.Drawing.Color.Yellow
        Me.mostr_nasco_img.Location = New System.Drawing.Point(12, 359)
        Me.mostr_nasco_img.Name = "mostr_nasco_img"
        Me.mostr_nasco_img.Size = New System.Drawing.Size(82, 17)
        Me.mostr_nasco_img.TabIndex = 30
        Me.mostr_nasco_img.Text = "Store image"
        Me.mostr_nasco_img.UseVisualStyleBackColor = False
        '
        'mod_selettore
        '
        Me.mod_selettore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mod_selettore.FormattingEnabled = True
        Me.mod_selettore.Items.AddRange(New Object() {"Tractor", "Combine harvesters", "Forage harvesters", "Trailer (fruit)", "Trailer (transporter)", "Ploughs", "Cultivators", "Seeders", "Sprayers (not motorized)", "Sprayers (motorized)", "Manure (liquid)", "Manure (rear discharge)", "Autostack", "Others implements/tools"})
        Me.mod_selettore.Location = New System.Drawing.Point(13, 382)
        Me.mod_selettore.Name = "mod_selettore"
        Me.mod_selettore.Size = New System.Drawing.Size(218, 21)
        Me.mod_selettore.TabIndex = 33
        Me.mod_selettore.Text = "Select a mod type"
        Me.mod_selettore.Visible = False
        '
        'patching
        '
        Me.patching.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.patching.FormattingEnabled = True
        Me.patching.Location = New System.Drawing.Point(237, 382)
        Me.patching.Name = "patching"
        Me.patching.Size = New System.Drawing.Size(192, 21)
        Me.patching.TabIndex = 34
        Me.patching.Visible = False
        '
        'in_game_txt
        '
        Me.in_game_txt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.in_game_txt.Enabled = False
        Me.in_game_txt.Location = New System.Drawing.Point(79, 409)
        Me.in_game_txt.Name = "in_game_txt"
        Me.in_game_txt.Size = New System.Drawing.Size(350, 20)
        Me.in_game_txt.TabIndex = 35
        Me.in_game_txt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.in_game_txt.Visible = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.Yellow
        Me.Label2.Location = New System.Drawing.Point(12, 412)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 38
        Me.Label2.Text = "In game:"
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 500
        '
        'store_img
        '
        Me.store_img.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.store_img.BackColor = System.Drawing.Color.Transparent
        Me.store_img.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.store_img.Location = New System.Drawing.Point(12, 154)
        Me.store_img.Name = "store_img"
        Me.store_img.Size = New System.Drawing.Size(198, 199)
        Me.store_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.store_img.TabIndex = 31
        Me.store_img.TabStop = False
        Me.store_img.Visible = False
        '
        'zip_fldr
        '
        Me.zip_fldr.Filter = "ZIP (.zip)|*.zip"
        Me.zip_fldr.RestoreDirectory = True
        Me.zip_fldr.Title = "Seleziona la MOD ZIPPATA"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Enabled = False
        Me.PictureBox1.Location = New System.Drawing.Point(36, 545)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 45)
        Me.PictureBox1.TabIndex = 43
        Me.PictureBox1.TabStop = False
        '
        'send_me_a_zip_files
        '
        Me.send_me_a_zip_files.RootFolder = System.Environment.SpecialFolder.UserProfile
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.LS_2011_Patcher__ver._1._0._0._0.My.Resources.Resources.background_en
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(850, 638)
        Me.Controls.Add(Me.comprimi_ed_invia)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.seleziona_mod_zip)
        Me.Controls.Add(Me.gestisci_backup)
        Me.Controls.Add(Me.modified)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.inserito)
        Me.Controls.Add(Me.in_game_txt)
        Me.Controls.Add(Me.patching)
        Me.Controls.Add(Me.mod_selettore)
        Me.Controls.Add(Me.mostr_nasco_img)
        Me.Controls.Add(Me.resetta)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.builder)
        Me.Controls.Add(Me.lbl_mod_xml)
        Me.Controls.Add(Me.lbl_cartella)
        Me.Controls.Add(Me.store_img)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Red
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LS 2011 Patcher ver. 3.0.0.2 [ENG]"
        CType(Me.store_img, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_cartella As System.Windows.Forms.Label
    Friend WithEvents lbl_mod_xml As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents builder As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents resetta As System.Windows.Forms.Button
    Friend WithEvents mostr_nasco_img As System.Windows.Forms.CheckBox
    Friend WithEvents mod_selettore As System.Windows.Forms.ComboBox
    Friend WithEvents patching As System.Windows.Forms.ComboBox
    Friend WithEvents in_game_txt As System.Windows.Forms.TextBox
    Friend WithEvents inserito As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents modified As System.Windows.Forms.Button
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents store_img As System.Windows.Forms.PictureBox
    Friend WithEvents gestisci_backup As System.Windows.Forms.Button
    Friend WithEvents seleziona_mod_zip As System.Windows.Forms.Button
    Friend WithEvents zip_fldr As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents comprimi_ed_invia As System.Windows.Forms.Button
    Friend WithEvents send_me_a_zip_files As System.Windows.Forms.FolderBrowserDialog
End Class
