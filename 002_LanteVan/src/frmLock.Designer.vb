Partial Class frmLock
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLock))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		'
		'ToolTip1
		'
		Me.ToolTip1.Active = True
		 _cmdFields_2 = New System.Windows.Forms.Button
		 _txtFields_2 = New System.Windows.Forms.TextBox
		 _txtFields_1 = New System.Windows.Forms.TextBox
		 _txtFields_0 = New System.Windows.Forms.TextBox
		 _cmdFields_1 = New System.Windows.Forms.Button
		 _cmdFields_0 = New System.Windows.Forms.Button
		 Picture1 = New System.Windows.Forms.PictureBox
		 _lblLabels_2 = New System.Windows.Forms.Label
		 _lblLabels_1 = New System.Windows.Forms.Label
		 _lblLabels_0 = New System.Windows.Forms.Label
		Me.cmdFields = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.lblLabels = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.txtFields = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        CType(Me.cmdFields, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLabels, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFields, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Text = "Gestione o elemento bloccato."
		Me.ClientSize = New System.Drawing.Size(333, 179)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmLock"
		 _cmdFields_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CancelButton = _cmdFields_2
		 _cmdFields_2.Text = "I&nformazioni"
		 _cmdFields_2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		 _cmdFields_2.Size = New System.Drawing.Size(73, 25)
		 _cmdFields_2.Location = New System.Drawing.Point(123, 149)
		 _cmdFields_2.TabIndex = 9
		 _cmdFields_2.BackColor = System.Drawing.SystemColors.Control
		 _cmdFields_2.CausesValidation = True
		 _cmdFields_2.Enabled = True
		 _cmdFields_2.ForeColor = System.Drawing.SystemColors.ControlText
		 _cmdFields_2.Cursor = System.Windows.Forms.Cursors.Default
		 _cmdFields_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		 _cmdFields_2.TabStop = True
		 _cmdFields_2.Name = "_cmdFields_2"
		 _txtFields_2.AutoSize = False
		 _txtFields_2.BackColor = System.Drawing.SystemColors.Control
		 _txtFields_2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		 _txtFields_2.Size = New System.Drawing.Size(202, 20)
		 _txtFields_2.Location = New System.Drawing.Point(123, 114)
		 _txtFields_2.ReadOnly = True
		 _txtFields_2.TabIndex = 8
		 _txtFields_2.AcceptsReturn = True
		 _txtFields_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		 _txtFields_2.CausesValidation = True
		 _txtFields_2.Enabled = True
		 _txtFields_2.ForeColor = System.Drawing.SystemColors.WindowText
		 _txtFields_2.HideSelection = True
		 _txtFields_2.MaxLength = 0
		 _txtFields_2.Cursor = System.Windows.Forms.Cursors.IBeam
		 _txtFields_2.MultiLine = False
		 _txtFields_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		 _txtFields_2.ScrollBars = System.Windows.Forms.ScrollBars.None
		 _txtFields_2.TabStop = True
		 _txtFields_2.Visible = True
		 _txtFields_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		 _txtFields_2.Name = "_txtFields_2"
		 _txtFields_1.AutoSize = False
		 _txtFields_1.BackColor = System.Drawing.SystemColors.Control
		 _txtFields_1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		 _txtFields_1.Size = New System.Drawing.Size(202, 20)
		 _txtFields_1.Location = New System.Drawing.Point(123, 66)
		 _txtFields_1.ReadOnly = True
		 _txtFields_1.TabIndex = 6
		 _txtFields_1.AcceptsReturn = True
		 _txtFields_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		 _txtFields_1.CausesValidation = True
		 _txtFields_1.Enabled = True
		 _txtFields_1.ForeColor = System.Drawing.SystemColors.WindowText
		 _txtFields_1.HideSelection = True
		 _txtFields_1.MaxLength = 0
		 _txtFields_1.Cursor = System.Windows.Forms.Cursors.IBeam
		 _txtFields_1.MultiLine = False
		 _txtFields_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		 _txtFields_1.ScrollBars = System.Windows.Forms.ScrollBars.None
		 _txtFields_1.TabStop = True
		 _txtFields_1.Visible = True
		 _txtFields_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		 _txtFields_1.Name = "_txtFields_1"
		 _txtFields_0.AutoSize = False
		 _txtFields_0.BackColor = System.Drawing.SystemColors.Control
		 _txtFields_0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		 _txtFields_0.Size = New System.Drawing.Size(202, 20)
		 _txtFields_0.Location = New System.Drawing.Point(123, 20)
		 _txtFields_0.ReadOnly = True
		 _txtFields_0.TabIndex = 4
		 _txtFields_0.AcceptsReturn = True
		 _txtFields_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		 _txtFields_0.CausesValidation = True
		 _txtFields_0.Enabled = True
		 _txtFields_0.ForeColor = System.Drawing.SystemColors.WindowText
		 _txtFields_0.HideSelection = True
		 _txtFields_0.MaxLength = 0
		 _txtFields_0.Cursor = System.Windows.Forms.Cursors.IBeam
		 _txtFields_0.MultiLine = False
		 _txtFields_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		 _txtFields_0.ScrollBars = System.Windows.Forms.ScrollBars.None
		 _txtFields_0.TabStop = True
		 _txtFields_0.Visible = True
		 _txtFields_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		 _txtFields_0.Name = "_txtFields_0"
		 _cmdFields_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		 _cmdFields_1.Text = "&Riprova"
		 _cmdFields_1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		 _cmdFields_1.Size = New System.Drawing.Size(59, 25)
		 _cmdFields_1.Location = New System.Drawing.Point(266, 149)
		 _cmdFields_1.TabIndex = 2
		 _cmdFields_1.BackColor = System.Drawing.SystemColors.Control
		 _cmdFields_1.CausesValidation = True
		 _cmdFields_1.Enabled = True
		 _cmdFields_1.ForeColor = System.Drawing.SystemColors.ControlText
		 _cmdFields_1.Cursor = System.Windows.Forms.Cursors.Default
		 _cmdFields_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		 _cmdFields_1.TabStop = True
		 _cmdFields_1.Name = "_cmdFields_1"
		 _cmdFields_0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		 _cmdFields_0.Text = "Annulla"
		 _cmdFields_0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		 _cmdFields_0.Size = New System.Drawing.Size(59, 25)
		 _cmdFields_0.Location = New System.Drawing.Point(201, 149)
		 _cmdFields_0.TabIndex = 1
		 _cmdFields_0.BackColor = System.Drawing.SystemColors.Control
		 _cmdFields_0.CausesValidation = True
		 _cmdFields_0.Enabled = True
		 _cmdFields_0.ForeColor = System.Drawing.SystemColors.ControlText
		 _cmdFields_0.Cursor = System.Windows.Forms.Cursors.Default
		 _cmdFields_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		 _cmdFields_0.TabStop = True
		 _cmdFields_0.Name = "_cmdFields_0"
		 Picture1.Size = New System.Drawing.Size(109, 170)
		 Picture1.Location = New System.Drawing.Point(4, 4)
		 Picture1.TabIndex = 0
		 Picture1.Dock = System.Windows.Forms.DockStyle.None
		 Picture1.BackColor = System.Drawing.SystemColors.Control
		 Picture1.CausesValidation = True
		 Picture1.Enabled = True
		 Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		 Picture1.Cursor = System.Windows.Forms.Cursors.Default
		 Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
		 Picture1.TabStop = True
		 Picture1.Visible = True
		 Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		 Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		 Picture1.Name = "Picture1"
		 _lblLabels_2.Text = "Computer:"
		 _lblLabels_2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		 _lblLabels_2.Size = New System.Drawing.Size(51, 13)
		 _lblLabels_2.Location = New System.Drawing.Point(123, 99)
		 _lblLabels_2.TabIndex = 7
		 _lblLabels_2.TextAlign = System.Drawing.ContentAlignment.TopLeft
		 _lblLabels_2.BackColor = System.Drawing.Color.Transparent
		 _lblLabels_2.Enabled = True
		 _lblLabels_2.ForeColor = System.Drawing.SystemColors.ControlText
		 _lblLabels_2.Cursor = System.Windows.Forms.Cursors.Default
		 _lblLabels_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		 _lblLabels_2.UseMnemonic = True
		 _lblLabels_2.Visible = True
		 _lblLabels_2.AutoSize = True
		 _lblLabels_2.BorderStyle = System.Windows.Forms.BorderStyle.None
		 _lblLabels_2.Name = "_lblLabels_2"
		 _lblLabels_1.Text = "Utente:"
		 _lblLabels_1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		 _lblLabels_1.Size = New System.Drawing.Size(37, 13)
		 _lblLabels_1.Location = New System.Drawing.Point(123, 51)
		 _lblLabels_1.TabIndex = 5
		 _lblLabels_1.TextAlign = System.Drawing.ContentAlignment.TopLeft
		 _lblLabels_1.BackColor = System.Drawing.Color.Transparent
		 _lblLabels_1.Enabled = True
		 _lblLabels_1.ForeColor = System.Drawing.SystemColors.ControlText
		 _lblLabels_1.Cursor = System.Windows.Forms.Cursors.Default
		 _lblLabels_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		 _lblLabels_1.UseMnemonic = True
		 _lblLabels_1.Visible = True
		 _lblLabels_1.AutoSize = True
		 _lblLabels_1.BorderStyle = System.Windows.Forms.BorderStyle.None
		 _lblLabels_1.Name = "_lblLabels_1"
		 _lblLabels_0.Text = "Funzionalità:"
		 _lblLabels_0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		 _lblLabels_0.Size = New System.Drawing.Size(61, 13)
		 _lblLabels_0.Location = New System.Drawing.Point(123, 5)
		 _lblLabels_0.TabIndex = 3
		 _lblLabels_0.TextAlign = System.Drawing.ContentAlignment.TopLeft
		 _lblLabels_0.BackColor = System.Drawing.Color.Transparent
		 _lblLabels_0.Enabled = True
		 _lblLabels_0.ForeColor = System.Drawing.SystemColors.ControlText
		 _lblLabels_0.Cursor = System.Windows.Forms.Cursors.Default
		 _lblLabels_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		 _lblLabels_0.UseMnemonic = True
		 _lblLabels_0.Visible = True
		 _lblLabels_0.AutoSize = True
		 _lblLabels_0.BorderStyle = System.Windows.Forms.BorderStyle.None
		 _lblLabels_0.Name = "_lblLabels_0"
		Me.Controls.Add(_cmdFields_2)
		Me.Controls.Add(_txtFields_2)
		Me.Controls.Add(_txtFields_1)
		Me.Controls.Add(_txtFields_0)
		Me.Controls.Add(_cmdFields_1)
		Me.Controls.Add(_cmdFields_0)
		Me.Controls.Add(Picture1)
		Me.Controls.Add(_lblLabels_2)
		Me.Controls.Add(_lblLabels_1)
		Me.Controls.Add(_lblLabels_0)
		Me.cmdFields.SetIndex(_cmdFields_2, CType(2, Short))
		Me.cmdFields.SetIndex(_cmdFields_1, CType(1, Short))
		Me.cmdFields.SetIndex(_cmdFields_0, CType(0, Short))
		Me.lblLabels.SetIndex(_lblLabels_2, CType(2, Short))
		Me.lblLabels.SetIndex(_lblLabels_1, CType(1, Short))
		Me.lblLabels.SetIndex(_lblLabels_0, CType(0, Short))
		Me.txtFields.SetIndex(_txtFields_2, CType(2, Short))
		Me.txtFields.SetIndex(_txtFields_1, CType(1, Short))
		Me.txtFields.SetIndex(_txtFields_0, CType(0, Short))
        CType(Me.txtFields, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLabels, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdFields, System.ComponentModel.ISupportInitialize).EndInit()
	End Sub
#End Region 
#Region "Windows Form Designer generated code "
	Public WithEvents _cmdFields_2 As System.Windows.Forms.Button
	Public WithEvents _txtFields_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtFields_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtFields_0 As System.Windows.Forms.TextBox
	Public WithEvents _cmdFields_1 As System.Windows.Forms.Button
	Public WithEvents _cmdFields_0 As System.Windows.Forms.Button
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
	Public WithEvents _lblLabels_2 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_1 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_0 As System.Windows.Forms.Label
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdFields As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents lblLabels As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents txtFields As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
#End Region 
End Class
