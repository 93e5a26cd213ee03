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
        Me.btnSaveUser = New System.Windows.Forms.Button()
        Me.btnDeleteUser = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me._lbl_3 = New System.Windows.Forms.Label()
        Me._lbl_2 = New System.Windows.Forms.Label()
        Me._lbl_1 = New System.Windows.Forms.Label()
        Me._lbl_0 = New System.Windows.Forms.Label()
        Me._dot_3 = New System.Windows.Forms.Label()
        Me._dot_2 = New System.Windows.Forms.Label()
        Me._dot_1 = New System.Windows.Forms.Label()
        Me._dot_0 = New System.Windows.Forms.Label()
        Me._picSample_3 = New System.Windows.Forms.PictureBox()
        Me._picSample_2 = New System.Windows.Forms.PictureBox()
        Me._picSample_1 = New System.Windows.Forms.PictureBox()
        Me._picSample_0 = New System.Windows.Forms.PictureBox()
        Me.lblMessages = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpUserIds = New System.Windows.Forms.GroupBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.grpMSRData = New System.Windows.Forms.GroupBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.LRCCheckBox = New System.Windows.Forms.CheckBox()
        Me.SentinelCheckBox = New System.Windows.Forms.CheckBox()
        Me.btnClearAll = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnEditTrack3 = New System.Windows.Forms.Button()
        Me.Track3 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnEditTrack2 = New System.Windows.Forms.Button()
        Me.Track2 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnEditTrack1 = New System.Windows.Forms.Button()
        Me.Track1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.grpUserId = New System.Windows.Forms.GroupBox()
        Me.btnUserId = New System.Windows.Forms.Button()
        Me.UserId = New System.Windows.Forms.TextBox()
        Me.grpSimpleData = New System.Windows.Forms.GroupBox()
        Me.btnSimple = New System.Windows.Forms.Button()
        Me.SimpleData = New System.Windows.Forms.TextBox()
        Me.grpDatabaseLocation = New System.Windows.Forms.GroupBox()
        Me.btnDataBaseLocation = New System.Windows.Forms.Button()
        Me.DBLocation = New System.Windows.Forms.TextBox()
        Me.grpDataType = New System.Windows.Forms.GroupBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ManagerAccess = New System.Windows.Forms.GroupBox()
        Me.MgrCheck = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOverride = New System.Windows.Forms.Button()
        Me.Override = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpauto = New System.Windows.Forms.GroupBox()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Panel1.SuspendLayout()
        CType(Me._picSample_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._picSample_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._picSample_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._picSample_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpUserIds.SuspendLayout()
        Me.grpMSRData.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpUserId.SuspendLayout()
        Me.grpSimpleData.SuspendLayout()
        Me.grpDatabaseLocation.SuspendLayout()
        Me.grpDataType.SuspendLayout()
        Me.ManagerAccess.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.grpauto.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSaveUser
        '
        Me.btnSaveUser.Location = New System.Drawing.Point(29, 49)
        Me.btnSaveUser.Name = "btnSaveUser"
        Me.btnSaveUser.Size = New System.Drawing.Size(123, 35)
        Me.btnSaveUser.TabIndex = 0
        Me.btnSaveUser.Text = "Add New User"
        Me.btnSaveUser.UseVisualStyleBackColor = True
        '
        'btnDeleteUser
        '
        Me.btnDeleteUser.Location = New System.Drawing.Point(29, 165)
        Me.btnDeleteUser.Name = "btnDeleteUser"
        Me.btnDeleteUser.Size = New System.Drawing.Size(123, 35)
        Me.btnDeleteUser.TabIndex = 1
        Me.btnDeleteUser.Text = "Delete User"
        Me.btnDeleteUser.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me._lbl_3)
        Me.Panel1.Controls.Add(Me._lbl_2)
        Me.Panel1.Controls.Add(Me._lbl_1)
        Me.Panel1.Controls.Add(Me._lbl_0)
        Me.Panel1.Controls.Add(Me._dot_3)
        Me.Panel1.Controls.Add(Me._dot_2)
        Me.Panel1.Controls.Add(Me._dot_1)
        Me.Panel1.Controls.Add(Me._dot_0)
        Me.Panel1.Controls.Add(Me._picSample_3)
        Me.Panel1.Controls.Add(Me._picSample_2)
        Me.Panel1.Controls.Add(Me._picSample_1)
        Me.Panel1.Controls.Add(Me._picSample_0)
        Me.Panel1.Controls.Add(Me.lblMessages)
        Me.Panel1.Location = New System.Drawing.Point(15, 424)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(440, 186)
        Me.Panel1.TabIndex = 6
        '
        '_lbl_3
        '
        Me._lbl_3.AutoSize = True
        Me._lbl_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lbl_3.Location = New System.Drawing.Point(341, 155)
        Me._lbl_3.MaximumSize = New System.Drawing.Size(85, 15)
        Me._lbl_3.MinimumSize = New System.Drawing.Size(85, 15)
        Me._lbl_3.Name = "_lbl_3"
        Me._lbl_3.Size = New System.Drawing.Size(85, 15)
        Me._lbl_3.TabIndex = 15
        Me._lbl_3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_lbl_2
        '
        Me._lbl_2.AutoSize = True
        Me._lbl_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lbl_2.Location = New System.Drawing.Point(233, 155)
        Me._lbl_2.MaximumSize = New System.Drawing.Size(85, 15)
        Me._lbl_2.MinimumSize = New System.Drawing.Size(85, 15)
        Me._lbl_2.Name = "_lbl_2"
        Me._lbl_2.Size = New System.Drawing.Size(85, 15)
        Me._lbl_2.TabIndex = 14
        Me._lbl_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_lbl_1
        '
        Me._lbl_1.AutoSize = True
        Me._lbl_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lbl_1.Location = New System.Drawing.Point(123, 155)
        Me._lbl_1.MaximumSize = New System.Drawing.Size(85, 15)
        Me._lbl_1.MinimumSize = New System.Drawing.Size(85, 15)
        Me._lbl_1.Name = "_lbl_1"
        Me._lbl_1.Size = New System.Drawing.Size(85, 15)
        Me._lbl_1.TabIndex = 13
        Me._lbl_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_lbl_0
        '
        Me._lbl_0.AutoSize = True
        Me._lbl_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lbl_0.Location = New System.Drawing.Point(13, 155)
        Me._lbl_0.MaximumSize = New System.Drawing.Size(85, 15)
        Me._lbl_0.MinimumSize = New System.Drawing.Size(85, 15)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.Size = New System.Drawing.Size(85, 15)
        Me._lbl_0.TabIndex = 12
        Me._lbl_0.Text = "12345678901234567890"
        Me._lbl_0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_dot_3
        '
        Me._dot_3.AutoSize = True
        Me._dot_3.BackColor = System.Drawing.Color.LawnGreen
        Me._dot_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._dot_3.Location = New System.Drawing.Point(374, 91)
        Me._dot_3.Name = "_dot_3"
        Me._dot_3.Size = New System.Drawing.Size(15, 15)
        Me._dot_3.TabIndex = 10
        Me._dot_3.Text = "4"
        Me._dot_3.Visible = False
        '
        '_dot_2
        '
        Me._dot_2.AutoSize = True
        Me._dot_2.BackColor = System.Drawing.Color.LawnGreen
        Me._dot_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._dot_2.Location = New System.Drawing.Point(264, 91)
        Me._dot_2.Name = "_dot_2"
        Me._dot_2.Size = New System.Drawing.Size(15, 15)
        Me._dot_2.TabIndex = 9
        Me._dot_2.Text = "3"
        Me._dot_2.Visible = False
        '
        '_dot_1
        '
        Me._dot_1.AutoSize = True
        Me._dot_1.BackColor = System.Drawing.Color.LawnGreen
        Me._dot_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._dot_1.Location = New System.Drawing.Point(157, 91)
        Me._dot_1.Name = "_dot_1"
        Me._dot_1.Size = New System.Drawing.Size(15, 15)
        Me._dot_1.TabIndex = 8
        Me._dot_1.Text = "2"
        Me._dot_1.Visible = False
        '
        '_dot_0
        '
        Me._dot_0.AutoSize = True
        Me._dot_0.BackColor = System.Drawing.Color.LawnGreen
        Me._dot_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._dot_0.Location = New System.Drawing.Point(49, 91)
        Me._dot_0.Name = "_dot_0"
        Me._dot_0.Size = New System.Drawing.Size(15, 15)
        Me._dot_0.TabIndex = 7
        Me._dot_0.Text = "1"
        Me._dot_0.Visible = False
        '
        '_picSample_3
        '
        Me._picSample_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picSample_3.Location = New System.Drawing.Point(341, 43)
        Me._picSample_3.Name = "_picSample_3"
        Me._picSample_3.Size = New System.Drawing.Size(85, 109)
        Me._picSample_3.TabIndex = 4
        Me._picSample_3.TabStop = False
        '
        '_picSample_2
        '
        Me._picSample_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picSample_2.Location = New System.Drawing.Point(233, 43)
        Me._picSample_2.Name = "_picSample_2"
        Me._picSample_2.Size = New System.Drawing.Size(85, 109)
        Me._picSample_2.TabIndex = 3
        Me._picSample_2.TabStop = False
        '
        '_picSample_1
        '
        Me._picSample_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picSample_1.Location = New System.Drawing.Point(123, 43)
        Me._picSample_1.Name = "_picSample_1"
        Me._picSample_1.Size = New System.Drawing.Size(85, 109)
        Me._picSample_1.TabIndex = 2
        Me._picSample_1.TabStop = False
        '
        '_picSample_0
        '
        Me._picSample_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picSample_0.Location = New System.Drawing.Point(13, 43)
        Me._picSample_0.Name = "_picSample_0"
        Me._picSample_0.Size = New System.Drawing.Size(85, 109)
        Me._picSample_0.TabIndex = 1
        Me._picSample_0.TabStop = False
        '
        'lblMessages
        '
        Me.lblMessages.AutoSize = True
        Me.lblMessages.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessages.ForeColor = System.Drawing.Color.Blue
        Me.lblMessages.Location = New System.Drawing.Point(10, 12)
        Me.lblMessages.Name = "lblMessages"
        Me.lblMessages.Size = New System.Drawing.Size(86, 16)
        Me.lblMessages.TabIndex = 0
        Me.lblMessages.Text = "lblMessages"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Enabled = False
        Me.btnCancel.Location = New System.Drawing.Point(29, 106)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(123, 35)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grpUserIds
        '
        Me.grpUserIds.Controls.Add(Me.ListBox1)
        Me.grpUserIds.Location = New System.Drawing.Point(197, 90)
        Me.grpUserIds.Name = "grpUserIds"
        Me.grpUserIds.Size = New System.Drawing.Size(258, 199)
        Me.grpUserIds.TabIndex = 19
        Me.grpUserIds.TabStop = False
        Me.grpUserIds.Text = "User ID's"
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 24
        Me.ListBox1.Location = New System.Drawing.Point(9, 16)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(235, 172)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 5
        Me.ListBox1.TabStop = False
        '
        'grpMSRData
        '
        Me.grpMSRData.Controls.Add(Me.CheckBox2)
        Me.grpMSRData.Controls.Add(Me.LRCCheckBox)
        Me.grpMSRData.Controls.Add(Me.SentinelCheckBox)
        Me.grpMSRData.Controls.Add(Me.btnClearAll)
        Me.grpMSRData.Controls.Add(Me.GroupBox3)
        Me.grpMSRData.Controls.Add(Me.GroupBox2)
        Me.grpMSRData.Controls.Add(Me.GroupBox1)
        Me.grpMSRData.Controls.Add(Me.Button1)
        Me.grpMSRData.Location = New System.Drawing.Point(489, 162)
        Me.grpMSRData.Name = "grpMSRData"
        Me.grpMSRData.Size = New System.Drawing.Size(270, 322)
        Me.grpMSRData.TabIndex = 20
        Me.grpMSRData.TabStop = False
        Me.grpMSRData.Text = "MSR Data"
        Me.grpMSRData.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(17, 228)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(171, 17)
        Me.CheckBox2.TabIndex = 166
        Me.CheckBox2.Text = "Track 2 is duplicate of Track 1"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'LRCCheckBox
        '
        Me.LRCCheckBox.AutoSize = True
        Me.LRCCheckBox.Location = New System.Drawing.Point(164, 200)
        Me.LRCCheckBox.Name = "LRCCheckBox"
        Me.LRCCheckBox.Size = New System.Drawing.Size(90, 17)
        Me.LRCCheckBox.TabIndex = 165
        Me.LRCCheckBox.Text = "Transmit LRC" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.LRCCheckBox.UseVisualStyleBackColor = True
        '
        'SentinelCheckBox
        '
        Me.SentinelCheckBox.AutoSize = True
        Me.SentinelCheckBox.Checked = True
        Me.SentinelCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SentinelCheckBox.Location = New System.Drawing.Point(17, 200)
        Me.SentinelCheckBox.Name = "SentinelCheckBox"
        Me.SentinelCheckBox.Size = New System.Drawing.Size(137, 17)
        Me.SentinelCheckBox.TabIndex = 164
        Me.SentinelCheckBox.Text = "Transmit Start Sentinels"
        Me.SentinelCheckBox.UseVisualStyleBackColor = True
        '
        'btnClearAll
        '
        Me.btnClearAll.Location = New System.Drawing.Point(146, 262)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Size = New System.Drawing.Size(118, 27)
        Me.btnClearAll.TabIndex = 14
        Me.btnClearAll.Text = "Clear Track Data"
        Me.btnClearAll.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnEditTrack3)
        Me.GroupBox3.Controls.Add(Me.Track3)
        Me.GroupBox3.Location = New System.Drawing.Point(14, 142)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(240, 45)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Track 3"
        '
        'btnEditTrack3
        '
        Me.btnEditTrack3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditTrack3.Location = New System.Drawing.Point(185, 17)
        Me.btnEditTrack3.Name = "btnEditTrack3"
        Me.btnEditTrack3.Size = New System.Drawing.Size(46, 21)
        Me.btnEditTrack3.TabIndex = 4
        Me.btnEditTrack3.Text = "Edit"
        Me.btnEditTrack3.UseVisualStyleBackColor = True
        '
        'Track3
        '
        Me.Track3.Enabled = False
        Me.Track3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Track3.Location = New System.Drawing.Point(6, 18)
        Me.Track3.Name = "Track3"
        Me.Track3.Size = New System.Drawing.Size(176, 20)
        Me.Track3.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnEditTrack2)
        Me.GroupBox2.Controls.Add(Me.Track2)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 79)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(240, 45)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Track 2"
        '
        'btnEditTrack2
        '
        Me.btnEditTrack2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditTrack2.Location = New System.Drawing.Point(185, 17)
        Me.btnEditTrack2.Name = "btnEditTrack2"
        Me.btnEditTrack2.Size = New System.Drawing.Size(46, 21)
        Me.btnEditTrack2.TabIndex = 3
        Me.btnEditTrack2.Text = "Edit"
        Me.btnEditTrack2.UseVisualStyleBackColor = True
        '
        'Track2
        '
        Me.Track2.Enabled = False
        Me.Track2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Track2.Location = New System.Drawing.Point(6, 18)
        Me.Track2.Name = "Track2"
        Me.Track2.Size = New System.Drawing.Size(176, 20)
        Me.Track2.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnEditTrack1)
        Me.GroupBox1.Controls.Add(Me.Track1)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 17)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(240, 45)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Track 1"
        '
        'btnEditTrack1
        '
        Me.btnEditTrack1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditTrack1.Location = New System.Drawing.Point(188, 18)
        Me.btnEditTrack1.Name = "btnEditTrack1"
        Me.btnEditTrack1.Size = New System.Drawing.Size(46, 21)
        Me.btnEditTrack1.TabIndex = 2
        Me.btnEditTrack1.Text = "Edit"
        Me.btnEditTrack1.UseVisualStyleBackColor = True
        '
        'Track1
        '
        Me.Track1.Enabled = False
        Me.Track1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Track1.Location = New System.Drawing.Point(6, 18)
        Me.Track1.Name = "Track1"
        Me.Track1.Size = New System.Drawing.Size(176, 20)
        Me.Track1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(16, 262)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(118, 27)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "MSR Advanced Data"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'grpUserId
        '
        Me.grpUserId.Controls.Add(Me.btnUserId)
        Me.grpUserId.Controls.Add(Me.UserId)
        Me.grpUserId.Location = New System.Drawing.Point(198, 40)
        Me.grpUserId.Name = "grpUserId"
        Me.grpUserId.Size = New System.Drawing.Size(257, 44)
        Me.grpUserId.TabIndex = 25
        Me.grpUserId.TabStop = False
        Me.grpUserId.Text = "User ID"
        '
        'btnUserId
        '
        Me.btnUserId.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUserId.Location = New System.Drawing.Point(197, 15)
        Me.btnUserId.Name = "btnUserId"
        Me.btnUserId.Size = New System.Drawing.Size(46, 21)
        Me.btnUserId.TabIndex = 4
        Me.btnUserId.Text = "Edit"
        Me.btnUserId.UseVisualStyleBackColor = True
        '
        'UserId
        '
        Me.UserId.Enabled = False
        Me.UserId.Location = New System.Drawing.Point(6, 15)
        Me.UserId.Name = "UserId"
        Me.UserId.Size = New System.Drawing.Size(185, 20)
        Me.UserId.TabIndex = 3
        '
        'grpSimpleData
        '
        Me.grpSimpleData.Controls.Add(Me.btnSimple)
        Me.grpSimpleData.Controls.Add(Me.SimpleData)
        Me.grpSimpleData.Location = New System.Drawing.Point(489, 566)
        Me.grpSimpleData.Name = "grpSimpleData"
        Me.grpSimpleData.Size = New System.Drawing.Size(270, 48)
        Me.grpSimpleData.TabIndex = 26
        Me.grpSimpleData.TabStop = False
        Me.grpSimpleData.Text = "Simple Data"
        '
        'btnSimple
        '
        Me.btnSimple.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSimple.Location = New System.Drawing.Point(199, 18)
        Me.btnSimple.Name = "btnSimple"
        Me.btnSimple.Size = New System.Drawing.Size(46, 21)
        Me.btnSimple.TabIndex = 15
        Me.btnSimple.Text = "Edit"
        Me.btnSimple.UseVisualStyleBackColor = True
        '
        'SimpleData
        '
        Me.SimpleData.Enabled = False
        Me.SimpleData.Location = New System.Drawing.Point(20, 19)
        Me.SimpleData.Name = "SimpleData"
        Me.SimpleData.Size = New System.Drawing.Size(176, 20)
        Me.SimpleData.TabIndex = 14
        '
        'grpDatabaseLocation
        '
        Me.grpDatabaseLocation.Controls.Add(Me.btnDataBaseLocation)
        Me.grpDatabaseLocation.Controls.Add(Me.DBLocation)
        Me.grpDatabaseLocation.Location = New System.Drawing.Point(197, 295)
        Me.grpDatabaseLocation.Name = "grpDatabaseLocation"
        Me.grpDatabaseLocation.Size = New System.Drawing.Size(258, 53)
        Me.grpDatabaseLocation.TabIndex = 27
        Me.grpDatabaseLocation.TabStop = False
        Me.grpDatabaseLocation.Text = "Database Location"
        '
        'btnDataBaseLocation
        '
        Me.btnDataBaseLocation.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDataBaseLocation.Location = New System.Drawing.Point(198, 18)
        Me.btnDataBaseLocation.Name = "btnDataBaseLocation"
        Me.btnDataBaseLocation.Size = New System.Drawing.Size(46, 21)
        Me.btnDataBaseLocation.TabIndex = 25
        Me.btnDataBaseLocation.Text = "Edit"
        Me.btnDataBaseLocation.UseVisualStyleBackColor = True
        '
        'DBLocation
        '
        Me.DBLocation.Enabled = False
        Me.DBLocation.Location = New System.Drawing.Point(6, 19)
        Me.DBLocation.Name = "DBLocation"
        Me.DBLocation.Size = New System.Drawing.Size(186, 20)
        Me.DBLocation.TabIndex = 24
        Me.DBLocation.Text = "c:\fpdata"
        '
        'grpDataType
        '
        Me.grpDataType.Controls.Add(Me.RadioButton3)
        Me.grpDataType.Controls.Add(Me.RadioButton2)
        Me.grpDataType.Controls.Add(Me.RadioButton1)
        Me.grpDataType.Location = New System.Drawing.Point(489, 41)
        Me.grpDataType.Name = "grpDataType"
        Me.grpDataType.Size = New System.Drawing.Size(270, 108)
        Me.grpDataType.TabIndex = 28
        Me.grpDataType.TabStop = False
        Me.grpDataType.Text = "DataType"
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(27, 78)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(131, 17)
        Me.RadioButton3.TabIndex = 24
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "MSR OPOS Emulation"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(27, 52)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(98, 17)
        Me.RadioButton2.TabIndex = 23
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "MSR Emulation"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(27, 25)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(56, 17)
        Me.RadioButton1.TabIndex = 22
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Simple"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 300
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(643, 620)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(123, 35)
        Me.Button2.TabIndex = 30
        Me.Button2.Text = "Exit"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ManagerAccess
        '
        Me.ManagerAccess.Controls.Add(Me.MgrCheck)
        Me.ManagerAccess.Controls.Add(Me.Label2)
        Me.ManagerAccess.Controls.Add(Me.btnOverride)
        Me.ManagerAccess.Controls.Add(Me.Override)
        Me.ManagerAccess.Location = New System.Drawing.Point(12, 249)
        Me.ManagerAccess.Name = "ManagerAccess"
        Me.ManagerAccess.Size = New System.Drawing.Size(169, 114)
        Me.ManagerAccess.TabIndex = 31
        Me.ManagerAccess.TabStop = False
        Me.ManagerAccess.Text = "Manager Access"
        Me.ManagerAccess.Visible = False
        '
        'MgrCheck
        '
        Me.MgrCheck.AutoSize = True
        Me.MgrCheck.Location = New System.Drawing.Point(7, 29)
        Me.MgrCheck.Name = "MgrCheck"
        Me.MgrCheck.Size = New System.Drawing.Size(156, 17)
        Me.MgrCheck.TabIndex = 34
        Me.MgrCheck.Text = "Restrict access to Manager"
        Me.MgrCheck.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Enabled = False
        Me.Label2.Location = New System.Drawing.Point(17, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Override Phrase"
        '
        'btnOverride
        '
        Me.btnOverride.Enabled = False
        Me.btnOverride.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOverride.Location = New System.Drawing.Point(117, 73)
        Me.btnOverride.Name = "btnOverride"
        Me.btnOverride.Size = New System.Drawing.Size(46, 21)
        Me.btnOverride.TabIndex = 32
        Me.btnOverride.Text = "Edit"
        Me.btnOverride.UseVisualStyleBackColor = True
        '
        'Override
        '
        Me.Override.Enabled = False
        Me.Override.Location = New System.Drawing.Point(9, 74)
        Me.Override.Name = "Override"
        Me.Override.Size = New System.Drawing.Size(102, 20)
        Me.Override.TabIndex = 31
        Me.Override.Text = "let me in"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(778, 24)
        Me.MenuStrip1.TabIndex = 32
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'grpauto
        '
        Me.grpauto.Controls.Add(Me.RadioButton6)
        Me.grpauto.Controls.Add(Me.RadioButton5)
        Me.grpauto.Controls.Add(Me.RadioButton4)
        Me.grpauto.Controls.Add(Me.Label1)
        Me.grpauto.Controls.Add(Me.TextBox1)
        Me.grpauto.Controls.Add(Me.CheckBox1)
        Me.grpauto.Location = New System.Drawing.Point(489, 497)
        Me.grpauto.Name = "grpauto"
        Me.grpauto.Size = New System.Drawing.Size(270, 98)
        Me.grpauto.TabIndex = 36
        Me.grpauto.TabStop = False
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Enabled = False
        Me.RadioButton6.Location = New System.Drawing.Point(174, 45)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(80, 17)
        Me.RadioButton6.TabIndex = 40
        Me.RadioButton6.Text = "Track 1 && 2"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Checked = True
        Me.RadioButton5.Enabled = False
        Me.RadioButton5.Location = New System.Drawing.Point(105, 44)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(62, 17)
        Me.RadioButton5.TabIndex = 39
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "Track 2"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Enabled = False
        Me.RadioButton4.Location = New System.Drawing.Point(37, 45)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(62, 17)
        Me.RadioButton4.TabIndex = 38
        Me.RadioButton4.Text = "Track 1"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Enabled = False
        Me.Label1.Location = New System.Drawing.Point(34, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Starting with"
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(105, 73)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(149, 20)
        Me.TextBox1.TabIndex = 36
        Me.TextBox1.Text = "00000001"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(20, 13)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(98, 17)
        Me.CheckBox1.TabIndex = 34
        Me.CheckBox1.Text = "Auto Increment"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(778, 667)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpauto)
        Me.Controls.Add(Me.ManagerAccess)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.grpSimpleData)
        Me.Controls.Add(Me.grpDataType)
        Me.Controls.Add(Me.grpDatabaseLocation)
        Me.Controls.Add(Me.grpUserId)
        Me.Controls.Add(Me.grpUserIds)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnDeleteUser)
        Me.Controls.Add(Me.grpMSRData)
        Me.Controls.Add(Me.btnSaveUser)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Finger Print Utility"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me._picSample_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._picSample_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._picSample_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._picSample_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpUserIds.ResumeLayout(False)
        Me.grpMSRData.ResumeLayout(False)
        Me.grpMSRData.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpUserId.ResumeLayout(False)
        Me.grpUserId.PerformLayout()
        Me.grpSimpleData.ResumeLayout(False)
        Me.grpSimpleData.PerformLayout()
        Me.grpDatabaseLocation.ResumeLayout(False)
        Me.grpDatabaseLocation.PerformLayout()
        Me.grpDataType.ResumeLayout(False)
        Me.grpDataType.PerformLayout()
        Me.ManagerAccess.ResumeLayout(False)
        Me.ManagerAccess.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.grpauto.ResumeLayout(False)
        Me.grpauto.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSaveUser As System.Windows.Forms.Button
    Friend WithEvents btnDeleteUser As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents _picSample_3 As System.Windows.Forms.PictureBox
    Friend WithEvents _picSample_2 As System.Windows.Forms.PictureBox
    Friend WithEvents _picSample_1 As System.Windows.Forms.PictureBox
    Friend WithEvents _picSample_0 As System.Windows.Forms.PictureBox
    Friend WithEvents lblMessages As System.Windows.Forms.Label
    Friend WithEvents _dot_3 As System.Windows.Forms.Label
    Friend WithEvents _dot_2 As System.Windows.Forms.Label
    Friend WithEvents _dot_1 As System.Windows.Forms.Label
    Friend WithEvents _dot_0 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents _lbl_0 As System.Windows.Forms.Label
    Friend WithEvents _lbl_3 As System.Windows.Forms.Label
    Friend WithEvents _lbl_2 As System.Windows.Forms.Label
    Friend WithEvents _lbl_1 As System.Windows.Forms.Label
    Friend WithEvents grpUserIds As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents grpMSRData As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnEditTrack3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnEditTrack2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnEditTrack1 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Track3 As System.Windows.Forms.TextBox
    Friend WithEvents Track2 As System.Windows.Forms.TextBox
    Friend WithEvents Track1 As System.Windows.Forms.TextBox
    Friend WithEvents btnClearAll As System.Windows.Forms.Button
    Friend WithEvents grpUserId As System.Windows.Forms.GroupBox
    Friend WithEvents btnUserId As System.Windows.Forms.Button
    Friend WithEvents UserId As System.Windows.Forms.TextBox
    Friend WithEvents grpSimpleData As System.Windows.Forms.GroupBox
    Friend WithEvents btnSimple As System.Windows.Forms.Button
    Friend WithEvents SimpleData As System.Windows.Forms.TextBox
    Friend WithEvents grpDatabaseLocation As System.Windows.Forms.GroupBox
    Friend WithEvents btnDataBaseLocation As System.Windows.Forms.Button
    Friend WithEvents DBLocation As System.Windows.Forms.TextBox
    Friend WithEvents grpDataType As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LRCCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SentinelCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ManagerAccess As System.Windows.Forms.GroupBox
    Friend WithEvents btnOverride As System.Windows.Forms.Button
    Friend WithEvents Override As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MgrCheck As System.Windows.Forms.CheckBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents grpauto As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
End Class
