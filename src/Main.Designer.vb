<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.LockButton = New System.Windows.Forms.Button()
        Me.UnlockButton = New System.Windows.Forms.Button()
        Me.UpButton = New System.Windows.Forms.Button()
        Me.DownButton = New System.Windows.Forms.Button()
        Me.ParameterListView = New System.Windows.Forms.ListView()
        Me.Parameter = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Setting = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LabelPLsource = New System.Windows.Forms.Label()
        Me.LabelPLversion = New System.Windows.Forms.Label()
        Me.LabelPLDevice = New System.Windows.Forms.Label()
        Me.PanelUI = New System.Windows.Forms.Panel()
        Me.UIDisplayListBox = New System.Windows.Forms.ListBox()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TabControlSetup = New System.Windows.Forms.TabControl()
        Me.Settings1 = New System.Windows.Forms.TabPage()
        Me.Settings2 = New System.Windows.Forms.TabPage()
        Me.LabelSelPort = New System.Windows.Forms.Label()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.UIRefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PLOpenButton = New System.Windows.Forms.Button()
        Me.PLSaveButton = New System.Windows.Forms.Button()
        Me.PLReadButton = New System.Windows.Forms.Button()
        Me.PLWriteButton = New System.Windows.Forms.Button()
        Me.PLPrintButton = New System.Windows.Forms.Button()
        Me.HelpButton = New System.Windows.Forms.Button()
        Me.AboutButton = New System.Windows.Forms.Button()
        Me.CalibrateButton = New System.Windows.Forms.Button()
        Me.PortComboBox = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PanelUI.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControlSetup.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LockButton
        '
        Me.LockButton.Image = CType(resources.GetObject("LockButton.Image"), System.Drawing.Image)
        Me.LockButton.Location = New System.Drawing.Point(9, 69)
        Me.LockButton.Name = "LockButton"
        Me.LockButton.Size = New System.Drawing.Size(50, 40)
        Me.LockButton.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.LockButton, "Lock Setting")
        Me.LockButton.UseVisualStyleBackColor = True
        '
        'UnlockButton
        '
        Me.UnlockButton.Image = CType(resources.GetObject("UnlockButton.Image"), System.Drawing.Image)
        Me.UnlockButton.Location = New System.Drawing.Point(65, 69)
        Me.UnlockButton.Name = "UnlockButton"
        Me.UnlockButton.Size = New System.Drawing.Size(50, 40)
        Me.UnlockButton.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.UnlockButton, "Unlock Setting")
        Me.UnlockButton.UseVisualStyleBackColor = True
        '
        'UpButton
        '
        Me.UpButton.Image = CType(resources.GetObject("UpButton.Image"), System.Drawing.Image)
        Me.UpButton.Location = New System.Drawing.Point(121, 69)
        Me.UpButton.Name = "UpButton"
        Me.UpButton.Size = New System.Drawing.Size(50, 40)
        Me.UpButton.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.UpButton, "Menu/Setting Up")
        Me.UpButton.UseVisualStyleBackColor = True
        '
        'DownButton
        '
        Me.DownButton.Image = CType(resources.GetObject("DownButton.Image"), System.Drawing.Image)
        Me.DownButton.Location = New System.Drawing.Point(177, 69)
        Me.DownButton.Name = "DownButton"
        Me.DownButton.Size = New System.Drawing.Size(50, 40)
        Me.DownButton.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.DownButton, "Menu/Setting Down")
        Me.DownButton.UseVisualStyleBackColor = True
        '
        'ParameterListView
        '
        Me.ParameterListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Parameter, Me.Setting})
        Me.ParameterListView.Location = New System.Drawing.Point(3, 80)
        Me.ParameterListView.MultiSelect = False
        Me.ParameterListView.Name = "ParameterListView"
        Me.ParameterListView.Size = New System.Drawing.Size(232, 241)
        Me.ParameterListView.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.ParameterListView, "Settings List")
        Me.ParameterListView.UseCompatibleStateImageBehavior = False
        Me.ParameterListView.View = System.Windows.Forms.View.Details
        '
        'Parameter
        '
        Me.Parameter.Text = "Parameter"
        Me.Parameter.Width = 132
        '
        'Setting
        '
        Me.Setting.Text = "Setting"
        Me.Setting.Width = 100
        '
        'LabelPLsource
        '
        Me.LabelPLsource.AutoSize = True
        Me.LabelPLsource.Location = New System.Drawing.Point(0, 64)
        Me.LabelPLsource.Name = "LabelPLsource"
        Me.LabelPLsource.Size = New System.Drawing.Size(44, 13)
        Me.LabelPLsource.TabIndex = 3
        Me.LabelPLsource.Text = "Source:"
        '
        'LabelPLversion
        '
        Me.LabelPLversion.AutoSize = True
        Me.LabelPLversion.Location = New System.Drawing.Point(0, 51)
        Me.LabelPLversion.Name = "LabelPLversion"
        Me.LabelPLversion.Size = New System.Drawing.Size(45, 13)
        Me.LabelPLversion.TabIndex = 2
        Me.LabelPLversion.Text = "Version:"
        '
        'LabelPLDevice
        '
        Me.LabelPLDevice.AutoSize = True
        Me.LabelPLDevice.Location = New System.Drawing.Point(0, 38)
        Me.LabelPLDevice.Name = "LabelPLDevice"
        Me.LabelPLDevice.Size = New System.Drawing.Size(44, 13)
        Me.LabelPLDevice.TabIndex = 1
        Me.LabelPLDevice.Text = "Device:"
        '
        'PanelUI
        '
        Me.PanelUI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelUI.Controls.Add(Me.UIDisplayListBox)
        Me.PanelUI.Controls.Add(Me.DownButton)
        Me.PanelUI.Controls.Add(Me.UpButton)
        Me.PanelUI.Controls.Add(Me.UnlockButton)
        Me.PanelUI.Controls.Add(Me.LockButton)
        Me.PanelUI.Location = New System.Drawing.Point(5, 42)
        Me.PanelUI.Name = "PanelUI"
        Me.PanelUI.Size = New System.Drawing.Size(241, 120)
        Me.PanelUI.TabIndex = 3
        '
        'UIDisplayListBox
        '
        Me.UIDisplayListBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.UIDisplayListBox.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UIDisplayListBox.FormattingEnabled = True
        Me.UIDisplayListBox.IntegralHeight = False
        Me.UIDisplayListBox.ItemHeight = 23
        Me.UIDisplayListBox.Location = New System.Drawing.Point(9, 10)
        Me.UIDisplayListBox.Name = "UIDisplayListBox"
        Me.UIDisplayListBox.Size = New System.Drawing.Size(218, 50)
        Me.UIDisplayListBox.TabIndex = 5
        Me.UIDisplayListBox.TabStop = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer2.Location = New System.Drawing.Point(252, 27)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControlSetup)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.LabelSelPort)
        Me.SplitContainer2.Size = New System.Drawing.Size(526, 484)
        Me.SplitContainer2.SplitterDistance = 213
        Me.SplitContainer2.TabIndex = 4
        '
        'TabControlSetup
        '
        Me.TabControlSetup.Controls.Add(Me.Settings1)
        Me.TabControlSetup.Controls.Add(Me.Settings2)
        Me.TabControlSetup.Location = New System.Drawing.Point(3, 3)
        Me.TabControlSetup.Name = "TabControlSetup"
        Me.TabControlSetup.SelectedIndex = 0
        Me.TabControlSetup.Size = New System.Drawing.Size(513, 230)
        Me.TabControlSetup.TabIndex = 0
        '
        'Settings1
        '
        Me.Settings1.Location = New System.Drawing.Point(4, 22)
        Me.Settings1.Name = "Settings1"
        Me.Settings1.Padding = New System.Windows.Forms.Padding(3)
        Me.Settings1.Size = New System.Drawing.Size(505, 204)
        Me.Settings1.TabIndex = 0
        Me.Settings1.Text = "Settings1"
        Me.Settings1.UseVisualStyleBackColor = True
        '
        'Settings2
        '
        Me.Settings2.Location = New System.Drawing.Point(4, 22)
        Me.Settings2.Name = "Settings2"
        Me.Settings2.Padding = New System.Windows.Forms.Padding(3)
        Me.Settings2.Size = New System.Drawing.Size(505, 204)
        Me.Settings2.TabIndex = 1
        Me.Settings2.Text = "Settings2"
        Me.Settings2.UseVisualStyleBackColor = True
        '
        'LabelSelPort
        '
        Me.LabelSelPort.AutoSize = True
        Me.LabelSelPort.Location = New System.Drawing.Point(28, 34)
        Me.LabelSelPort.Name = "LabelSelPort"
        Me.LabelSelPort.Size = New System.Drawing.Size(39, 13)
        Me.LabelSelPort.TabIndex = 0
        Me.LabelSelPort.Text = "Label1"
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 2400
        '
        'UIRefreshTimer
        '
        Me.UIRefreshTimer.Enabled = True
        Me.UIRefreshTimer.Interval = 200
        '
        'PLOpenButton
        '
        Me.PLOpenButton.Image = CType(resources.GetObject("PLOpenButton.Image"), System.Drawing.Image)
        Me.PLOpenButton.Location = New System.Drawing.Point(75, 3)
        Me.PLOpenButton.Name = "PLOpenButton"
        Me.PLOpenButton.Size = New System.Drawing.Size(32, 32)
        Me.PLOpenButton.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.PLOpenButton, "Load settings from file")
        Me.PLOpenButton.UseVisualStyleBackColor = True
        '
        'PLSaveButton
        '
        Me.PLSaveButton.Image = CType(resources.GetObject("PLSaveButton.Image"), System.Drawing.Image)
        Me.PLSaveButton.Location = New System.Drawing.Point(107, 3)
        Me.PLSaveButton.Name = "PLSaveButton"
        Me.PLSaveButton.Size = New System.Drawing.Size(32, 32)
        Me.PLSaveButton.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.PLSaveButton, "Save settings to file")
        Me.PLSaveButton.UseVisualStyleBackColor = True
        '
        'PLReadButton
        '
        Me.PLReadButton.Image = CType(resources.GetObject("PLReadButton.Image"), System.Drawing.Image)
        Me.PLReadButton.Location = New System.Drawing.Point(139, 3)
        Me.PLReadButton.Name = "PLReadButton"
        Me.PLReadButton.Size = New System.Drawing.Size(32, 32)
        Me.PLReadButton.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.PLReadButton, "Read settings from controller")
        Me.PLReadButton.UseVisualStyleBackColor = True
        '
        'PLWriteButton
        '
        Me.PLWriteButton.Image = CType(resources.GetObject("PLWriteButton.Image"), System.Drawing.Image)
        Me.PLWriteButton.Location = New System.Drawing.Point(171, 3)
        Me.PLWriteButton.Name = "PLWriteButton"
        Me.PLWriteButton.Size = New System.Drawing.Size(32, 32)
        Me.PLWriteButton.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.PLWriteButton, "Write settings to controller")
        Me.PLWriteButton.UseVisualStyleBackColor = True
        '
        'PLPrintButton
        '
        Me.PLPrintButton.Image = CType(resources.GetObject("PLPrintButton.Image"), System.Drawing.Image)
        Me.PLPrintButton.Location = New System.Drawing.Point(203, 3)
        Me.PLPrintButton.Name = "PLPrintButton"
        Me.PLPrintButton.Size = New System.Drawing.Size(32, 32)
        Me.PLPrintButton.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.PLPrintButton, "Print settings")
        Me.PLPrintButton.UseVisualStyleBackColor = True
        '
        'HelpButton
        '
        Me.HelpButton.Image = CType(resources.GetObject("HelpButton.Image"), System.Drawing.Image)
        Me.HelpButton.Location = New System.Drawing.Point(5, 4)
        Me.HelpButton.Name = "HelpButton"
        Me.HelpButton.Size = New System.Drawing.Size(32, 32)
        Me.HelpButton.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.HelpButton, "Help")
        Me.HelpButton.UseVisualStyleBackColor = True
        '
        'AboutButton
        '
        Me.AboutButton.Image = CType(resources.GetObject("AboutButton.Image"), System.Drawing.Image)
        Me.AboutButton.Location = New System.Drawing.Point(37, 4)
        Me.AboutButton.Name = "AboutButton"
        Me.AboutButton.Size = New System.Drawing.Size(32, 32)
        Me.AboutButton.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.AboutButton, "About")
        Me.AboutButton.UseVisualStyleBackColor = True
        '
        'CalibrateButton
        '
        Me.CalibrateButton.Image = CType(resources.GetObject("CalibrateButton.Image"), System.Drawing.Image)
        Me.CalibrateButton.Location = New System.Drawing.Point(69, 4)
        Me.CalibrateButton.Name = "CalibrateButton"
        Me.CalibrateButton.Size = New System.Drawing.Size(32, 32)
        Me.CalibrateButton.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.CalibrateButton, "Toggle Calibrate Menu")
        Me.CalibrateButton.UseVisualStyleBackColor = True
        '
        'PortComboBox
        '
        Me.PortComboBox.FormattingEnabled = True
        Me.PortComboBox.Location = New System.Drawing.Point(113, 11)
        Me.PortComboBox.Name = "PortComboBox"
        Me.PortComboBox.Size = New System.Drawing.Size(133, 21)
        Me.PortComboBox.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.PLPrintButton)
        Me.Panel1.Controls.Add(Me.PLWriteButton)
        Me.Panel1.Controls.Add(Me.PLReadButton)
        Me.Panel1.Controls.Add(Me.PLSaveButton)
        Me.Panel1.Controls.Add(Me.PLOpenButton)
        Me.Panel1.Controls.Add(Me.LabelPLsource)
        Me.Panel1.Controls.Add(Me.ParameterListView)
        Me.Panel1.Controls.Add(Me.LabelPLversion)
        Me.Panel1.Controls.Add(Me.LabelPLDevice)
        Me.Panel1.Location = New System.Drawing.Point(5, 168)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 327)
        Me.Panel1.TabIndex = 6
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(5, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(38, 35)
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(251, 501)
        Me.Controls.Add(Me.CalibrateButton)
        Me.Controls.Add(Me.AboutButton)
        Me.Controls.Add(Me.HelpButton)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PortComboBox)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.PanelUI)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximumSize = New System.Drawing.Size(267, 1999)
        Me.MinimumSize = New System.Drawing.Size(267, 398)
        Me.Name = "Main"
        Me.Text = "BelvaRen Controls"
        Me.PanelUI.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControlSetup.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LockButton As System.Windows.Forms.Button
    Friend WithEvents DownButton As System.Windows.Forms.Button
    Friend WithEvents UpButton As System.Windows.Forms.Button
    Friend WithEvents UnlockButton As System.Windows.Forms.Button
    Friend WithEvents PanelUI As System.Windows.Forms.Panel
    Friend WithEvents LabelPLDevice As System.Windows.Forms.Label
    Friend WithEvents LabelPLsource As System.Windows.Forms.Label
    Friend WithEvents LabelPLversion As System.Windows.Forms.Label
    Friend WithEvents ParameterListView As System.Windows.Forms.ListView
    Friend WithEvents Parameter As System.Windows.Forms.ColumnHeader
    Friend WithEvents Setting As System.Windows.Forms.ColumnHeader
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControlSetup As System.Windows.Forms.TabControl
    Friend WithEvents Settings1 As System.Windows.Forms.TabPage
    Friend WithEvents Settings2 As System.Windows.Forms.TabPage
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents LabelSelPort As System.Windows.Forms.Label
    Friend WithEvents UIRefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents UIDisplayListBox As System.Windows.Forms.ListBox
    Friend WithEvents PortComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PLOpenButton As System.Windows.Forms.Button
    Friend WithEvents PLSaveButton As System.Windows.Forms.Button
    Friend WithEvents PLReadButton As System.Windows.Forms.Button
    Friend WithEvents PLPrintButton As System.Windows.Forms.Button
    Friend WithEvents PLWriteButton As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents HelpButton As System.Windows.Forms.Button
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents AboutButton As System.Windows.Forms.Button
    Friend WithEvents CalibrateButton As System.Windows.Forms.Button

End Class
