Partial Class About
#Region "Windows Form Designer generated code "
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Visible = False
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents RegInfo As System.Windows.Forms.Label
    Public WithEvents LabelCopyright As System.Windows.Forms.Label
    Public WithEvents LabelVersion As System.Windows.Forms.Label
    Public WithEvents LabelTitle As System.Windows.Forms.Label
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    Friend WithEvents RegisterButton As System.Windows.Forms.Button
    Public WithEvents LabelSubtitle As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(About))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OKButton = New System.Windows.Forms.Button()
        Me.RegInfo = New System.Windows.Forms.Label()
        Me.LabelCopyright = New System.Windows.Forms.Label()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.RegisterButton = New System.Windows.Forms.Button()
        Me.LabelSubtitle = New System.Windows.Forms.Label()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(161, 207)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(65, 33)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'RegInfo
        '
        Me.RegInfo.BackColor = System.Drawing.Color.White
        Me.RegInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.RegInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RegInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RegInfo.Location = New System.Drawing.Point(-1, 188)
        Me.RegInfo.Name = "RegInfo"
        Me.RegInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RegInfo.Size = New System.Drawing.Size(248, 16)
        Me.RegInfo.TabIndex = 4
        Me.RegInfo.Text = "Lite Version"
        Me.RegInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelCopyright
        '
        Me.LabelCopyright.BackColor = System.Drawing.Color.White
        Me.LabelCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelCopyright.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCopyright.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelCopyright.Location = New System.Drawing.Point(-1, 171)
        Me.LabelCopyright.Name = "LabelCopyright"
        Me.LabelCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelCopyright.Size = New System.Drawing.Size(248, 17)
        Me.LabelCopyright.TabIndex = 1
        Me.LabelCopyright.Text = "Copyright"
        Me.LabelCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelVersion
        '
        Me.LabelVersion.BackColor = System.Drawing.Color.White
        Me.LabelVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelVersion.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelVersion.Location = New System.Drawing.Point(-1, 147)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelVersion.Size = New System.Drawing.Size(251, 17)
        Me.LabelVersion.TabIndex = 0
        Me.LabelVersion.Text = "Version"
        Me.LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelTitle
        '
        Me.LabelTitle.BackColor = System.Drawing.SystemColors.Window
        Me.LabelTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitle.Location = New System.Drawing.Point(-1, 112)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelTitle.Size = New System.Drawing.Size(248, 25)
        Me.LabelTitle.TabIndex = 3
        Me.LabelTitle.Text = "Title"
        Me.LabelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(56, 12)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(133, 95)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image1.TabIndex = 5
        Me.Image1.TabStop = False
        '
        'RegisterButton
        '
        Me.RegisterButton.Location = New System.Drawing.Point(22, 208)
        Me.RegisterButton.Name = "RegisterButton"
        Me.RegisterButton.Size = New System.Drawing.Size(133, 33)
        Me.RegisterButton.TabIndex = 6
        Me.RegisterButton.Text = "Click to Register"
        Me.RegisterButton.UseVisualStyleBackColor = True
        '
        'LabelSubtitle
        '
        Me.LabelSubtitle.BackColor = System.Drawing.Color.White
        Me.LabelSubtitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelSubtitle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSubtitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelSubtitle.Location = New System.Drawing.Point(-1, 132)
        Me.LabelSubtitle.Name = "LabelSubtitle"
        Me.LabelSubtitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelSubtitle.Size = New System.Drawing.Size(251, 17)
        Me.LabelSubtitle.TabIndex = 7
        Me.LabelSubtitle.Text = "Subtitle"
        Me.LabelSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'About
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(247, 253)
        Me.Controls.Add(Me.LabelSubtitle)
        Me.Controls.Add(Me.RegisterButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.RegInfo)
        Me.Controls.Add(Me.LabelCopyright)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.LabelTitle)
        Me.Controls.Add(Me.Image1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 27)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "About"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
