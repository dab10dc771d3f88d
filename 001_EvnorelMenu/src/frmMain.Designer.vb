<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		AddHandler Me.Activated, AddressOf frmMain_Activated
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents picSplitter As System.Windows.Forms.Panel
    Public WithEvents lblLicenza As System.Windows.Forms.Label
    Public WithEvents lblUtente As System.Windows.Forms.Label
    Public WithEvents lblSocieta As System.Windows.Forms.Label
    Public WithEvents _Label1_3 As System.Windows.Forms.Label
    Public WithEvents _Label1_2 As System.Windows.Forms.Label
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents pctLogo2 As System.Windows.Forms.Panel
    Public WithEvents _cmdFastFunction_0 As System.Windows.Forms.Button
    Public WithEvents _cmdFastFunction_10 As System.Windows.Forms.Button
    Public WithEvents _cmdFastFunction_20 As System.Windows.Forms.Button
    Public WithEvents iml32x32 As AxMSComctlLib.AxImageList
    Public WithEvents iml16x16 As AxMSComctlLib.AxImageList
    Public WithEvents sbStatusBar As AxMSComctlLib.AxStatusBar
    Public WithEvents _lblTitle_1 As System.Windows.Forms.Label
    Public WithEvents _lblTitle_0 As System.Windows.Forms.Label
    Public WithEvents picTitles As System.Windows.Forms.Panel
	Public WithEvents dlgCommonDialog As AxMSComDlg.AxCommonDialog
    Public WithEvents tvTreeView As AxMSComctlLib.AxTreeView
    Public WithEvents lvListView As AxMSComctlLib.AxListView
    Public WithEvents Picture1 As System.Windows.Forms.Panel
    Public WithEvents imgSplitter As System.Windows.Forms.PictureBox
    Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents cmdFastFunction As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    Public WithEvents lblTitle As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents FFAssegna As System.Windows.Forms.MenuItem
    Public WithEvents FFRimuovi As System.Windows.Forms.MenuItem
	Public WithEvents popupfastfunction As System.Windows.Forms.MenuItem
    Public MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Public WithEvents tbToolBar As AxMSComctlLib.AxToolbar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents pctLogo As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim AppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picSplitter = New System.Windows.Forms.Panel
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.pctLogo2 = New System.Windows.Forms.Panel
        Me.lblLicenza = New System.Windows.Forms.Label
        Me.lblUtente = New System.Windows.Forms.Label
        Me.lblSocieta = New System.Windows.Forms.Label
        Me._Label1_3 = New System.Windows.Forms.Label
        Me._Label1_2 = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me._cmdFastFunction_0 = New System.Windows.Forms.Button
        Me._cmdFastFunction_10 = New System.Windows.Forms.Button
        Me._cmdFastFunction_20 = New System.Windows.Forms.Button
        Me.iml32x32 = New AxMSComctlLib.AxImageList
        Me.iml16x16 = New AxMSComctlLib.AxImageList
        Me.sbStatusBar = New AxMSComctlLib.AxStatusBar
        Me.picTitles = New System.Windows.Forms.Panel
        Me.tbToolBar = New AxMSComctlLib.AxToolbar
        Me._lblTitle_1 = New System.Windows.Forms.Label
        Me._lblTitle_0 = New System.Windows.Forms.Label
        Me.dlgCommonDialog = New AxMSComDlg.AxCommonDialog
        Me.tvTreeView = New AxMSComctlLib.AxTreeView
        Me.Picture1 = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.lvListView = New AxMSComctlLib.AxListView
        Me.imgSplitter = New System.Windows.Forms.PictureBox
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.cmdFastFunction = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
        Me.lblTitle = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.popupfastfunction = New System.Windows.Forms.MenuItem
        Me.FFAssegna = New System.Windows.Forms.MenuItem
        Me.FFRimuovi = New System.Windows.Forms.MenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pctLogo = New System.Windows.Forms.PictureBox
        Me.picSplitter.SuspendLayout()
        Me.pctLogo2.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iml32x32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iml16x16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbStatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTitles.SuspendLayout()
        CType(Me.tbToolBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dlgCommonDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tvTreeView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.lvListView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdFastFunction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.pctLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picSplitter
        '
        Me.picSplitter.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picSplitter.Controls.Add(Me.Frame1)
        Me.picSplitter.Cursor = System.Windows.Forms.Cursors.Default
        Me.picSplitter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picSplitter.Location = New System.Drawing.Point(360, 56)
        Me.picSplitter.Name = "picSplitter"
        Me.picSplitter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picSplitter.Size = New System.Drawing.Size(9, 304)
        Me.picSplitter.TabIndex = 3
        Me.picSplitter.TabStop = True
        Me.picSplitter.Visible = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(1, 305)
        Me.Frame1.TabIndex = 20
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Frame1"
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
        Me.pctLogo2.Location = New System.Drawing.Point(325, 366)
        Me.pctLogo2.Name = "pctLogo2"
        Me.pctLogo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctLogo2.Size = New System.Drawing.Size(466, 96)
        Me.pctLogo2.TabIndex = 5
        '
        'lblLicenza
        '
        Me.lblLicenza.AutoSize = True
        Me.lblLicenza.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenza.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicenza.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenza.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLicenza.Location = New System.Drawing.Point(347, 63)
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
        Me.lblUtente.Location = New System.Drawing.Point(347, 45)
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
        Me.lblSocieta.Location = New System.Drawing.Point(347, 9)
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
        Me.Label1.SetIndex(Me._Label1_3, CType(3, Short))
        Me._Label1_3.Location = New System.Drawing.Point(291, 63)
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
        Me.Label1.SetIndex(Me._Label1_2, CType(2, Short))
        Me._Label1_2.Location = New System.Drawing.Point(294, 45)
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
        Me.Label1.SetIndex(Me._Label1_0, CType(0, Short))
        Me._Label1_0.Location = New System.Drawing.Point(291, 9)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(52, 13)
        Me._Label1_0.TabIndex = 7
        Me._Label1_0.Text = "Società:"
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(-1, -1)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(248, 96)
        Me.Image1.TabIndex = 13
        Me.Image1.TabStop = False
        '
        '_cmdFastFunction_0
        '
        Me._cmdFastFunction_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdFastFunction_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdFastFunction_0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdFastFunction_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdFastFunction_0.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdFastFunction.SetIndex(Me._cmdFastFunction_0, CType(0, Short))
        Me._cmdFastFunction_0.Location = New System.Drawing.Point(456, 56)
        Me._cmdFastFunction_0.Name = "_cmdFastFunction_0"
        Me._cmdFastFunction_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdFastFunction_0.Size = New System.Drawing.Size(88, 52)
        Me._cmdFastFunction_0.TabIndex = 18
        Me._cmdFastFunction_0.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me._cmdFastFunction_0.UseVisualStyleBackColor = False
        '
        '_cmdFastFunction_10
        '
        Me._cmdFastFunction_10.BackColor = System.Drawing.SystemColors.Control
        Me._cmdFastFunction_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdFastFunction_10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdFastFunction_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdFastFunction_10.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdFastFunction.SetIndex(Me._cmdFastFunction_10, CType(10, Short))
        Me._cmdFastFunction_10.Location = New System.Drawing.Point(544, 56)
        Me._cmdFastFunction_10.Name = "_cmdFastFunction_10"
        Me._cmdFastFunction_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdFastFunction_10.Size = New System.Drawing.Size(88, 52)
        Me._cmdFastFunction_10.TabIndex = 19
        Me._cmdFastFunction_10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me._cmdFastFunction_10.UseVisualStyleBackColor = False
        '
        '_cmdFastFunction_20
        '
        Me._cmdFastFunction_20.BackColor = System.Drawing.SystemColors.Control
        Me._cmdFastFunction_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdFastFunction_20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdFastFunction_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdFastFunction_20.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me._cmdFastFunction_20.ImageIndex = CType(AppSettings.GetValue("_cmdFastFunction_20.ImageIndex", GetType(Integer)), Integer)
        Me.cmdFastFunction.SetIndex(Me._cmdFastFunction_20, CType(20, Short))
        Me._cmdFastFunction_20.Location = New System.Drawing.Point(368, 56)
        Me._cmdFastFunction_20.Name = "_cmdFastFunction_20"
        Me._cmdFastFunction_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdFastFunction_20.Size = New System.Drawing.Size(88, 52)
        Me._cmdFastFunction_20.TabIndex = 17
        Me._cmdFastFunction_20.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me._cmdFastFunction_20.UseVisualStyleBackColor = False
        '
        'iml32x32
        '
        Me.iml32x32.Enabled = True
        Me.iml32x32.Location = New System.Drawing.Point(475, 193)
        Me.iml32x32.Name = "iml32x32"
        Me.iml32x32.OcxState = CType(resources.GetObject("iml32x32.OcxState"), System.Windows.Forms.AxHost.State)
        Me.iml32x32.Size = New System.Drawing.Size(38, 38)
        Me.iml32x32.TabIndex = 20
        '
        'iml16x16
        '
        Me.iml16x16.Enabled = True
        Me.iml16x16.Location = New System.Drawing.Point(421, 194)
        Me.iml16x16.Name = "iml16x16"
        Me.iml16x16.OcxState = CType(resources.GetObject("iml16x16.OcxState"), System.Windows.Forms.AxHost.State)
        Me.iml16x16.Size = New System.Drawing.Size(38, 38)
        Me.iml16x16.TabIndex = 21
        '
        'sbStatusBar
        '
        Me.sbStatusBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.sbStatusBar.Location = New System.Drawing.Point(0, 451)
        Me.sbStatusBar.Name = "sbStatusBar"
        Me.sbStatusBar.OcxState = CType(resources.GetObject("sbStatusBar.OcxState"), System.Windows.Forms.AxHost.State)
        Me.sbStatusBar.Size = New System.Drawing.Size(885, 18)
        Me.sbStatusBar.TabIndex = 15
        '
        'picTitles
        '
        Me.picTitles.BackColor = System.Drawing.SystemColors.Control
        Me.picTitles.Controls.Add(Me.tbToolBar)
        Me.picTitles.Controls.Add(Me._lblTitle_1)
        Me.picTitles.Controls.Add(Me._lblTitle_0)
        Me.picTitles.Cursor = System.Windows.Forms.Cursors.Default
        Me.picTitles.Dock = System.Windows.Forms.DockStyle.Top
        Me.picTitles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picTitles.Location = New System.Drawing.Point(0, 0)
        Me.picTitles.Name = "picTitles"
        Me.picTitles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picTitles.Size = New System.Drawing.Size(885, 56)
        Me.picTitles.TabIndex = 0
        '
        'tbToolBar
        '
        Me.tbToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbToolBar.Location = New System.Drawing.Point(0, 0)
        Me.tbToolBar.Name = "tbToolBar"
        Me.tbToolBar.OcxState = CType(resources.GetObject("tbToolBar.OcxState"), System.Windows.Forms.AxHost.State)
        Me.tbToolBar.Size = New System.Drawing.Size(885, 40)
        Me.tbToolBar.TabIndex = 17
        '
        '_lblTitle_1
        '
        Me._lblTitle_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._lblTitle_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTitle_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTitle_1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTitle_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.SetIndex(Me._lblTitle_1, CType(1, Short))
        Me._lblTitle_1.Location = New System.Drawing.Point(144, 40)
        Me._lblTitle_1.Name = "_lblTitle_1"
        Me._lblTitle_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTitle_1.Size = New System.Drawing.Size(215, 18)
        Me._lblTitle_1.TabIndex = 2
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
        Me.lblTitle.SetIndex(Me._lblTitle_0, CType(0, Short))
        Me._lblTitle_0.Location = New System.Drawing.Point(0, 40)
        Me._lblTitle_0.Name = "_lblTitle_0"
        Me._lblTitle_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTitle_0.Size = New System.Drawing.Size(136, 17)
        Me._lblTitle_0.TabIndex = 1
        Me._lblTitle_0.Tag = " TreeView:"
        Me._lblTitle_0.Text = " MENU' PRINCIPALE"
        '
        'dlgCommonDialog
        '
        Me.dlgCommonDialog.Enabled = True
        Me.dlgCommonDialog.Location = New System.Drawing.Point(484, 116)
        Me.dlgCommonDialog.Name = "dlgCommonDialog"
        Me.dlgCommonDialog.OcxState = CType(resources.GetObject("dlgCommonDialog.OcxState"), System.Windows.Forms.AxHost.State)
        Me.dlgCommonDialog.Size = New System.Drawing.Size(32, 32)
        Me.dlgCommonDialog.TabIndex = 22
        '
        'tvTreeView
        '
        Me.tvTreeView.Location = New System.Drawing.Point(0, 56)
        Me.tvTreeView.Name = "tvTreeView"
        Me.tvTreeView.OcxState = CType(resources.GetObject("tvTreeView.OcxState"), System.Windows.Forms.AxHost.State)
        Me.tvTreeView.Size = New System.Drawing.Size(134, 328)
        Me.tvTreeView.TabIndex = 13
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Controls.Add(Me.Splitter1)
        Me.Picture1.Controls.Add(Me.lvListView)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(144, 56)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(214, 304)
        Me.Picture1.TabIndex = 6
        Me.Picture1.TabStop = True
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(0, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 300)
        Me.Splitter1.TabIndex = 15
        Me.Splitter1.TabStop = False
        '
        'lvListView
        '
        Me.lvListView.Location = New System.Drawing.Point(0, 0)
        Me.lvListView.Name = "lvListView"
        Me.lvListView.OcxState = CType(resources.GetObject("lvListView.OcxState"), System.Windows.Forms.AxHost.State)
        Me.lvListView.Size = New System.Drawing.Size(214, 328)
        Me.lvListView.TabIndex = 14
        '
        'imgSplitter
        '
        Me.imgSplitter.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.imgSplitter.Location = New System.Drawing.Point(136, 48)
        Me.imgSplitter.Name = "imgSplitter"
        Me.imgSplitter.Size = New System.Drawing.Size(9, 319)
        Me.imgSplitter.TabIndex = 23
        Me.imgSplitter.TabStop = False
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
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.pctLogo)
        Me.Panel1.Location = New System.Drawing.Point(12, 366)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(307, 96)
        Me.Panel1.TabIndex = 24
        '
        'pctLogo
        '
        Me.pctLogo.BackColor = System.Drawing.SystemColors.Window
        Me.pctLogo.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctLogo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctLogo.Image = CType(resources.GetObject("pctLogo.Image"), System.Drawing.Image)
        Me.pctLogo.Location = New System.Drawing.Point(0, 0)
        Me.pctLogo.Name = "pctLogo"
        Me.pctLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctLogo.Size = New System.Drawing.Size(180, 103)
        Me.pctLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctLogo.TabIndex = 5
        Me.pctLogo.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(885, 469)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pctLogo2)
        Me.Controls.Add(Me.picSplitter)
        Me.Controls.Add(Me._cmdFastFunction_0)
        Me.Controls.Add(Me._cmdFastFunction_10)
        Me.Controls.Add(Me._cmdFastFunction_20)
        Me.Controls.Add(Me.iml32x32)
        Me.Controls.Add(Me.iml16x16)
        Me.Controls.Add(Me.sbStatusBar)
        Me.Controls.Add(Me.picTitles)
        Me.Controls.Add(Me.dlgCommonDialog)
        Me.Controls.Add(Me.tvTreeView)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.imgSplitter)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(10, 36)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Evnorel - Gestione attività commerciali"
        Me.picSplitter.ResumeLayout(False)
        Me.pctLogo2.ResumeLayout(False)
        Me.pctLogo2.PerformLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iml32x32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iml16x16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbStatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTitles.ResumeLayout(False)
        CType(Me.tbToolBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dlgCommonDialog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tvTreeView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        CType(Me.lvListView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdFastFunction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pctLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
