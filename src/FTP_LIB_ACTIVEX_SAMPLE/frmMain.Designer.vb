<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
        m_objFtpClient = New FTP_Lib_ActiveX.CFtpClientClass
		'This call is required by the Windows Form Designer.
		InitializeComponent()
        AddHandler cmdConnect.Click, AddressOf cmdConnect_Click
        AddHandler chkPassMode.CheckStateChanged, AddressOf chkPassMode_CheckStateChanged
        AddHandler cboTransMode.SelectedIndexChanged, AddressOf cboTransMode_SelectedIndexChanged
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
	Public WithEvents lblTitleName As System.Windows.Forms.Label
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents Picture1 As System.Windows.Forms.Panel
    Public WithEvents cmdMakeFolder As System.Windows.Forms.Button
    Public WithEvents cmdDeleteFile As System.Windows.Forms.Button
    Public WithEvents cmdRemoveFolder As System.Windows.Forms.Button
    Public WithEvents cmdGo As System.Windows.Forms.Button
    Public WithEvents txtDir As System.Windows.Forms.TextBox
    Public WithEvents cmdRename As System.Windows.Forms.Button
    Public WithEvents txtFtpHost As System.Windows.Forms.TextBox
    Public WithEvents txtPortNumber As System.Windows.Forms.TextBox
    Public WithEvents txtUserName As System.Windows.Forms.TextBox
    Public WithEvents txtPassword As System.Windows.Forms.TextBox
    Public WithEvents cmdConnect As System.Windows.Forms.Button
    Public WithEvents cmdQuitSession As System.Windows.Forms.Button
    Public WithEvents cmdCloseConnection As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents txtTimeOut As System.Windows.Forms.TextBox
    Public WithEvents cmdDownload As System.Windows.Forms.Button
    Public WithEvents cmdUpload As System.Windows.Forms.Button
    Public WithEvents chkPassMode As System.Windows.Forms.CheckBox
    Public WithEvents cboTransMode As System.Windows.Forms.ComboBox
    Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Public WithEvents _StatusBar1_Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents StatusBar1 As System.Windows.Forms.StatusStrip
    Public WithEvents ListView1 As System.Windows.Forms.ListView
    Public WithEvents _Label1_8 As System.Windows.Forms.Label
    Public WithEvents _Label1_7 As System.Windows.Forms.Label
    Public WithEvents _Label1_6 As System.Windows.Forms.Label
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents _Label1_2 As System.Windows.Forms.Label
    Public WithEvents _Label1_3 As System.Windows.Forms.Label
    Public WithEvents _Label1_4 As System.Windows.Forms.Label
    Public WithEvents lblTransferInfo As System.Windows.Forms.Label
    Public WithEvents _Label1_5 As System.Windows.Forms.Label
    Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Picture1 = New System.Windows.Forms.Panel
        Me.lblTitleName = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.cmdMakeFolder = New System.Windows.Forms.Button
        Me.cmdDeleteFile = New System.Windows.Forms.Button
        Me.cmdRemoveFolder = New System.Windows.Forms.Button
        Me.cmdGo = New System.Windows.Forms.Button
        Me.txtDir = New System.Windows.Forms.TextBox
        Me.cmdRename = New System.Windows.Forms.Button
        Me.txtFtpHost = New System.Windows.Forms.TextBox
        Me.txtPortNumber = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.cmdConnect = New System.Windows.Forms.Button
        Me.cmdQuitSession = New System.Windows.Forms.Button
        Me.cmdCloseConnection = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtTimeOut = New System.Windows.Forms.TextBox
        Me.cmdDownload = New System.Windows.Forms.Button
        Me.cmdUpload = New System.Windows.Forms.Button
        Me.chkPassMode = New System.Windows.Forms.CheckBox
        Me.cboTransMode = New System.Windows.Forms.ComboBox
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.StatusBar1 = New System.Windows.Forms.StatusStrip
        Me._StatusBar1_Panel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ListView1 = New System.Windows.Forms.ListView
        Me._Label1_8 = New System.Windows.Forms.Label
        Me._Label1_7 = New System.Windows.Forms.Label
        Me._Label1_6 = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me._Label1_1 = New System.Windows.Forms.Label
        Me._Label1_2 = New System.Windows.Forms.Label
        Me._Label1_3 = New System.Windows.Forms.Label
        Me._Label1_4 = New System.Windows.Forms.Label
        Me.lblTransferInfo = New System.Windows.Forms.Label
        Me._Label1_5 = New System.Windows.Forms.Label
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Picture1.SuspendLayout()
        Me.StatusBar1.SuspendLayout()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(63, Byte), Integer))
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Controls.Add(Me.lblTitleName)
        Me.Picture1.Controls.Add(Me.lblTitle)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.ForeColor = System.Drawing.SystemColors.InactiveBorder
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(657, 57)
        Me.Picture1.TabIndex = 33
        Me.Picture1.TabStop = True
        '
        'lblTitleName
        '
        Me.lblTitleName.AutoSize = True
        Me.lblTitleName.BackColor = System.Drawing.Color.Transparent
        Me.lblTitleName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitleName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblTitleName.ForeColor = System.Drawing.Color.White
        Me.lblTitleName.Location = New System.Drawing.Point(8, 8)
        Me.lblTitleName.Name = "lblTitleName"
        Me.lblTitleName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitleName.Size = New System.Drawing.Size(136, 19)
        Me.lblTitleName.TabIndex = 35
        Me.lblTitleName.Text = "FTP Lib ActiveX"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(8, 32)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(445, 13)
        Me.lblTitle.TabIndex = 34
        Me.lblTitle.Text = "ActiveX control (OCX) for software developers that allows to handle with FTP ser" & _
            "ver easily."
        '
        'cmdMakeFolder
        '
        Me.cmdMakeFolder.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMakeFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMakeFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMakeFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMakeFolder.Location = New System.Drawing.Point(8, 488)
        Me.cmdMakeFolder.Name = "cmdMakeFolder"
        Me.cmdMakeFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMakeFolder.Size = New System.Drawing.Size(97, 25)
        Me.cmdMakeFolder.TabIndex = 32
        Me.cmdMakeFolder.Text = "Make Folder"
        Me.cmdMakeFolder.UseVisualStyleBackColor = False
        '
        'cmdDeleteFile
        '
        Me.cmdDeleteFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteFile.Location = New System.Drawing.Point(216, 488)
        Me.cmdDeleteFile.Name = "cmdDeleteFile"
        Me.cmdDeleteFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteFile.Size = New System.Drawing.Size(97, 25)
        Me.cmdDeleteFile.TabIndex = 31
        Me.cmdDeleteFile.Text = "Delete File"
        Me.cmdDeleteFile.UseVisualStyleBackColor = False
        '
        'cmdRemoveFolder
        '
        Me.cmdRemoveFolder.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemoveFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoveFolder.Location = New System.Drawing.Point(320, 488)
        Me.cmdRemoveFolder.Name = "cmdRemoveFolder"
        Me.cmdRemoveFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemoveFolder.Size = New System.Drawing.Size(97, 25)
        Me.cmdRemoveFolder.TabIndex = 30
        Me.cmdRemoveFolder.Text = "Remove Folder"
        Me.cmdRemoveFolder.UseVisualStyleBackColor = False
        '
        'cmdGo
        '
        Me.cmdGo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGo.Location = New System.Drawing.Point(424, 224)
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGo.Size = New System.Drawing.Size(97, 25)
        Me.cmdGo.TabIndex = 27
        Me.cmdGo.Text = "Go!"
        Me.cmdGo.UseVisualStyleBackColor = False
        '
        'txtDir
        '
        Me.txtDir.AcceptsReturn = True
        Me.txtDir.BackColor = System.Drawing.SystemColors.Window
        Me.txtDir.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDir.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDir.Location = New System.Drawing.Point(8, 224)
        Me.txtDir.MaxLength = 0
        Me.txtDir.Name = "txtDir"
        Me.txtDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDir.Size = New System.Drawing.Size(409, 25)
        Me.txtDir.TabIndex = 25
        '
        'cmdRename
        '
        Me.cmdRename.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRename.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRename.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRename.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRename.Location = New System.Drawing.Point(112, 488)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRename.Size = New System.Drawing.Size(97, 25)
        Me.cmdRename.TabIndex = 24
        Me.cmdRename.Text = "Rename"
        Me.cmdRename.UseVisualStyleBackColor = False
        '
        'txtFtpHost
        '
        Me.txtFtpHost.AcceptsReturn = True
        Me.txtFtpHost.BackColor = System.Drawing.SystemColors.Window
        Me.txtFtpHost.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFtpHost.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFtpHost.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFtpHost.Location = New System.Drawing.Point(8, 80)
        Me.txtFtpHost.MaxLength = 0
        Me.txtFtpHost.Name = "txtFtpHost"
        Me.txtFtpHost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFtpHost.Size = New System.Drawing.Size(409, 25)
        Me.txtFtpHost.TabIndex = 15
        Me.txtFtpHost.Text = "ftp.example"
        '
        'txtPortNumber
        '
        Me.txtPortNumber.AcceptsReturn = True
        Me.txtPortNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtPortNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPortNumber.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPortNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPortNumber.Location = New System.Drawing.Point(440, 80)
        Me.txtPortNumber.MaxLength = 0
        Me.txtPortNumber.Name = "txtPortNumber"
        Me.txtPortNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPortNumber.Size = New System.Drawing.Size(81, 25)
        Me.txtPortNumber.TabIndex = 14
        Me.txtPortNumber.Text = "21"
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserName.Location = New System.Drawing.Point(8, 128)
        Me.txtUserName.MaxLength = 0
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(113, 25)
        Me.txtUserName.TabIndex = 13
        Me.txtUserName.Text = "demouser"
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPassword.Location = New System.Drawing.Point(128, 128)
        Me.txtPassword.MaxLength = 0
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassword.Size = New System.Drawing.Size(113, 25)
        Me.txtPassword.TabIndex = 12
        Me.txtPassword.Text = "YOUR_PASSWORD"
        '
        'cmdConnect
        '
        Me.cmdConnect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConnect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdConnect.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConnect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConnect.Location = New System.Drawing.Point(8, 168)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdConnect.Size = New System.Drawing.Size(97, 25)
        Me.cmdConnect.TabIndex = 11
        Me.cmdConnect.Text = "&Connect"
        Me.cmdConnect.UseVisualStyleBackColor = False
        '
        'cmdQuitSession
        '
        Me.cmdQuitSession.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQuitSession.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuitSession.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuitSession.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuitSession.Location = New System.Drawing.Point(112, 168)
        Me.cmdQuitSession.Name = "cmdQuitSession"
        Me.cmdQuitSession.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuitSession.Size = New System.Drawing.Size(97, 25)
        Me.cmdQuitSession.TabIndex = 10
        Me.cmdQuitSession.Text = "&Quit Session"
        Me.cmdQuitSession.UseVisualStyleBackColor = False
        '
        'cmdCloseConnection
        '
        Me.cmdCloseConnection.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCloseConnection.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCloseConnection.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseConnection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCloseConnection.Location = New System.Drawing.Point(320, 168)
        Me.cmdCloseConnection.Name = "cmdCloseConnection"
        Me.cmdCloseConnection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCloseConnection.Size = New System.Drawing.Size(97, 25)
        Me.cmdCloseConnection.TabIndex = 9
        Me.cmdCloseConnection.Text = "Clo&se connection"
        Me.cmdCloseConnection.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(424, 168)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(97, 25)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Ca&ncel operation"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtTimeOut
        '
        Me.txtTimeOut.AcceptsReturn = True
        Me.txtTimeOut.BackColor = System.Drawing.SystemColors.Window
        Me.txtTimeOut.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTimeOut.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeOut.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTimeOut.Location = New System.Drawing.Point(248, 128)
        Me.txtTimeOut.MaxLength = 0
        Me.txtTimeOut.Name = "txtTimeOut"
        Me.txtTimeOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTimeOut.Size = New System.Drawing.Size(81, 25)
        Me.txtTimeOut.TabIndex = 7
        Me.txtTimeOut.Text = "30"
        '
        'cmdDownload
        '
        Me.cmdDownload.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDownload.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDownload.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDownload.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDownload.Location = New System.Drawing.Point(424, 304)
        Me.cmdDownload.Name = "cmdDownload"
        Me.cmdDownload.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDownload.Size = New System.Drawing.Size(97, 25)
        Me.cmdDownload.TabIndex = 4
        Me.cmdDownload.Text = "&Download..."
        Me.cmdDownload.UseVisualStyleBackColor = False
        '
        'cmdUpload
        '
        Me.cmdUpload.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpload.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpload.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpload.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpload.Location = New System.Drawing.Point(424, 336)
        Me.cmdUpload.Name = "cmdUpload"
        Me.cmdUpload.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpload.Size = New System.Drawing.Size(97, 25)
        Me.cmdUpload.TabIndex = 3
        Me.cmdUpload.Text = "Uploa&d..."
        Me.cmdUpload.UseVisualStyleBackColor = False
        '
        'chkPassMode
        '
        Me.chkPassMode.BackColor = System.Drawing.SystemColors.Control
        Me.chkPassMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPassMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPassMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPassMode.Location = New System.Drawing.Point(336, 128)
        Me.chkPassMode.Name = "chkPassMode"
        Me.chkPassMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPassMode.Size = New System.Drawing.Size(89, 17)
        Me.chkPassMode.TabIndex = 1
        Me.chkPassMode.Text = "Passive mod&e"
        Me.chkPassMode.UseVisualStyleBackColor = False
        '
        'cboTransMode
        '
        Me.cboTransMode.BackColor = System.Drawing.SystemColors.Window
        Me.cboTransMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTransMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTransMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTransMode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTransMode.Location = New System.Drawing.Point(424, 272)
        Me.cboTransMode.Name = "cboTransMode"
        Me.cboTransMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTransMode.Size = New System.Drawing.Size(97, 21)
        Me.cboTransMode.TabIndex = 0
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(424, 400)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(97, 17)
        Me.ProgressBar1.TabIndex = 2
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(8, 544)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RichTextBox1.Size = New System.Drawing.Size(513, 105)
        Me.RichTextBox1.TabIndex = 5
        Me.RichTextBox1.TabStop = False
        Me.RichTextBox1.Text = "RichTextBox1"
        '
        'StatusBar1
        '
        Me.StatusBar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._StatusBar1_Panel1})
        Me.StatusBar1.Location = New System.Drawing.Point(0, 658)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(559, 25)
        Me.StatusBar1.TabIndex = 6
        '
        '_StatusBar1_Panel1
        '
        Me._StatusBar1_Panel1.AutoSize = False
        Me._StatusBar1_Panel1.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me._StatusBar1_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me._StatusBar1_Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me._StatusBar1_Panel1.Name = "_StatusBar1_Panel1"
        Me._StatusBar1_Panel1.Size = New System.Drawing.Size(96, 25)
        Me._StatusBar1_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.SystemColors.Window
        Me.ListView1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.LabelEdit = True
        Me.ListView1.Location = New System.Drawing.Point(8, 256)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(409, 225)
        Me.ListView1.TabIndex = 16
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        '_Label1_8
        '
        Me._Label1_8.AutoSize = True
        Me._Label1_8.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_8, CType(8, Short))
        Me._Label1_8.Location = New System.Drawing.Point(8, 528)
        Me._Label1_8.Name = "_Label1_8"
        Me._Label1_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_8.Size = New System.Drawing.Size(37, 13)
        Me._Label1_8.TabIndex = 29
        Me._Label1_8.Text = "State:"
        '
        '_Label1_7
        '
        Me._Label1_7.AutoSize = True
        Me._Label1_7.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_7, CType(7, Short))
        Me._Label1_7.Location = New System.Drawing.Point(424, 384)
        Me._Label1_7.Name = "_Label1_7"
        Me._Label1_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_7.Size = New System.Drawing.Size(53, 13)
        Me._Label1_7.TabIndex = 28
        Me._Label1_7.Text = "Progress:"
        '
        '_Label1_6
        '
        Me._Label1_6.AutoSize = True
        Me._Label1_6.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_6, CType(6, Short))
        Me._Label1_6.Location = New System.Drawing.Point(8, 208)
        Me._Label1_6.Name = "_Label1_6"
        Me._Label1_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_6.Size = New System.Drawing.Size(33, 13)
        Me._Label1_6.TabIndex = 26
        Me._Label1_6.Text = "Path:"
        '
        '_Label1_0
        '
        Me._Label1_0.AutoSize = True
        Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_0, CType(0, Short))
        Me._Label1_0.Location = New System.Drawing.Point(8, 64)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(90, 13)
        Me._Label1_0.TabIndex = 23
        Me._Label1_0.Text = "&FTP remote host:"
        '
        '_Label1_1
        '
        Me._Label1_1.AutoSize = True
        Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_1, CType(1, Short))
        Me._Label1_1.Location = New System.Drawing.Point(440, 64)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(70, 13)
        Me._Label1_1.TabIndex = 22
        Me._Label1_1.Text = "&Port number:"
        '
        '_Label1_2
        '
        Me._Label1_2.AutoSize = True
        Me._Label1_2.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_2, CType(2, Short))
        Me._Label1_2.Location = New System.Drawing.Point(8, 112)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_2.Size = New System.Drawing.Size(62, 13)
        Me._Label1_2.TabIndex = 21
        Me._Label1_2.Text = "&User name:"
        '
        '_Label1_3
        '
        Me._Label1_3.AutoSize = True
        Me._Label1_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_3, CType(3, Short))
        Me._Label1_3.Location = New System.Drawing.Point(128, 112)
        Me._Label1_3.Name = "_Label1_3"
        Me._Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_3.Size = New System.Drawing.Size(57, 13)
        Me._Label1_3.TabIndex = 20
        Me._Label1_3.Text = "Pass&word:"
        '
        '_Label1_4
        '
        Me._Label1_4.AutoSize = True
        Me._Label1_4.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_4, CType(4, Short))
        Me._Label1_4.Location = New System.Drawing.Point(248, 112)
        Me._Label1_4.Name = "_Label1_4"
        Me._Label1_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_4.Size = New System.Drawing.Size(52, 13)
        Me._Label1_4.TabIndex = 19
        Me._Label1_4.Text = "&Time out:"
        '
        'lblTransferInfo
        '
        Me.lblTransferInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTransferInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTransferInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransferInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTransferInfo.Location = New System.Drawing.Point(424, 424)
        Me.lblTransferInfo.Name = "lblTransferInfo"
        Me.lblTransferInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTransferInfo.Size = New System.Drawing.Size(96, 60)
        Me.lblTransferInfo.TabIndex = 18
        Me.lblTransferInfo.Text = "lblTransferInfo"
        '
        '_Label1_5
        '
        Me._Label1_5.AutoSize = True
        Me._Label1_5.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_5, CType(5, Short))
        Me._Label1_5.Location = New System.Drawing.Point(424, 256)
        Me._Label1_5.Name = "_Label1_5"
        Me._Label1_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_5.Size = New System.Drawing.Size(81, 13)
        Me._Label1_5.TabIndex = 17
        Me._Label1_5.Text = "Transfer m&ode:"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(559, 683)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.cmdMakeFolder)
        Me.Controls.Add(Me.cmdDeleteFile)
        Me.Controls.Add(Me.cmdRemoveFolder)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.txtDir)
        Me.Controls.Add(Me.cmdRename)
        Me.Controls.Add(Me.txtFtpHost)
        Me.Controls.Add(Me.txtPortNumber)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.cmdConnect)
        Me.Controls.Add(Me.cmdQuitSession)
        Me.Controls.Add(Me.cmdCloseConnection)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtTimeOut)
        Me.Controls.Add(Me.cmdDownload)
        Me.Controls.Add(Me.cmdUpload)
        Me.Controls.Add(Me.chkPassMode)
        Me.Controls.Add(Me.cboTransMode)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me._Label1_8)
        Me.Controls.Add(Me._Label1_7)
        Me.Controls.Add(Me._Label1_6)
        Me.Controls.Add(Me._Label1_0)
        Me.Controls.Add(Me._Label1_1)
        Me.Controls.Add(Me._Label1_2)
        Me.Controls.Add(Me._Label1_3)
        Me.Controls.Add(Me._Label1_4)
        Me.Controls.Add(Me.lblTransferInfo)
        Me.Controls.Add(Me._Label1_5)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FTP Lib ActiveX Sample"
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.StatusBar1.ResumeLayout(False)
        Me.StatusBar1.PerformLayout()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
