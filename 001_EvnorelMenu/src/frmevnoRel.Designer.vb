<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmevnoRel
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents _cmdField_1 As System.Windows.Forms.Button
	Public WithEvents _cmdField_0 As System.Windows.Forms.Button
	Public WithEvents _txtField_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtField_0 As System.Windows.Forms.TextBox
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents _lblLabels_0 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Friend WithEvents chkCambiaPass As System.Windows.Forms.CheckBox
	Public WithEvents ImgStart As System.Windows.Forms.PictureBox
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmevnoRel))
        Me._cmdField_1 = New System.Windows.Forms.Button
        Me._cmdField_0 = New System.Windows.Forms.Button
        Me._txtField_1 = New System.Windows.Forms.TextBox
        Me._txtField_0 = New System.Windows.Forms.TextBox
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me._lblLabels_0 = New System.Windows.Forms.Label
        Me._lblLabels_2 = New System.Windows.Forms.Label
        Me.ImgStart = New System.Windows.Forms.PictureBox
        Me.chkCambiaPass = New System.Windows.Forms.CheckBox
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImgStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_cmdField_1
        '
        Me._cmdField_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdField_1.CausesValidation = False
        Me._cmdField_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdField_1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._cmdField_1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdField_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdField_1.Location = New System.Drawing.Point(341, 344)
        Me._cmdField_1.Name = "_cmdField_1"
        Me._cmdField_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdField_1.Size = New System.Drawing.Size(96, 25)
        Me._cmdField_1.TabIndex = 21
        Me._cmdField_1.Text = "Esci da Evnorel"
        Me._cmdField_1.UseVisualStyleBackColor = False
        '
        '_cmdField_0
        '
        Me._cmdField_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdField_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdField_0.DialogResult = System.Windows.Forms.DialogResult.OK
        Me._cmdField_0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdField_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdField_0.Location = New System.Drawing.Point(341, 312)
        Me._cmdField_0.Name = "_cmdField_0"
        Me._cmdField_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdField_0.Size = New System.Drawing.Size(96, 25)
        Me._cmdField_0.TabIndex = 20
        Me._cmdField_0.Text = "&Prosegui"
        Me._cmdField_0.UseVisualStyleBackColor = False
        '
        '_txtField_1
        '
        Me._txtField_1.AcceptsReturn = True
        Me._txtField_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._txtField_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtField_1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtField_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtField_1.Location = New System.Drawing.Point(184, 344)
        Me._txtField_1.MaxLength = 15
        Me._txtField_1.Name = "_txtField_1"
        Me._txtField_1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me._txtField_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtField_1.Size = New System.Drawing.Size(134, 21)
        Me._txtField_1.TabIndex = 11
        '
        '_txtField_0
        '
        Me._txtField_0.AcceptsReturn = True
        Me._txtField_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._txtField_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtField_0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtField_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtField_0.Location = New System.Drawing.Point(184, 304)
        Me._txtField_0.MaxLength = 15
        Me._txtField_0.Name = "_txtField_0"
        Me._txtField_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtField_0.Size = New System.Drawing.Size(134, 21)
        Me._txtField_0.TabIndex = 10
        '
        'Image1
        '
        Me.Image1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(10, 304)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(168, 75)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image1.TabIndex = 14
        Me.Image1.TabStop = False
        '
        '_lblLabels_0
        '
        Me._lblLabels_0.AutoSize = True
        Me._lblLabels_0.BackColor = System.Drawing.Color.Transparent
        Me._lblLabels_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabels_0.ForeColor = System.Drawing.Color.Black
        Me._lblLabels_0.Location = New System.Drawing.Point(184, 328)
        Me._lblLabels_0.Name = "_lblLabels_0"
        Me._lblLabels_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_0.Size = New System.Drawing.Size(57, 13)
        Me._lblLabels_0.TabIndex = 10
        Me._lblLabels_0.Text = "Password:"
        '
        '_lblLabels_2
        '
        Me._lblLabels_2.AutoSize = True
        Me._lblLabels_2.BackColor = System.Drawing.Color.Transparent
        Me._lblLabels_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabels_2.ForeColor = System.Drawing.Color.Black
        Me._lblLabels_2.Location = New System.Drawing.Point(184, 288)
        Me._lblLabels_2.Name = "_lblLabels_2"
        Me._lblLabels_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_2.Size = New System.Drawing.Size(73, 13)
        Me._lblLabels_2.TabIndex = 9
        Me._lblLabels_2.Text = "Nome utente:"
        '
        'ImgStart
        '
        Me.ImgStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImgStart.Image = CType(resources.GetObject("ImgStart.Image"), System.Drawing.Image)
        Me.ImgStart.Location = New System.Drawing.Point(0, 0)
        Me.ImgStart.Name = "ImgStart"
        Me.ImgStart.Size = New System.Drawing.Size(470, 284)
        Me.ImgStart.TabIndex = 15
        Me.ImgStart.TabStop = False
        '
        'chkCambiaPass
        '
        Me.chkCambiaPass.AutoSize = True
        Me.chkCambiaPass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCambiaPass.Location = New System.Drawing.Point(184, 371)
        Me.chkCambiaPass.Name = "chkCambiaPass"
        Me.chkCambiaPass.Size = New System.Drawing.Size(110, 17)
        Me.chkCambiaPass.TabIndex = 200
        Me.chkCambiaPass.Text = "Cambia Password"
        Me.chkCambiaPass.UseVisualStyleBackColor = True
        '
        'frmevnoRel
        '
        Me.AcceptButton = Me._cmdField_0
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me._cmdField_1
        Me.ClientSize = New System.Drawing.Size(472, 398)
        Me.Controls.Add(Me.chkCambiaPass)
        Me.Controls.Add(Me._cmdField_1)
        Me.Controls.Add(Me._cmdField_0)
        Me.Controls.Add(Me._txtField_1)
        Me.Controls.Add(Me._txtField_0)
        Me.Controls.Add(Me._lblLabels_0)
        Me.Controls.Add(Me._lblLabels_2)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me.ImgStart)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmevnoRel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Accesso a Evnorel"
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImgStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
