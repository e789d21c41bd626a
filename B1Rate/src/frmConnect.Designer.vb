<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConnect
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConnect))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmbServerType = New System.Windows.Forms.ComboBox()
        Me.ChkTrusted = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtSqlPwd = New System.Windows.Forms.MaskedTextBox()
        Me.BtnScan = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtUsr = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtCmpPwd = New System.Windows.Forms.MaskedTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtSqlUser = New System.Windows.Forms.TextBox()
        Me.dgvCmps = New System.Windows.Forms.DataGridView()
        Me.Sync = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CompanyName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CompanyDb = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Version = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SAPuser = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SapPwd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Status = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ConnectionStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtLicKey = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.BtnTestConnections = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.BtnFill = New System.Windows.Forms.Button()
        Me.BtnSelectAll = New System.Windows.Forms.Button()
        Me.btnUnselectAll = New System.Windows.Forms.Button()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.btnCreateScedTask = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTimeSpan = New System.Windows.Forms.TextBox()
        Me.cbUOMts = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtserver = New System.Windows.Forms.TextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ts1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsprg = New System.Windows.Forms.ToolStripProgressBar()
        Me.ts2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTipRate = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label18 = New System.Windows.Forms.Label()
        Me.dtpTask = New System.Windows.Forms.DateTimePicker()
        Me.Label19 = New System.Windows.Forms.Label()
        CType(Me.dgvCmps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label1.Location = New System.Drawing.Point(402, 158)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(53, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Server:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label2.Location = New System.Drawing.Point(55, 154)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(91, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Server Type:"
        '
        'CmbServerType
        '
        Me.CmbServerType.FormattingEnabled = True
        Me.CmbServerType.Location = New System.Drawing.Point(166, 155)
        Me.CmbServerType.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbServerType.Name = "CmbServerType"
        Me.CmbServerType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbServerType.Size = New System.Drawing.Size(160, 23)
        Me.CmbServerType.TabIndex = 1
        '
        'ChkTrusted
        '
        Me.ChkTrusted.AutoSize = True
        Me.ChkTrusted.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkTrusted.ForeColor = System.Drawing.Color.DarkBlue
        Me.ChkTrusted.Location = New System.Drawing.Point(78, 217)
        Me.ChkTrusted.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkTrusted.Name = "ChkTrusted"
        Me.ChkTrusted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkTrusted.Size = New System.Drawing.Size(157, 19)
        Me.ChkTrusted.TabIndex = 4
        Me.ChkTrusted.Text = "Trusted connection"
        Me.ChkTrusted.UseVisualStyleBackColor = True
        Me.ChkTrusted.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label3.Location = New System.Drawing.Point(402, 189)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(105, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "SQL password:"
        '
        'TxtSqlPwd
        '
        Me.TxtSqlPwd.Location = New System.Drawing.Point(526, 186)
        Me.TxtSqlPwd.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtSqlPwd.Name = "TxtSqlPwd"
        Me.TxtSqlPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtSqlPwd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSqlPwd.Size = New System.Drawing.Size(160, 23)
        Me.TxtSqlPwd.TabIndex = 4
        '
        'BtnScan
        '
        Me.BtnScan.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(31, Byte), Integer))
        Me.BtnScan.FlatAppearance.BorderColor = System.Drawing.Color.Orange
        Me.BtnScan.FlatAppearance.BorderSize = 0
        Me.BtnScan.ForeColor = System.Drawing.Color.White
        Me.BtnScan.Location = New System.Drawing.Point(483, 217)
        Me.BtnScan.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnScan.Name = "BtnScan"
        Me.BtnScan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnScan.Size = New System.Drawing.Size(203, 26)
        Me.BtnScan.TabIndex = 5
        Me.BtnScan.Text = "Show companies list"
        Me.BtnScan.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label4.Location = New System.Drawing.Point(18, 282)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(69, 15)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "SAP user:"
        '
        'TxtUsr
        '
        Me.TxtUsr.Location = New System.Drawing.Point(129, 279)
        Me.TxtUsr.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtUsr.Name = "TxtUsr"
        Me.TxtUsr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtUsr.Size = New System.Drawing.Size(160, 23)
        Me.TxtUsr.TabIndex = 11
        Me.TxtUsr.Text = "manager"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label5.Location = New System.Drawing.Point(304, 285)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(104, 15)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "SAP password:"
        '
        'TxtCmpPwd
        '
        Me.TxtCmpPwd.Location = New System.Drawing.Point(430, 279)
        Me.TxtCmpPwd.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCmpPwd.Name = "TxtCmpPwd"
        Me.TxtCmpPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtCmpPwd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCmpPwd.Size = New System.Drawing.Size(160, 23)
        Me.TxtCmpPwd.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label6.Location = New System.Drawing.Point(55, 190)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(70, 15)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "SQL user:"
        '
        'TxtSqlUser
        '
        Me.TxtSqlUser.Location = New System.Drawing.Point(166, 186)
        Me.TxtSqlUser.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtSqlUser.Name = "TxtSqlUser"
        Me.TxtSqlUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSqlUser.Size = New System.Drawing.Size(160, 23)
        Me.TxtSqlUser.TabIndex = 3
        '
        'dgvCmps
        '
        Me.dgvCmps.AllowUserToAddRows = False
        Me.dgvCmps.AllowUserToDeleteRows = False
        Me.dgvCmps.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCmps.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCmps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCmps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Sync, Me.CompanyName, Me.CompanyDb, Me.Version, Me.SAPuser, Me.SapPwd, Me.Status, Me.ConnectionStatus})
        Me.dgvCmps.GridColor = System.Drawing.Color.White
        Me.dgvCmps.Location = New System.Drawing.Point(16, 320)
        Me.dgvCmps.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvCmps.Name = "dgvCmps"
        Me.dgvCmps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dgvCmps.RowHeadersVisible = False
        Me.dgvCmps.Size = New System.Drawing.Size(909, 166)
        Me.dgvCmps.TabIndex = 16
        '
        'Sync
        '
        Me.Sync.HeaderText = "Sync"
        Me.Sync.Name = "Sync"
        Me.Sync.Width = 50
        '
        'CompanyName
        '
        Me.CompanyName.HeaderText = "Name"
        Me.CompanyName.Name = "CompanyName"
        Me.CompanyName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.CompanyName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CompanyName.Width = 150
        '
        'CompanyDb
        '
        Me.CompanyDb.HeaderText = "Database"
        Me.CompanyDb.Name = "CompanyDb"
        Me.CompanyDb.ReadOnly = True
        Me.CompanyDb.Width = 150
        '
        'Version
        '
        Me.Version.HeaderText = "Version"
        Me.Version.Name = "Version"
        Me.Version.ReadOnly = True
        Me.Version.Width = 80
        '
        'SAPuser
        '
        Me.SAPuser.HeaderText = "SAP user"
        Me.SAPuser.Name = "SAPuser"
        '
        'SapPwd
        '
        Me.SapPwd.HeaderText = "SAP password"
        Me.SapPwd.Name = "SapPwd"
        '
        'Status
        '
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        '
        'ConnectionStatus
        '
        Me.ConnectionStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ConnectionStatus.HeaderText = "Connection Status"
        Me.ConnectionStatus.Name = "ConnectionStatus"
        Me.ConnectionStatus.ReadOnly = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Lucida Sans", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(11, 114)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(239, 32)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "2: Server details"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Lucida Sans", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(10, 240)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(312, 32)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "3: Companies to sync"
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(31, Byte), Integer))
        Me.btnSave.FlatAppearance.BorderColor = System.Drawing.Color.Orange
        Me.btnSave.FlatAppearance.BorderSize = 0
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(372, 538)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSave.Size = New System.Drawing.Size(195, 42)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "2.Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Lucida Sans", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(12, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(153, 32)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "1: License"
        '
        'txtLicKey
        '
        Me.txtLicKey.AcceptsReturn = True
        Me.txtLicKey.Location = New System.Drawing.Point(167, 45)
        Me.txtLicKey.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLicKey.Multiline = True
        Me.txtLicKey.Name = "txtLicKey"
        Me.txtLicKey.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLicKey.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLicKey.Size = New System.Drawing.Size(520, 65)
        Me.txtLicKey.TabIndex = 13
        Me.ToolTipRate.SetToolTip(Me.txtLicKey, " sperated license keys")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label11.Location = New System.Drawing.Point(56, 48)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(89, 15)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "License key:"
        '
        'BtnTestConnections
        '
        Me.BtnTestConnections.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(31, Byte), Integer))
        Me.BtnTestConnections.FlatAppearance.BorderColor = System.Drawing.Color.Orange
        Me.BtnTestConnections.FlatAppearance.BorderSize = 0
        Me.BtnTestConnections.ForeColor = System.Drawing.Color.White
        Me.BtnTestConnections.Location = New System.Drawing.Point(135, 538)
        Me.BtnTestConnections.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnTestConnections.Name = "BtnTestConnections"
        Me.BtnTestConnections.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnTestConnections.Size = New System.Drawing.Size(195, 42)
        Me.BtnTestConnections.TabIndex = 6
        Me.BtnTestConnections.Text = "1.Verify connections"
        Me.BtnTestConnections.UseVisualStyleBackColor = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.LinkColor = System.Drawing.Color.FromArgb(CType(CType(4, Byte), Integer), CType(CType(17, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.LinkLabel1.Location = New System.Drawing.Point(722, 133)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(255, 23)
        Me.LinkLabel1.TabIndex = 27
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.vendor.example"
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.HeaderText = "Status"
        Me.DataGridViewImageColumn1.Image = CType(resources.GetObject("DataGridViewImageColumn1.Image"), System.Drawing.Image)
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.ReadOnly = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = Global.B1Rate.My.Resources.Resources.B1_
        Me.PictureBox1.Location = New System.Drawing.Point(725, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(261, 106)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 26
        Me.PictureBox1.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Red
        Me.Label12.Location = New System.Drawing.Point(152, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(13, 15)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "*"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Red
        Me.Label13.Location = New System.Drawing.Point(151, 158)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(13, 15)
        Me.Label13.TabIndex = 30
        Me.Label13.Text = "*"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Red
        Me.Label14.Location = New System.Drawing.Point(507, 158)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(13, 15)
        Me.Label14.TabIndex = 31
        Me.Label14.Text = "*"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Red
        Me.Label15.Location = New System.Drawing.Point(151, 189)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(13, 15)
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "*"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Red
        Me.Label16.Location = New System.Drawing.Point(507, 189)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(13, 15)
        Me.Label16.TabIndex = 33
        Me.Label16.Text = "*"
        '
        'BtnFill
        '
        Me.BtnFill.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnFill.FlatAppearance.BorderColor = System.Drawing.Color.Orange
        Me.BtnFill.FlatAppearance.BorderSize = 0
        Me.BtnFill.ForeColor = System.Drawing.Color.FromArgb(CType(CType(4, Byte), Integer), CType(CType(17, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.BtnFill.Location = New System.Drawing.Point(606, 279)
        Me.BtnFill.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnFill.Name = "BtnFill"
        Me.BtnFill.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnFill.Size = New System.Drawing.Size(115, 26)
        Me.BtnFill.TabIndex = 12
        Me.BtnFill.Text = "Fill rows"
        Me.BtnFill.UseVisualStyleBackColor = False
        '
        'BtnSelectAll
        '
        Me.BtnSelectAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnSelectAll.FlatAppearance.BorderColor = System.Drawing.Color.Orange
        Me.BtnSelectAll.FlatAppearance.BorderSize = 0
        Me.BtnSelectAll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(4, Byte), Integer), CType(CType(17, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.BtnSelectAll.Location = New System.Drawing.Point(16, 494)
        Me.BtnSelectAll.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnSelectAll.Name = "BtnSelectAll"
        Me.BtnSelectAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnSelectAll.Size = New System.Drawing.Size(111, 26)
        Me.BtnSelectAll.TabIndex = 35
        Me.BtnSelectAll.Text = "Select all"
        Me.BtnSelectAll.UseVisualStyleBackColor = False
        '
        'btnUnselectAll
        '
        Me.btnUnselectAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnUnselectAll.FlatAppearance.BorderColor = System.Drawing.Color.Orange
        Me.btnUnselectAll.FlatAppearance.BorderSize = 0
        Me.btnUnselectAll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(4, Byte), Integer), CType(CType(17, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.btnUnselectAll.Location = New System.Drawing.Point(135, 494)
        Me.btnUnselectAll.Margin = New System.Windows.Forms.Padding(4)
        Me.btnUnselectAll.Name = "btnUnselectAll"
        Me.btnUnselectAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnUnselectAll.Size = New System.Drawing.Size(111, 26)
        Me.btnUnselectAll.TabIndex = 36
        Me.btnUnselectAll.Text = "Unselect all"
        Me.btnUnselectAll.UseVisualStyleBackColor = False
        '
        'btnTest
        '
        Me.btnTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(31, Byte), Integer))
        Me.btnTest.FlatAppearance.BorderColor = System.Drawing.Color.Orange
        Me.btnTest.FlatAppearance.BorderSize = 0
        Me.btnTest.ForeColor = System.Drawing.Color.White
        Me.btnTest.Location = New System.Drawing.Point(617, 538)
        Me.btnTest.Margin = New System.Windows.Forms.Padding(4)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnTest.Size = New System.Drawing.Size(195, 42)
        Me.btnTest.TabIndex = 8
        Me.btnTest.Text = "3.Test rate update"
        Me.btnTest.UseVisualStyleBackColor = False
        '
        'btnCreateScedTask
        '
        Me.btnCreateScedTask.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(31, Byte), Integer))
        Me.btnCreateScedTask.FlatAppearance.BorderColor = System.Drawing.Color.Orange
        Me.btnCreateScedTask.FlatAppearance.BorderSize = 0
        Me.btnCreateScedTask.ForeColor = System.Drawing.Color.White
        Me.btnCreateScedTask.Location = New System.Drawing.Point(617, 639)
        Me.btnCreateScedTask.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCreateScedTask.Name = "btnCreateScedTask"
        Me.btnCreateScedTask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCreateScedTask.Size = New System.Drawing.Size(195, 42)
        Me.btnCreateScedTask.TabIndex = 11
        Me.btnCreateScedTask.Text = "Create scheduled task"
        Me.btnCreateScedTask.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label9.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label9.Location = New System.Drawing.Point(12, 655)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(132, 15)
        Me.Label9.TabIndex = 39
        Me.Label9.Text = "daily run  starting:"
        '
        'txtTimeSpan
        '
        Me.txtTimeSpan.Location = New System.Drawing.Point(343, 650)
        Me.txtTimeSpan.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTimeSpan.Name = "txtTimeSpan"
        Me.txtTimeSpan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTimeSpan.Size = New System.Drawing.Size(58, 23)
        Me.txtTimeSpan.TabIndex = 9
        Me.txtTimeSpan.Text = "1"
        Me.txtTimeSpan.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbUOMts
        '
        Me.cbUOMts.FormattingEnabled = True
        Me.cbUOMts.Items.AddRange(New Object() {"Minutes", "Hours"})
        Me.cbUOMts.Location = New System.Drawing.Point(405, 650)
        Me.cbUOMts.Margin = New System.Windows.Forms.Padding(4)
        Me.cbUOMts.Name = "cbUOMts"
        Me.cbUOMts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbUOMts.Size = New System.Drawing.Size(80, 23)
        Me.cbUOMts.TabIndex = 10
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Lucida Sans", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(14, 603)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(565, 32)
        Me.Label17.TabIndex = 42
        Me.Label17.Text = "4: Scheduled task defintion (Going live)"
        '
        'txtserver
        '
        Me.txtserver.Location = New System.Drawing.Point(527, 155)
        Me.txtserver.Margin = New System.Windows.Forms.Padding(4)
        Me.txtserver.Name = "txtserver"
        Me.txtserver.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtserver.Size = New System.Drawing.Size(160, 23)
        Me.txtserver.TabIndex = 2
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts1, Me.tsprg, Me.ts2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 755)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(989, 22)
        Me.StatusStrip1.TabIndex = 44
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ts1
        '
        Me.ts1.Name = "ts1"
        Me.ts1.Size = New System.Drawing.Size(0, 17)
        '
        'tsprg
        '
        Me.tsprg.Name = "tsprg"
        Me.tsprg.Size = New System.Drawing.Size(100, 16)
        Me.tsprg.Visible = False
        '
        'ts2
        '
        Me.ts2.Name = "ts2"
        Me.ts2.Size = New System.Drawing.Size(0, 17)
        '
        'ToolTipRate
        '
        Me.ToolTipRate.BackColor = System.Drawing.Color.White
        Me.ToolTipRate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(4, Byte), Integer), CType(CType(17, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.ToolTipRate.IsBalloon = True
        Me.ToolTipRate.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label18.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label18.Location = New System.Drawing.Point(273, 653)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(62, 15)
        Me.Label18.TabIndex = 45
        Me.Label18.Text = "interval:"
        '
        'dtpTask
        '
        Me.dtpTask.CustomFormat = "HH:MM"
        Me.dtpTask.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpTask.Location = New System.Drawing.Point(171, 650)
        Me.dtpTask.Name = "dtpTask"
        Me.dtpTask.ShowUpDown = True
        Me.dtpTask.Size = New System.Drawing.Size(88, 23)
        Me.dtpTask.TabIndex = 46
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label19.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label19.Location = New System.Drawing.Point(507, 653)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(84, 15)
        Me.Label19.TabIndex = 47
        Me.Label19.Text = "indefinitely"
        '
        'FrmConnect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(989, 777)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.dtpTask)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.txtserver)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtTimeSpan)
        Me.Controls.Add(Me.cbUOMts)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.btnCreateScedTask)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.btnUnselectAll)
        Me.Controls.Add(Me.BtnSelectAll)
        Me.Controls.Add(Me.BtnFill)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.BtnTestConnections)
        Me.Controls.Add(Me.txtLicKey)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.dgvCmps)
        Me.Controls.Add(Me.TxtSqlUser)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TxtCmpPwd)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxtUsr)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.BtnScan)
        Me.Controls.Add(Me.TxtSqlPwd)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ChkTrusted)
        Me.Controls.Add(Me.CmbServerType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ForeColor = System.Drawing.Color.DarkBlue
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConnect"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "B1+Rate configuration"
        CType(Me.dgvCmps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents CmbServerType As ComboBox
    Friend WithEvents ChkTrusted As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TxtSqlPwd As MaskedTextBox
    Friend WithEvents BtnScan As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents TxtUsr As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TxtCmpPwd As MaskedTextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TxtSqlUser As TextBox
    Friend WithEvents dgvCmps As DataGridView
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents btnSave As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents txtLicKey As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents BtnTestConnections As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents DataGridViewImageColumn1 As DataGridViewImageColumn
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Sync As DataGridViewCheckBoxColumn
    Friend WithEvents CompanyName As DataGridViewTextBoxColumn
    Friend WithEvents CompanyDb As DataGridViewTextBoxColumn
    Friend WithEvents Version As DataGridViewTextBoxColumn
    Friend WithEvents SAPuser As DataGridViewTextBoxColumn
    Friend WithEvents SapPwd As DataGridViewTextBoxColumn
    Friend WithEvents Status As DataGridViewImageColumn
    Friend WithEvents ConnectionStatus As DataGridViewTextBoxColumn
    Friend WithEvents BtnFill As Button
    Friend WithEvents BtnSelectAll As Button
    Friend WithEvents btnUnselectAll As Button
    Friend WithEvents btnTest As Button
    Friend WithEvents btnCreateScedTask As Button
    Friend WithEvents Label9 As Label
    Friend WithEvents txtTimeSpan As TextBox
    Friend WithEvents cbUOMts As ComboBox
    Friend WithEvents Label17 As Label
    Friend WithEvents txtserver As TextBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ts1 As ToolStripStatusLabel
    Friend WithEvents tsprg As ToolStripProgressBar
    Friend WithEvents ts2 As ToolStripStatusLabel
    Friend WithEvents ToolTipRate As ToolTip
    Friend WithEvents Label18 As Label
    Friend WithEvents dtpTask As DateTimePicker
    Friend WithEvents Label19 As Label
End Class
