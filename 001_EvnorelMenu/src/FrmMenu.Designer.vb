<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMenu
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMenu))
        Me.tvTreeView = New System.Windows.Forms.TreeView()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblTitle = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.popupfastfunction = New System.Windows.Forms.MenuItem()
        Me.FFAssegna = New System.Windows.Forms.MenuItem()
        Me.FFRimuovi = New System.Windows.Forms.MenuItem()
        Me._lblTitle_1 = New System.Windows.Forms.Label()
        Me._lblTitle_0 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pctLogo = New System.Windows.Forms.PictureBox()
        Me.Tbar = New System.Windows.Forms.ToolStrip()
        Me.Assistenza = New System.Windows.Forms.ToolStripButton()
        Me.CambiaAzienda = New System.Windows.Forms.ToolStripButton()
        Me.Manuale = New System.Windows.Forms.ToolStripButton()
        Me.Gestionemenu = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.Aggiornamenti = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.avvisi = New System.Windows.Forms.ToolStripButton()
        Me.pctLogo2 = New System.Windows.Forms.Panel()
        Me.lblLicenza = New System.Windows.Forms.Label()
        Me.lblUtente = New System.Windows.Forms.Label()
        Me.lblSocieta = New System.Windows.Forms.Label()
        Me._Label1_3 = New System.Windows.Forms.Label()
        Me._Label1_2 = New System.Windows.Forms.Label()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.cmdcampione = New System.Windows.Forms.Button()
        Me.Spactkey = New System.Windows.Forms.ToolStripButton()
        Me.btnAzienda = New System.Windows.Forms.ToolStripButton()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.pctLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tbar.SuspendLayout()
        Me.pctLogo2.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tvTreeView
        '
        Me.tvTreeView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvTreeView.ImageIndex = 0
        Me.tvTreeView.ImageList = Me.ImageList2
        Me.tvTreeView.Location = New System.Drawing.Point(3, 54)
        Me.tvTreeView.Name = "tvTreeView"
        Me.tvTreeView.SelectedImageIndex = 0
        Me.tvTreeView.Size = New System.Drawing.Size(136, 331)
        Me.tvTreeView.TabIndex = 19
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "folder.png")
        Me.ImageList2.Images.SetKeyName(1, "folder_open.png")
        Me.ImageList2.Images.SetKeyName(2, "my_documents.png")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        '
        'ToolTip1
        '
        '
        'Label1
        '
        '
        'lblTitle
        '
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.popupfastfunction})
        '
        'popupfastfunction
        '
        Me.popupfastfunction.Enabled = False
        Me.popupfastfunction.Index = 0
        Me.popupfastfunction.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FFAssegna, Me.FFRimuovi})
        Me.popupfastfunction.Text = "popupfastfunc"
        Me.popupfastfunction.Visible = False
        '
        'FFAssegna
        '
        Me.FFAssegna.Index = 0
        Me.FFAssegna.Text = "Assegna Funzionalità"
        '
        'FFRimuovi
        '
        Me.FFRimuovi.Index = 1
        Me.FFRimuovi.Text = "Rimuovi Funzionalità"
        '
        '_lblTitle_1
        '
        Me._lblTitle_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._lblTitle_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTitle_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTitle_1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTitle_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTitle_1.Location = New System.Drawing.Point(145, 34)
        Me._lblTitle_1.Name = "_lblTitle_1"
        Me._lblTitle_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTitle_1.Size = New System.Drawing.Size(215, 18)
        Me._lblTitle_1.TabIndex = 22
        Me._lblTitle_1.Tag = " ListView:"
        Me._lblTitle_1.Text = " ELENCO FUNZIONALITA' DISPONIBILI:"
        '
        '_lblTitle_0
        '
        Me._lblTitle_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._lblTitle_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTitle_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTitle_0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTitle_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTitle_0.Location = New System.Drawing.Point(1, 34)
        Me._lblTitle_0.Name = "_lblTitle_0"
        Me._lblTitle_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTitle_0.Size = New System.Drawing.Size(136, 17)
        Me._lblTitle_0.TabIndex = 21
        Me._lblTitle_0.Tag = " TreeView:"
        Me._lblTitle_0.Text = " MENU' PRINCIPALE"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.pctLogo)
        Me.Panel1.Location = New System.Drawing.Point(1, 391)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(307, 96)
        Me.Panel1.TabIndex = 27
        '
        'pctLogo
        '
        Me.pctLogo.BackColor = System.Drawing.SystemColors.Window
        Me.pctLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctLogo.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pctLogo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctLogo.Image = CType(resources.GetObject("pctLogo.Image"), System.Drawing.Image)
        Me.pctLogo.Location = New System.Drawing.Point(0, 0)
        Me.pctLogo.Name = "pctLogo"
        Me.pctLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctLogo.Size = New System.Drawing.Size(307, 96)
        Me.pctLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctLogo.TabIndex = 5
        Me.pctLogo.TabStop = False
        '
        'Tbar
        '
        Me.Tbar.AutoSize = False
        Me.Tbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Assistenza, Me.btnAzienda, Me.CambiaAzienda, Me.Manuale, Me.Gestionemenu, Me.ToolStripButton5, Me.Aggiornamenti, Me.Spactkey, Me.ToolStripSeparator1, Me.ToolStripButton1, Me.ToolStripButton3, Me.avvisi})
        Me.Tbar.Location = New System.Drawing.Point(0, 0)
        Me.Tbar.Name = "Tbar"
        Me.Tbar.Size = New System.Drawing.Size(848, 51)
        Me.Tbar.Stretch = True
        Me.Tbar.TabIndex = 28
        Me.Tbar.Text = "ToolStrip1"
        '
        'Assistenza
        '
        Me.Assistenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Assistenza.Image = CType(resources.GetObject("Assistenza.Image"), System.Drawing.Image)
        Me.Assistenza.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Assistenza.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Assistenza.Name = "Assistenza"
        Me.Assistenza.Size = New System.Drawing.Size(109, 48)
        Me.Assistenza.Text = "Assistenza"
        '
        'CambiaAzienda
        '
        Me.CambiaAzienda.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CambiaAzienda.Image = CType(resources.GetObject("CambiaAzienda.Image"), System.Drawing.Image)
        Me.CambiaAzienda.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CambiaAzienda.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CambiaAzienda.Name = "CambiaAzienda"
        Me.CambiaAzienda.Size = New System.Drawing.Size(143, 48)
        Me.CambiaAzienda.Text = "Cambia Azienda"
        '
        'Manuale
        '
        Me.Manuale.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Manuale.Image = CType(resources.GetObject("Manuale.Image"), System.Drawing.Image)
        Me.Manuale.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Manuale.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Manuale.Name = "Manuale"
        Me.Manuale.Size = New System.Drawing.Size(138, 48)
        Me.Manuale.Text = "Manuale Utente"
        '
        'Gestionemenu
        '
        Me.Gestionemenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gestionemenu.Image = CType(resources.GetObject("Gestionemenu.Image"), System.Drawing.Image)
        Me.Gestionemenu.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Gestionemenu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Gestionemenu.Name = "Gestionemenu"
        Me.Gestionemenu.Size = New System.Drawing.Size(134, 48)
        Me.Gestionemenu.Text = "Gestione Menu"
        Me.Gestionemenu.Visible = False
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(132, 48)
        Me.ToolStripButton5.Text = "Gestione utenti"
        Me.ToolStripButton5.Visible = False
        '
        'Aggiornamenti
        '
        Me.Aggiornamenti.AutoSize = False
        Me.Aggiornamenti.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Aggiornamenti.Image = CType(resources.GetObject("Aggiornamenti.Image"), System.Drawing.Image)
        Me.Aggiornamenti.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Aggiornamenti.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Aggiornamenti.Name = "Aggiornamenti"
        Me.Aggiornamenti.Size = New System.Drawing.Size(132, 34)
        Me.Aggiornamenti.Text = "Aggiornamenti"
        Me.Aggiornamenti.ToolTipText = "Aggiornamenti"
        Me.Aggiornamenti.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 51)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(81, 36)
        Me.ToolStripButton1.Text = "Chiudi"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(150, 36)
        Me.ToolStripButton3.Text = "Abbassa Finestra"
        '
        'avvisi
        '
        Me.avvisi.BackColor = System.Drawing.Color.Yellow
        Me.avvisi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.avvisi.Image = CType(resources.GetObject("avvisi.Image"), System.Drawing.Image)
        Me.avvisi.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.avvisi.ImageTransparentColor = System.Drawing.Color.White
        Me.avvisi.Name = "avvisi"
        Me.avvisi.Size = New System.Drawing.Size(150, 36)
        Me.avvisi.Text = "Avvisi di evnorel"
        Me.avvisi.Visible = False
        '
        'pctLogo2
        '
        Me.pctLogo2.BackColor = System.Drawing.SystemColors.Window
        Me.pctLogo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctLogo2.Controls.Add(Me.lblLicenza)
        Me.pctLogo2.Controls.Add(Me.lblUtente)
        Me.pctLogo2.Controls.Add(Me.lblSocieta)
        Me.pctLogo2.Controls.Add(Me._Label1_3)
        Me.pctLogo2.Controls.Add(Me._Label1_2)
        Me.pctLogo2.Controls.Add(Me._Label1_0)
        Me.pctLogo2.Controls.Add(Me.Image1)
        Me.pctLogo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctLogo2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctLogo2.Location = New System.Drawing.Point(314, 390)
        Me.pctLogo2.Name = "pctLogo2"
        Me.pctLogo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctLogo2.Size = New System.Drawing.Size(466, 96)
        Me.pctLogo2.TabIndex = 29
        '
        'lblLicenza
        '
        Me.lblLicenza.AutoSize = True
        Me.lblLicenza.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenza.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicenza.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenza.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLicenza.Location = New System.Drawing.Point(298, 68)
        Me.lblLicenza.Name = "lblLicenza"
        Me.lblLicenza.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicenza.Size = New System.Drawing.Size(16, 13)
        Me.lblLicenza.TabIndex = 12
        Me.lblLicenza.Text = "..."
        '
        'lblUtente
        '
        Me.lblUtente.AutoSize = True
        Me.lblUtente.BackColor = System.Drawing.Color.Transparent
        Me.lblUtente.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUtente.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUtente.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblUtente.Location = New System.Drawing.Point(298, 50)
        Me.lblUtente.Name = "lblUtente"
        Me.lblUtente.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUtente.Size = New System.Drawing.Size(16, 13)
        Me.lblUtente.TabIndex = 11
        Me.lblUtente.Text = "..."
        '
        'lblSocieta
        '
        Me.lblSocieta.AutoSize = True
        Me.lblSocieta.BackColor = System.Drawing.Color.Transparent
        Me.lblSocieta.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSocieta.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSocieta.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSocieta.Location = New System.Drawing.Point(298, 14)
        Me.lblSocieta.Name = "lblSocieta"
        Me.lblSocieta.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSocieta.Size = New System.Drawing.Size(16, 13)
        Me.lblSocieta.TabIndex = 10
        Me.lblSocieta.Text = "..."
        '
        '_Label1_3
        '
        Me._Label1_3.AutoSize = True
        Me._Label1_3.BackColor = System.Drawing.Color.Transparent
        Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_3.Location = New System.Drawing.Point(242, 68)
        Me._Label1_3.Name = "_Label1_3"
        Me._Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_3.Size = New System.Drawing.Size(52, 13)
        Me._Label1_3.TabIndex = 9
        Me._Label1_3.Text = "Licenza:"
        '
        '_Label1_2
        '
        Me._Label1_2.AutoSize = True
        Me._Label1_2.BackColor = System.Drawing.Color.Transparent
        Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_2.Location = New System.Drawing.Point(242, 50)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_2.Size = New System.Drawing.Size(49, 13)
        Me._Label1_2.TabIndex = 8
        Me._Label1_2.Text = "Utente:"
        '
        '_Label1_0
        '
        Me._Label1_0.AutoSize = True
        Me._Label1_0.BackColor = System.Drawing.Color.Transparent
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Location = New System.Drawing.Point(242, 14)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(52, 13)
        Me._Label1_0.TabIndex = 7
        Me._Label1_0.Text = "Società:"
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(0, 0)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(464, 94)
        Me.Image1.TabIndex = 13
        Me.Image1.TabStop = False
        '
        'cmdcampione
        '
        Me.cmdcampione.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdcampione.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdcampione.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdcampione.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdcampione.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdcampione.Location = New System.Drawing.Point(380, 220)
        Me.cmdcampione.Name = "cmdcampione"
        Me.cmdcampione.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdcampione.Size = New System.Drawing.Size(88, 52)
        Me.cmdcampione.TabIndex = 30
        Me.cmdcampione.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdcampione.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdcampione.UseVisualStyleBackColor = False
        Me.cmdcampione.Visible = False
        '
        'Spactkey
        '
        Me.Spactkey.Image = CType(resources.GetObject("Spactkey.Image"), System.Drawing.Image)
        Me.Spactkey.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Spactkey.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Spactkey.Name = "Spactkey"
        Me.Spactkey.Size = New System.Drawing.Size(90, 36)
        Me.Spactkey.Text = "Spactkey"
        Me.Spactkey.Visible = False
        '
        'btnAzienda
        '
        Me.btnAzienda.Image = CType(resources.GetObject("btnAzienda.Image"), System.Drawing.Image)
        Me.btnAzienda.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAzienda.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAzienda.Name = "btnAzienda"
        Me.btnAzienda.Size = New System.Drawing.Size(85, 48)
        Me.btnAzienda.Text = "Azienda"
        Me.btnAzienda.Visible = False
        '
        'FrmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(848, 492)
        Me.Controls.Add(Me.cmdcampione)
        Me.Controls.Add(Me.pctLogo2)
        Me.Controls.Add(Me.Tbar)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me._lblTitle_1)
        Me.Controls.Add(Me._lblTitle_0)
        Me.Controls.Add(Me.tvTreeView)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.Name = "FrmMenu"
        Me.Text = "Evnorel 2014"
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.pctLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tbar.ResumeLayout(False)
        Me.Tbar.PerformLayout()
        Me.pctLogo2.ResumeLayout(False)
        Me.pctLogo2.PerformLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tvTreeView As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblTitle As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Public WithEvents popupfastfunction As System.Windows.Forms.MenuItem
    Public WithEvents FFAssegna As System.Windows.Forms.MenuItem
    Public WithEvents FFRimuovi As System.Windows.Forms.MenuItem
    Public WithEvents _lblTitle_1 As System.Windows.Forms.Label
    Public WithEvents _lblTitle_0 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As Panel
    Public WithEvents pctLogo As PictureBox
    Friend WithEvents Tbar As ToolStrip
    Friend WithEvents CambiaAzienda As System.Windows.Forms.ToolStripButton
    Public WithEvents pctLogo2 As System.Windows.Forms.Panel
    Public WithEvents lblLicenza As System.Windows.Forms.Label
    Public WithEvents lblUtente As System.Windows.Forms.Label
    Public WithEvents lblSocieta As System.Windows.Forms.Label
    Public WithEvents _Label1_3 As System.Windows.Forms.Label
    Public WithEvents _Label1_2 As System.Windows.Forms.Label
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents cmdcampione As System.Windows.Forms.Button
    Friend WithEvents Gestionemenu As System.Windows.Forms.ToolStripButton
    Friend WithEvents Aggiornamenti As ToolStripButton
    Friend WithEvents Manuale As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents avvisi As ToolStripButton
    Friend WithEvents ToolStripButton3 As ToolStripButton
    Friend WithEvents ImageList2 As ImageList
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents Assistenza As ToolStripButton
    Friend WithEvents Spactkey As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAzienda As System.Windows.Forms.ToolStripButton
End Class
