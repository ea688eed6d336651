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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblCopyright = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmbPartSelection = New System.Windows.Forms.ComboBox()
        Me.tmrUSBStatus = New System.Windows.Forms.Timer(Me.components)
        Me.tmrClearStatus = New System.Windows.Forms.Timer(Me.components)
        Me.pnlSwitchControl = New System.Windows.Forms.Panel()
        Me.cbLogicState = New System.Windows.Forms.CheckBox()
        Me.rbTx16 = New System.Windows.Forms.RadioButton()
        Me.rbTx15 = New System.Windows.Forms.RadioButton()
        Me.rbTx14 = New System.Windows.Forms.RadioButton()
        Me.rbTx13 = New System.Windows.Forms.RadioButton()
        Me.rbTx12 = New System.Windows.Forms.RadioButton()
        Me.rbTx11 = New System.Windows.Forms.RadioButton()
        Me.rbTx10 = New System.Windows.Forms.RadioButton()
        Me.rbTx1 = New System.Windows.Forms.RadioButton()
        Me.rbTx9 = New System.Windows.Forms.RadioButton()
        Me.rbTx8 = New System.Windows.Forms.RadioButton()
        Me.rbTx7 = New System.Windows.Forms.RadioButton()
        Me.rbTx6 = New System.Windows.Forms.RadioButton()
        Me.rbTx5 = New System.Windows.Forms.RadioButton()
        Me.rbTx4 = New System.Windows.Forms.RadioButton()
        Me.rbTx3 = New System.Windows.Forms.RadioButton()
        Me.rbTx2 = New System.Windows.Forms.RadioButton()
        Me.rbIsolation = New System.Windows.Forms.RadioButton()
        Me.gbDeviceControl = New System.Windows.Forms.GroupBox()
        Me.gbDeviceConfiguration = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabSingleDevice = New System.Windows.Forms.TabPage()
        Me.gbDongleSn = New System.Windows.Forms.GroupBox()
        Me.cmbDongleSn = New System.Windows.Forms.ComboBox()
        Me.gbLogicStateImage = New System.Windows.Forms.GroupBox()
        Me.pbLogicState = New System.Windows.Forms.PictureBox()
        Me.gbDeviceStatus = New System.Windows.Forms.GroupBox()
        Me.pbSingleDevice = New System.Windows.Forms.PictureBox()
        Me.TabBackToBackDevices = New System.Windows.Forms.TabPage()
        Me.gbDongleSnDev2 = New System.Windows.Forms.GroupBox()
        Me.cmbDongle2Sn = New System.Windows.Forms.ComboBox()
        Me.gbLogicStateImageDev2 = New System.Windows.Forms.GroupBox()
        Me.pbLogicStateDev2 = New System.Windows.Forms.PictureBox()
        Me.gbDongleSnDev1 = New System.Windows.Forms.GroupBox()
        Me.cmbDongle1Sn = New System.Windows.Forms.ComboBox()
        Me.gbLogicStateImageDev1 = New System.Windows.Forms.GroupBox()
        Me.pbLogicStateDev1 = New System.Windows.Forms.PictureBox()
        Me.gbDevice2Status = New System.Windows.Forms.GroupBox()
        Me.pbDevice2 = New System.Windows.Forms.PictureBox()
        Me.gbDevice1Status = New System.Windows.Forms.GroupBox()
        Me.pbDevice1 = New System.Windows.Forms.PictureBox()
        Me.gbDeviceInformation = New System.Windows.Forms.GroupBox()
        Me.txtDetails = New System.Windows.Forms.TextBox()
        Me.pbLogo = New System.Windows.Forms.PictureBox()
        Me.tbV1 = New System.Windows.Forms.TextBox()
        Me.tbV2 = New System.Windows.Forms.TextBox()
        Me.tbV3 = New System.Windows.Forms.TextBox()
        Me.tbV4 = New System.Windows.Forms.TextBox()
        Me.lblV1 = New System.Windows.Forms.Label()
        Me.lblV2 = New System.Windows.Forms.Label()
        Me.lblV3 = New System.Windows.Forms.Label()
        Me.lblV4 = New System.Windows.Forms.Label()
        Me.gbControlBits = New System.Windows.Forms.GroupBox()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.pnlSwitchControl.SuspendLayout()
        Me.gbDeviceControl.SuspendLayout()
        Me.gbDeviceConfiguration.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabSingleDevice.SuspendLayout()
        Me.gbDongleSn.SuspendLayout()
        Me.gbLogicStateImage.SuspendLayout()
        CType(Me.pbLogicState, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDeviceStatus.SuspendLayout()
        CType(Me.pbSingleDevice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabBackToBackDevices.SuspendLayout()
        Me.gbDongleSnDev2.SuspendLayout()
        Me.gbLogicStateImageDev2.SuspendLayout()
        CType(Me.pbLogicStateDev2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDongleSnDev1.SuspendLayout()
        Me.gbLogicStateImageDev1.SuspendLayout()
        CType(Me.pbLogicStateDev1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDevice2Status.SuspendLayout()
        CType(Me.pbDevice2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDevice1Status.SuspendLayout()
        CType(Me.pbDevice1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDeviceInformation.SuspendLayout()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbControlBits.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Window
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(719, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Window
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.lblCopyright})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 483)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(719, 22)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(70, 17)
        Me.ToolStripStatusLabel1.Text = "Initializing..."
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(288, 17)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'lblCopyright
        '
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(346, 17)
        Me.lblCopyright.Text = "©2016-2017 Contoso Devices Inc.  All rights reserved. "
        '
        'cmbPartSelection
        '
        Me.cmbPartSelection.BackColor = System.Drawing.Color.White
        Me.cmbPartSelection.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbPartSelection.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPartSelection.ForeColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmbPartSelection.FormattingEnabled = True
        Me.cmbPartSelection.Location = New System.Drawing.Point(6, 15)
        Me.cmbPartSelection.Name = "cmbPartSelection"
        Me.cmbPartSelection.Size = New System.Drawing.Size(252, 24)
        Me.cmbPartSelection.TabIndex = 254
        '
        'tmrUSBStatus
        '
        '
        'tmrClearStatus
        '
        Me.tmrClearStatus.Interval = 500
        '
        'pnlSwitchControl
        '
        Me.pnlSwitchControl.Controls.Add(Me.cbLogicState)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx16)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx15)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx14)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx13)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx12)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx11)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx10)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx1)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx9)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx8)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx7)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx6)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx5)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx4)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx3)
        Me.pnlSwitchControl.Controls.Add(Me.rbTx2)
        Me.pnlSwitchControl.Controls.Add(Me.rbIsolation)
        Me.pnlSwitchControl.Location = New System.Drawing.Point(6, 12)
        Me.pnlSwitchControl.Name = "pnlSwitchControl"
        Me.pnlSwitchControl.Size = New System.Drawing.Size(162, 155)
        Me.pnlSwitchControl.TabIndex = 1
        '
        'cbLogicState
        '
        Me.cbLogicState.AutoSize = True
        Me.cbLogicState.Location = New System.Drawing.Point(81, 3)
        Me.cbLogicState.Name = "cbLogicState"
        Me.cbLogicState.Size = New System.Drawing.Size(79, 17)
        Me.cbLogicState.TabIndex = 2
        Me.cbLogicState.Text = "Logic State"
        Me.cbLogicState.UseVisualStyleBackColor = True
        '
        'rbTx16
        '
        Me.rbTx16.AutoSize = True
        Me.rbTx16.Location = New System.Drawing.Point(81, 138)
        Me.rbTx16.Name = "rbTx16"
        Me.rbTx16.Size = New System.Drawing.Size(49, 17)
        Me.rbTx16.TabIndex = 41
        Me.rbTx16.Text = "TX16"
        Me.rbTx16.UseVisualStyleBackColor = True
        '
        'rbTx15
        '
        Me.rbTx15.AutoSize = True
        Me.rbTx15.Location = New System.Drawing.Point(15, 138)
        Me.rbTx15.Name = "rbTx15"
        Me.rbTx15.Size = New System.Drawing.Size(49, 17)
        Me.rbTx15.TabIndex = 40
        Me.rbTx15.Text = "TX15"
        Me.rbTx15.UseVisualStyleBackColor = True
        '
        'rbTx14
        '
        Me.rbTx14.AutoSize = True
        Me.rbTx14.Location = New System.Drawing.Point(81, 121)
        Me.rbTx14.Name = "rbTx14"
        Me.rbTx14.Size = New System.Drawing.Size(49, 17)
        Me.rbTx14.TabIndex = 39
        Me.rbTx14.Text = "TX14"
        Me.rbTx14.UseVisualStyleBackColor = True
        '
        'rbTx13
        '
        Me.rbTx13.AutoSize = True
        Me.rbTx13.Location = New System.Drawing.Point(15, 121)
        Me.rbTx13.Name = "rbTx13"
        Me.rbTx13.Size = New System.Drawing.Size(49, 17)
        Me.rbTx13.TabIndex = 38
        Me.rbTx13.Text = "TX13"
        Me.rbTx13.UseVisualStyleBackColor = True
        '
        'rbTx12
        '
        Me.rbTx12.AutoSize = True
        Me.rbTx12.Location = New System.Drawing.Point(81, 104)
        Me.rbTx12.Name = "rbTx12"
        Me.rbTx12.Size = New System.Drawing.Size(49, 17)
        Me.rbTx12.TabIndex = 37
        Me.rbTx12.Text = "TX12"
        Me.rbTx12.UseVisualStyleBackColor = True
        '
        'rbTx11
        '
        Me.rbTx11.AutoSize = True
        Me.rbTx11.Location = New System.Drawing.Point(15, 104)
        Me.rbTx11.Name = "rbTx11"
        Me.rbTx11.Size = New System.Drawing.Size(49, 17)
        Me.rbTx11.TabIndex = 36
        Me.rbTx11.Text = "TX11"
        Me.rbTx11.UseVisualStyleBackColor = True
        '
        'rbTx10
        '
        Me.rbTx10.AutoSize = True
        Me.rbTx10.Location = New System.Drawing.Point(81, 87)
        Me.rbTx10.Name = "rbTx10"
        Me.rbTx10.Size = New System.Drawing.Size(49, 17)
        Me.rbTx10.TabIndex = 35
        Me.rbTx10.Text = "TX10"
        Me.rbTx10.UseVisualStyleBackColor = True
        '
        'rbTx1
        '
        Me.rbTx1.AutoSize = True
        Me.rbTx1.Location = New System.Drawing.Point(15, 19)
        Me.rbTx1.Name = "rbTx1"
        Me.rbTx1.Size = New System.Drawing.Size(43, 17)
        Me.rbTx1.TabIndex = 25
        Me.rbTx1.Text = "TX1"
        Me.rbTx1.UseVisualStyleBackColor = True
        '
        'rbTx9
        '
        Me.rbTx9.AutoSize = True
        Me.rbTx9.Location = New System.Drawing.Point(15, 87)
        Me.rbTx9.Name = "rbTx9"
        Me.rbTx9.Size = New System.Drawing.Size(43, 17)
        Me.rbTx9.TabIndex = 34
        Me.rbTx9.Text = "TX9"
        Me.rbTx9.UseVisualStyleBackColor = True
        '
        'rbTx8
        '
        Me.rbTx8.AutoSize = True
        Me.rbTx8.Location = New System.Drawing.Point(81, 70)
        Me.rbTx8.Name = "rbTx8"
        Me.rbTx8.Size = New System.Drawing.Size(43, 17)
        Me.rbTx8.TabIndex = 33
        Me.rbTx8.Text = "TX8"
        Me.rbTx8.UseVisualStyleBackColor = True
        '
        'rbTx7
        '
        Me.rbTx7.AutoSize = True
        Me.rbTx7.Location = New System.Drawing.Point(15, 70)
        Me.rbTx7.Name = "rbTx7"
        Me.rbTx7.Size = New System.Drawing.Size(43, 17)
        Me.rbTx7.TabIndex = 32
        Me.rbTx7.Text = "TX7"
        Me.rbTx7.UseVisualStyleBackColor = True
        '
        'rbTx6
        '
        Me.rbTx6.AutoSize = True
        Me.rbTx6.Location = New System.Drawing.Point(81, 53)
        Me.rbTx6.Name = "rbTx6"
        Me.rbTx6.Size = New System.Drawing.Size(43, 17)
        Me.rbTx6.TabIndex = 31
        Me.rbTx6.Text = "TX6"
        Me.rbTx6.UseVisualStyleBackColor = True
        '
        'rbTx5
        '
        Me.rbTx5.AutoSize = True
        Me.rbTx5.Location = New System.Drawing.Point(15, 53)
        Me.rbTx5.Name = "rbTx5"
        Me.rbTx5.Size = New System.Drawing.Size(43, 17)
        Me.rbTx5.TabIndex = 30
        Me.rbTx5.Text = "TX5"
        Me.rbTx5.UseVisualStyleBackColor = True
        '
        'rbTx4
        '
        Me.rbTx4.AutoSize = True
        Me.rbTx4.Location = New System.Drawing.Point(81, 36)
        Me.rbTx4.Name = "rbTx4"
        Me.rbTx4.Size = New System.Drawing.Size(43, 17)
        Me.rbTx4.TabIndex = 29
        Me.rbTx4.Text = "TX4"
        Me.rbTx4.UseVisualStyleBackColor = True
        '
        'rbTx3
        '
        Me.rbTx3.AutoSize = True
        Me.rbTx3.Location = New System.Drawing.Point(15, 36)
        Me.rbTx3.Name = "rbTx3"
        Me.rbTx3.Size = New System.Drawing.Size(43, 17)
        Me.rbTx3.TabIndex = 28
        Me.rbTx3.Text = "TX3"
        Me.rbTx3.UseVisualStyleBackColor = True
        '
        'rbTx2
        '
        Me.rbTx2.AutoSize = True
        Me.rbTx2.Location = New System.Drawing.Point(81, 19)
        Me.rbTx2.Name = "rbTx2"
        Me.rbTx2.Size = New System.Drawing.Size(43, 17)
        Me.rbTx2.TabIndex = 27
        Me.rbTx2.Text = "TX2"
        Me.rbTx2.UseVisualStyleBackColor = True
        '
        'rbIsolation
        '
        Me.rbIsolation.AutoSize = True
        Me.rbIsolation.Checked = True
        Me.rbIsolation.Location = New System.Drawing.Point(15, 2)
        Me.rbIsolation.Name = "rbIsolation"
        Me.rbIsolation.Size = New System.Drawing.Size(43, 17)
        Me.rbIsolation.TabIndex = 26
        Me.rbIsolation.TabStop = True
        Me.rbIsolation.Text = "ISO"
        Me.rbIsolation.UseVisualStyleBackColor = True
        '
        'gbDeviceControl
        '
        Me.gbDeviceControl.Controls.Add(Me.pnlSwitchControl)
        Me.gbDeviceControl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDeviceControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbDeviceControl.Location = New System.Drawing.Point(4, 312)
        Me.gbDeviceControl.Name = "gbDeviceControl"
        Me.gbDeviceControl.Size = New System.Drawing.Size(174, 170)
        Me.gbDeviceControl.TabIndex = 0
        Me.gbDeviceControl.TabStop = False
        Me.gbDeviceControl.Text = "Switch 1 Control"
        '
        'gbDeviceConfiguration
        '
        Me.gbDeviceConfiguration.Controls.Add(Me.cmbPartSelection)
        Me.gbDeviceConfiguration.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDeviceConfiguration.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbDeviceConfiguration.Location = New System.Drawing.Point(4, 136)
        Me.gbDeviceConfiguration.Name = "gbDeviceConfiguration"
        Me.gbDeviceConfiguration.Size = New System.Drawing.Size(265, 46)
        Me.gbDeviceConfiguration.TabIndex = 332
        Me.gbDeviceConfiguration.TabStop = False
        Me.gbDeviceConfiguration.Text = "Device Selection"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabSingleDevice)
        Me.TabControl1.Controls.Add(Me.TabBackToBackDevices)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(273, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(443, 479)
        Me.TabControl1.TabIndex = 333
        '
        'TabSingleDevice
        '
        Me.TabSingleDevice.BackgroundImage = My.Resources.Resources.single_part_control_435x452
        Me.TabSingleDevice.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabSingleDevice.Controls.Add(Me.gbDongleSn)
        Me.TabSingleDevice.Controls.Add(Me.gbLogicStateImage)
        Me.TabSingleDevice.Controls.Add(Me.gbDeviceStatus)
        Me.TabSingleDevice.Location = New System.Drawing.Point(4, 23)
        Me.TabSingleDevice.Name = "TabSingleDevice"
        Me.TabSingleDevice.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSingleDevice.Size = New System.Drawing.Size(435, 452)
        Me.TabSingleDevice.TabIndex = 0
        Me.TabSingleDevice.Text = "Single Device"
        Me.TabSingleDevice.UseVisualStyleBackColor = True
        '
        'gbDongleSn
        '
        Me.gbDongleSn.Controls.Add(Me.cmbDongleSn)
        Me.gbDongleSn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDongleSn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbDongleSn.Location = New System.Drawing.Point(6, 22)
        Me.gbDongleSn.Name = "gbDongleSn"
        Me.gbDongleSn.Size = New System.Drawing.Size(210, 59)
        Me.gbDongleSn.TabIndex = 263
        Me.gbDongleSn.TabStop = False
        Me.gbDongleSn.Text = "USB Board Serial Number"
        '
        'cmbDongleSn
        '
        Me.cmbDongleSn.BackColor = System.Drawing.Color.White
        Me.cmbDongleSn.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbDongleSn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDongleSn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmbDongleSn.FormattingEnabled = True
        Me.cmbDongleSn.Items.AddRange(New Object() {"None"})
        Me.cmbDongleSn.Location = New System.Drawing.Point(5, 21)
        Me.cmbDongleSn.Name = "cmbDongleSn"
        Me.cmbDongleSn.Size = New System.Drawing.Size(200, 24)
        Me.cmbDongleSn.TabIndex = 257
        '
        'gbLogicStateImage
        '
        Me.gbLogicStateImage.Controls.Add(Me.pbLogicState)
        Me.gbLogicStateImage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbLogicStateImage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbLogicStateImage.Location = New System.Drawing.Point(6, 311)
        Me.gbLogicStateImage.Name = "gbLogicStateImage"
        Me.gbLogicStateImage.Size = New System.Drawing.Size(210, 134)
        Me.gbLogicStateImage.TabIndex = 262
        Me.gbLogicStateImage.TabStop = False
        Me.gbLogicStateImage.Text = "Logic State Control Image"
        '
        'pbLogicState
        '
        Me.pbLogicState.Location = New System.Drawing.Point(4, 22)
        Me.pbLogicState.Name = "pbLogicState"
        Me.pbLogicState.Size = New System.Drawing.Size(200, 100)
        Me.pbLogicState.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbLogicState.TabIndex = 260
        Me.pbLogicState.TabStop = False
        '
        'gbDeviceStatus
        '
        Me.gbDeviceStatus.Controls.Add(Me.pbSingleDevice)
        Me.gbDeviceStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDeviceStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbDeviceStatus.Location = New System.Drawing.Point(6, 90)
        Me.gbDeviceStatus.Name = "gbDeviceStatus"
        Me.gbDeviceStatus.Size = New System.Drawing.Size(211, 211)
        Me.gbDeviceStatus.TabIndex = 4
        Me.gbDeviceStatus.TabStop = False
        Me.gbDeviceStatus.Text = "Switch Status"
        '
        'pbSingleDevice
        '
        Me.pbSingleDevice.Image = My.Resources.Resources.background8T
        Me.pbSingleDevice.InitialImage = My.Resources.Resources.background8T
        Me.pbSingleDevice.Location = New System.Drawing.Point(5, 19)
        Me.pbSingleDevice.Name = "pbSingleDevice"
        Me.pbSingleDevice.Size = New System.Drawing.Size(200, 181)
        Me.pbSingleDevice.TabIndex = 0
        Me.pbSingleDevice.TabStop = False
        '
        'TabBackToBackDevices
        '
        Me.TabBackToBackDevices.BackgroundImage = My.Resources.Resources.single_part_control_435x452
        Me.TabBackToBackDevices.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabBackToBackDevices.Controls.Add(Me.gbDongleSnDev2)
        Me.TabBackToBackDevices.Controls.Add(Me.gbLogicStateImageDev2)
        Me.TabBackToBackDevices.Controls.Add(Me.gbDongleSnDev1)
        Me.TabBackToBackDevices.Controls.Add(Me.gbLogicStateImageDev1)
        Me.TabBackToBackDevices.Controls.Add(Me.gbDevice2Status)
        Me.TabBackToBackDevices.Controls.Add(Me.gbDevice1Status)
        Me.TabBackToBackDevices.Location = New System.Drawing.Point(4, 23)
        Me.TabBackToBackDevices.Name = "TabBackToBackDevices"
        Me.TabBackToBackDevices.Padding = New System.Windows.Forms.Padding(3)
        Me.TabBackToBackDevices.Size = New System.Drawing.Size(435, 452)
        Me.TabBackToBackDevices.TabIndex = 1
        Me.TabBackToBackDevices.Text = "Two Devices"
        Me.TabBackToBackDevices.UseVisualStyleBackColor = True
        '
        'gbDongleSnDev2
        '
        Me.gbDongleSnDev2.Controls.Add(Me.cmbDongle2Sn)
        Me.gbDongleSnDev2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDongleSnDev2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbDongleSnDev2.Location = New System.Drawing.Point(222, 22)
        Me.gbDongleSnDev2.Name = "gbDongleSnDev2"
        Me.gbDongleSnDev2.Size = New System.Drawing.Size(210, 59)
        Me.gbDongleSnDev2.TabIndex = 267
        Me.gbDongleSnDev2.TabStop = False
        Me.gbDongleSnDev2.Text = "Switch 2 USB Board Serial Number"
        '
        'cmbDongle2Sn
        '
        Me.cmbDongle2Sn.BackColor = System.Drawing.Color.White
        Me.cmbDongle2Sn.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbDongle2Sn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDongle2Sn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmbDongle2Sn.FormattingEnabled = True
        Me.cmbDongle2Sn.Items.AddRange(New Object() {"None"})
        Me.cmbDongle2Sn.Location = New System.Drawing.Point(4, 21)
        Me.cmbDongle2Sn.Name = "cmbDongle2Sn"
        Me.cmbDongle2Sn.Size = New System.Drawing.Size(200, 24)
        Me.cmbDongle2Sn.TabIndex = 257
        '
        'gbLogicStateImageDev2
        '
        Me.gbLogicStateImageDev2.Controls.Add(Me.pbLogicStateDev2)
        Me.gbLogicStateImageDev2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbLogicStateImageDev2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbLogicStateImageDev2.Location = New System.Drawing.Point(222, 311)
        Me.gbLogicStateImageDev2.Name = "gbLogicStateImageDev2"
        Me.gbLogicStateImageDev2.Size = New System.Drawing.Size(210, 134)
        Me.gbLogicStateImageDev2.TabIndex = 266
        Me.gbLogicStateImageDev2.TabStop = False
        Me.gbLogicStateImageDev2.Text = "Logic State Control Image"
        '
        'pbLogicStateDev2
        '
        Me.pbLogicStateDev2.Image = My.Resources.Resources.ImageNotAvailable
        Me.pbLogicStateDev2.Location = New System.Drawing.Point(4, 22)
        Me.pbLogicStateDev2.Name = "pbLogicStateDev2"
        Me.pbLogicStateDev2.Size = New System.Drawing.Size(200, 100)
        Me.pbLogicStateDev2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbLogicStateDev2.TabIndex = 260
        Me.pbLogicStateDev2.TabStop = False
        '
        'gbDongleSnDev1
        '
        Me.gbDongleSnDev1.Controls.Add(Me.cmbDongle1Sn)
        Me.gbDongleSnDev1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDongleSnDev1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbDongleSnDev1.Location = New System.Drawing.Point(6, 22)
        Me.gbDongleSnDev1.Name = "gbDongleSnDev1"
        Me.gbDongleSnDev1.Size = New System.Drawing.Size(210, 59)
        Me.gbDongleSnDev1.TabIndex = 265
        Me.gbDongleSnDev1.TabStop = False
        Me.gbDongleSnDev1.Text = "Switch 1 USB Board Serial Number"
        '
        'cmbDongle1Sn
        '
        Me.cmbDongle1Sn.BackColor = System.Drawing.Color.White
        Me.cmbDongle1Sn.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbDongle1Sn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDongle1Sn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmbDongle1Sn.FormattingEnabled = True
        Me.cmbDongle1Sn.Items.AddRange(New Object() {"None"})
        Me.cmbDongle1Sn.Location = New System.Drawing.Point(4, 21)
        Me.cmbDongle1Sn.Name = "cmbDongle1Sn"
        Me.cmbDongle1Sn.Size = New System.Drawing.Size(200, 24)
        Me.cmbDongle1Sn.TabIndex = 257
        '
        'gbLogicStateImageDev1
        '
        Me.gbLogicStateImageDev1.Controls.Add(Me.pbLogicStateDev1)
        Me.gbLogicStateImageDev1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbLogicStateImageDev1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbLogicStateImageDev1.Location = New System.Drawing.Point(6, 311)
        Me.gbLogicStateImageDev1.Name = "gbLogicStateImageDev1"
        Me.gbLogicStateImageDev1.Size = New System.Drawing.Size(210, 134)
        Me.gbLogicStateImageDev1.TabIndex = 264
        Me.gbLogicStateImageDev1.TabStop = False
        Me.gbLogicStateImageDev1.Text = "Logic State Control Image"
        '
        'pbLogicStateDev1
        '
        Me.pbLogicStateDev1.Image = My.Resources.Resources.ImageNotAvailable
        Me.pbLogicStateDev1.Location = New System.Drawing.Point(4, 22)
        Me.pbLogicStateDev1.Name = "pbLogicStateDev1"
        Me.pbLogicStateDev1.Size = New System.Drawing.Size(200, 100)
        Me.pbLogicStateDev1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbLogicStateDev1.TabIndex = 260
        Me.pbLogicStateDev1.TabStop = False
        '
        'gbDevice2Status
        '
        Me.gbDevice2Status.Controls.Add(Me.pbDevice2)
        Me.gbDevice2Status.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDevice2Status.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbDevice2Status.Location = New System.Drawing.Point(222, 90)
        Me.gbDevice2Status.Name = "gbDevice2Status"
        Me.gbDevice2Status.Size = New System.Drawing.Size(211, 211)
        Me.gbDevice2Status.TabIndex = 6
        Me.gbDevice2Status.TabStop = False
        Me.gbDevice2Status.Text = "Switch 2 Status (LS=1)"
        '
        'pbDevice2
        '
        Me.pbDevice2.Image = My.Resources.Resources.background8T
        Me.pbDevice2.Location = New System.Drawing.Point(5, 19)
        Me.pbDevice2.Name = "pbDevice2"
        Me.pbDevice2.Size = New System.Drawing.Size(200, 181)
        Me.pbDevice2.TabIndex = 0
        Me.pbDevice2.TabStop = False
        '
        'gbDevice1Status
        '
        Me.gbDevice1Status.Controls.Add(Me.pbDevice1)
        Me.gbDevice1Status.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDevice1Status.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbDevice1Status.Location = New System.Drawing.Point(6, 90)
        Me.gbDevice1Status.Name = "gbDevice1Status"
        Me.gbDevice1Status.Size = New System.Drawing.Size(211, 211)
        Me.gbDevice1Status.TabIndex = 5
        Me.gbDevice1Status.TabStop = False
        Me.gbDevice1Status.Text = "Switch 1 Status (LS=0)"
        '
        'pbDevice1
        '
        Me.pbDevice1.Image = My.Resources.Resources.background8T
        Me.pbDevice1.Location = New System.Drawing.Point(5, 19)
        Me.pbDevice1.Name = "pbDevice1"
        Me.pbDevice1.Size = New System.Drawing.Size(200, 181)
        Me.pbDevice1.TabIndex = 0
        Me.pbDevice1.TabStop = False
        '
        'gbDeviceInformation
        '
        Me.gbDeviceInformation.Controls.Add(Me.txtDetails)
        Me.gbDeviceInformation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDeviceInformation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbDeviceInformation.Location = New System.Drawing.Point(4, 182)
        Me.gbDeviceInformation.Name = "gbDeviceInformation"
        Me.gbDeviceInformation.Size = New System.Drawing.Size(265, 130)
        Me.gbDeviceInformation.TabIndex = 334
        Me.gbDeviceInformation.TabStop = False
        Me.gbDeviceInformation.Text = "Device Information"
        '
        'txtDetails
        '
        Me.txtDetails.BackColor = System.Drawing.Color.White
        Me.txtDetails.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDetails.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtDetails.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDetails.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtDetails.Location = New System.Drawing.Point(5, 13)
        Me.txtDetails.Multiline = True
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.ReadOnly = True
        Me.txtDetails.Size = New System.Drawing.Size(252, 113)
        Me.txtDetails.TabIndex = 306
        '
        'pbLogo
        '
        Me.pbLogo.Image = My.Resources.Resources.logo_110
        Me.pbLogo.Location = New System.Drawing.Point(0, 28)
        Me.pbLogo.Name = "pbLogo"
        Me.pbLogo.Size = New System.Drawing.Size(272, 110)
        Me.pbLogo.TabIndex = 3
        Me.pbLogo.TabStop = False
        '
        'tbV1
        '
        Me.tbV1.Location = New System.Drawing.Point(34, 31)
        Me.tbV1.Name = "tbV1"
        Me.tbV1.Size = New System.Drawing.Size(33, 20)
        Me.tbV1.TabIndex = 2
        Me.tbV1.TabStop = False
        Me.tbV1.Text = "0"
        Me.tbV1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbV2
        '
        Me.tbV2.Location = New System.Drawing.Point(34, 61)
        Me.tbV2.Name = "tbV2"
        Me.tbV2.Size = New System.Drawing.Size(33, 20)
        Me.tbV2.TabIndex = 4
        Me.tbV2.TabStop = False
        Me.tbV2.Text = "0"
        Me.tbV2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbV3
        '
        Me.tbV3.Location = New System.Drawing.Point(34, 91)
        Me.tbV3.Name = "tbV3"
        Me.tbV3.Size = New System.Drawing.Size(33, 20)
        Me.tbV3.TabIndex = 5
        Me.tbV3.TabStop = False
        Me.tbV3.Text = "0"
        Me.tbV3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbV4
        '
        Me.tbV4.Location = New System.Drawing.Point(34, 121)
        Me.tbV4.Name = "tbV4"
        Me.tbV4.Size = New System.Drawing.Size(33, 20)
        Me.tbV4.TabIndex = 6
        Me.tbV4.TabStop = False
        Me.tbV4.Text = "0"
        Me.tbV4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblV1
        '
        Me.lblV1.AutoSize = True
        Me.lblV1.Location = New System.Drawing.Point(12, 35)
        Me.lblV1.Name = "lblV1"
        Me.lblV1.Size = New System.Drawing.Size(20, 13)
        Me.lblV1.TabIndex = 7
        Me.lblV1.Text = "V1"
        '
        'lblV2
        '
        Me.lblV2.AutoSize = True
        Me.lblV2.Location = New System.Drawing.Point(12, 65)
        Me.lblV2.Name = "lblV2"
        Me.lblV2.Size = New System.Drawing.Size(20, 13)
        Me.lblV2.TabIndex = 8
        Me.lblV2.Text = "V2"
        '
        'lblV3
        '
        Me.lblV3.AutoSize = True
        Me.lblV3.Location = New System.Drawing.Point(12, 95)
        Me.lblV3.Name = "lblV3"
        Me.lblV3.Size = New System.Drawing.Size(20, 13)
        Me.lblV3.TabIndex = 9
        Me.lblV3.Text = "V3"
        '
        'lblV4
        '
        Me.lblV4.AutoSize = True
        Me.lblV4.Location = New System.Drawing.Point(12, 125)
        Me.lblV4.Name = "lblV4"
        Me.lblV4.Size = New System.Drawing.Size(20, 13)
        Me.lblV4.TabIndex = 10
        Me.lblV4.Text = "V4"
        '
        'gbControlBits
        '
        Me.gbControlBits.Controls.Add(Me.lblV4)
        Me.gbControlBits.Controls.Add(Me.tbV1)
        Me.gbControlBits.Controls.Add(Me.lblV3)
        Me.gbControlBits.Controls.Add(Me.tbV2)
        Me.gbControlBits.Controls.Add(Me.lblV2)
        Me.gbControlBits.Controls.Add(Me.tbV3)
        Me.gbControlBits.Controls.Add(Me.lblV1)
        Me.gbControlBits.Controls.Add(Me.tbV4)
        Me.gbControlBits.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbControlBits.Location = New System.Drawing.Point(186, 312)
        Me.gbControlBits.Name = "gbControlBits"
        Me.gbControlBits.Size = New System.Drawing.Size(83, 170)
        Me.gbControlBits.TabIndex = 307
        Me.gbControlBits.TabStop = False
        Me.gbControlBits.Text = "Control Bits"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(719, 505)
        Me.Controls.Add(Me.gbControlBits)
        Me.Controls.Add(Me.gbDeviceInformation)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.gbDeviceConfiguration)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.pbLogo)
        Me.Controls.Add(Me.gbDeviceControl)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "RF Switch Evaluation Software "
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.pnlSwitchControl.ResumeLayout(False)
        Me.pnlSwitchControl.PerformLayout()
        Me.gbDeviceControl.ResumeLayout(False)
        Me.gbDeviceConfiguration.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabSingleDevice.ResumeLayout(False)
        Me.gbDongleSn.ResumeLayout(False)
        Me.gbLogicStateImage.ResumeLayout(False)
        CType(Me.pbLogicState, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDeviceStatus.ResumeLayout(False)
        CType(Me.pbSingleDevice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabBackToBackDevices.ResumeLayout(False)
        Me.gbDongleSnDev2.ResumeLayout(False)
        Me.gbLogicStateImageDev2.ResumeLayout(False)
        CType(Me.pbLogicStateDev2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDongleSnDev1.ResumeLayout(False)
        Me.gbLogicStateImageDev1.ResumeLayout(False)
        CType(Me.pbLogicStateDev1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDevice2Status.ResumeLayout(False)
        CType(Me.pbDevice2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDevice1Status.ResumeLayout(False)
        CType(Me.pbDevice1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDeviceInformation.ResumeLayout(False)
        Me.gbDeviceInformation.PerformLayout()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbControlBits.ResumeLayout(False)
        Me.gbControlBits.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents gbDeviceStatus As System.Windows.Forms.GroupBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pbSingleDevice As System.Windows.Forms.PictureBox
    Friend WithEvents cmbPartSelection As System.Windows.Forms.ComboBox
    Friend WithEvents tmrUSBStatus As System.Windows.Forms.Timer
    Friend WithEvents tmrClearStatus As System.Windows.Forms.Timer
    Friend WithEvents pnlSwitchControl As System.Windows.Forms.Panel
    Friend WithEvents rbTx8 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx7 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx6 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbIsolation As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx1 As System.Windows.Forms.RadioButton
    Friend WithEvents gbDeviceControl As System.Windows.Forms.GroupBox
    Friend WithEvents gbDeviceConfiguration As System.Windows.Forms.GroupBox
    Friend WithEvents rbTx10 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx9 As System.Windows.Forms.RadioButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabSingleDevice As System.Windows.Forms.TabPage
    Friend WithEvents TabBackToBackDevices As System.Windows.Forms.TabPage
    Friend WithEvents gbDeviceInformation As System.Windows.Forms.GroupBox
    Friend WithEvents txtDetails As System.Windows.Forms.TextBox
    Friend WithEvents rbTx16 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx15 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx14 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx13 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx12 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTx11 As System.Windows.Forms.RadioButton
    Friend WithEvents cbLogicState As System.Windows.Forms.CheckBox
    Friend WithEvents gbDevice2Status As System.Windows.Forms.GroupBox
    Friend WithEvents pbDevice2 As System.Windows.Forms.PictureBox
    Friend WithEvents gbDevice1Status As System.Windows.Forms.GroupBox
    Friend WithEvents pbDevice1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmbDongleSn As System.Windows.Forms.ComboBox
    Friend WithEvents pbLogicState As System.Windows.Forms.PictureBox
    Friend WithEvents gbLogicStateImage As System.Windows.Forms.GroupBox
    Friend WithEvents gbDongleSn As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblCopyright As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents gbLogicStateImageDev2 As System.Windows.Forms.GroupBox
    Friend WithEvents pbLogicStateDev2 As System.Windows.Forms.PictureBox
    Friend WithEvents gbDongleSnDev1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbDongle1Sn As System.Windows.Forms.ComboBox
    Friend WithEvents gbLogicStateImageDev1 As System.Windows.Forms.GroupBox
    Friend WithEvents pbLogicStateDev1 As System.Windows.Forms.PictureBox
    Friend WithEvents gbDongleSnDev2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbDongle2Sn As System.Windows.Forms.ComboBox
    Friend WithEvents lblV4 As System.Windows.Forms.Label
    Friend WithEvents lblV3 As System.Windows.Forms.Label
    Friend WithEvents lblV2 As System.Windows.Forms.Label
    Friend WithEvents lblV1 As System.Windows.Forms.Label
    Friend WithEvents tbV4 As System.Windows.Forms.TextBox
    Friend WithEvents tbV3 As System.Windows.Forms.TextBox
    Friend WithEvents tbV2 As System.Windows.Forms.TextBox
    Friend WithEvents tbV1 As System.Windows.Forms.TextBox
    Friend WithEvents gbControlBits As System.Windows.Forms.GroupBox

End Class
