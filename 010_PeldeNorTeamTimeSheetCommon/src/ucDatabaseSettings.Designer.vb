<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucDatabaseSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucDatabaseSettings))
        Dim CBlendItems1 As AMTWebEditNET.cBlendItems = New AMTWebEditNET.cBlendItems()
        Dim CFocalPoints1 As AMTWebEditNET.cFocalPoints = New AMTWebEditNET.cFocalPoints()
        Me.lblWhichDB = New System.Windows.Forms.Label()
        Me.lblDBType = New System.Windows.Forms.Label()
        Me.cboDatabaseTypes = New System.Windows.Forms.ComboBox()
        Me.lblSaveIn = New System.Windows.Forms.Label()
        Me.txtMDBPath = New System.Windows.Forms.TextBox()
        Me.cmdBrowseMDBpath = New System.Windows.Forms.Button()
        Me.picDBConnection = New System.Windows.Forms.Panel()
        Me.lblDBOptional = New System.Windows.Forms.Label()
        Me.cbChooseDBFromSQLServer = New System.Windows.Forms.Button()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.chkIntegratedSecurity = New System.Windows.Forms.CheckBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.txtDatabase = New System.Windows.Forms.TextBox()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.picMDBConnection = New System.Windows.Forms.Panel()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.labelDBStatus = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.lblNote2 = New System.Windows.Forms.Label()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picDBConnectionAzure = New System.Windows.Forms.Panel()
        Me.cbChooseDBFromAzureServer = New System.Windows.Forms.Button()
        Me.lblDBOptionalAzure = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdTestAzure = New System.Windows.Forms.Button()
        Me.txtPasswordAzure = New System.Windows.Forms.TextBox()
        Me.lblPasswordAzure = New System.Windows.Forms.Label()
        Me.txtUserNameAzure = New System.Windows.Forms.TextBox()
        Me.lblUserNameAzure = New System.Windows.Forms.Label()
        Me.txtDatabaseAzure = New System.Windows.Forms.TextBox()
        Me.lblDatabaseAzure = New System.Windows.Forms.Label()
        Me.txtServerAzure = New System.Windows.Forms.TextBox()
        Me.lblServerAzure = New System.Windows.Forms.Label()
        Me.pb = New AMTWebEditNET.ProgBarPlus()
        Me.picDBConnection.SuspendLayout()
        Me.picMDBConnection.SuspendLayout()
        Me.picDBConnectionAzure.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblWhichDB
        '
        Me.lblWhichDB.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWhichDB.ForeColor = System.Drawing.Color.Gray
        Me.lblWhichDB.Location = New System.Drawing.Point(9, 10)
        Me.lblWhichDB.Name = "lblWhichDB"
        Me.lblWhichDB.Size = New System.Drawing.Size(735, 28)
        Me.lblWhichDB.TabIndex = 0
        Me.lblWhichDB.Text = "Database Options"
        Me.lblWhichDB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDBType
        '
        Me.lblDBType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDBType.Location = New System.Drawing.Point(18, 46)
        Me.lblDBType.Name = "lblDBType"
        Me.lblDBType.Size = New System.Drawing.Size(159, 20)
        Me.lblDBType.TabIndex = 1
        Me.lblDBType.Text = "Data Source Type"
        Me.lblDBType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboDatabaseTypes
        '
        Me.cboDatabaseTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDatabaseTypes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDatabaseTypes.FormattingEnabled = True
        Me.cboDatabaseTypes.Location = New System.Drawing.Point(184, 45)
        Me.cboDatabaseTypes.Name = "cboDatabaseTypes"
        Me.cboDatabaseTypes.Size = New System.Drawing.Size(252, 21)
        Me.cboDatabaseTypes.TabIndex = 2
        '
        'lblSaveIn
        '
        Me.lblSaveIn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaveIn.Location = New System.Drawing.Point(13, 3)
        Me.lblSaveIn.Name = "lblSaveIn"
        Me.lblSaveIn.Size = New System.Drawing.Size(162, 20)
        Me.lblSaveIn.TabIndex = 0
        Me.lblSaveIn.Text = "Select the Access DB Path"
        Me.lblSaveIn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMDBPath
        '
        Me.txtMDBPath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMDBPath.Location = New System.Drawing.Point(181, 3)
        Me.txtMDBPath.Name = "txtMDBPath"
        Me.txtMDBPath.Size = New System.Drawing.Size(446, 21)
        Me.txtMDBPath.TabIndex = 1
        '
        'cmdBrowseMDBpath
        '
        Me.cmdBrowseMDBpath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseMDBpath.Image = CType(resources.GetObject("cmdBrowseMDBpath.Image"), System.Drawing.Image)
        Me.cmdBrowseMDBpath.Location = New System.Drawing.Point(633, 0)
        Me.cmdBrowseMDBpath.Name = "cmdBrowseMDBpath"
        Me.cmdBrowseMDBpath.Size = New System.Drawing.Size(36, 26)
        Me.cmdBrowseMDBpath.TabIndex = 2
        Me.cmdBrowseMDBpath.Text = "..."
        Me.cmdBrowseMDBpath.UseVisualStyleBackColor = True
        '
        'picDBConnection
        '
        Me.picDBConnection.Controls.Add(Me.lblDBOptional)
        Me.picDBConnection.Controls.Add(Me.cbChooseDBFromSQLServer)
        Me.picDBConnection.Controls.Add(Me.cmdTest)
        Me.picDBConnection.Controls.Add(Me.chkIntegratedSecurity)
        Me.picDBConnection.Controls.Add(Me.txtPassword)
        Me.picDBConnection.Controls.Add(Me.lblPassword)
        Me.picDBConnection.Controls.Add(Me.txtUserName)
        Me.picDBConnection.Controls.Add(Me.lblUserName)
        Me.picDBConnection.Controls.Add(Me.txtDatabase)
        Me.picDBConnection.Controls.Add(Me.lblDatabase)
        Me.picDBConnection.Controls.Add(Me.txtServer)
        Me.picDBConnection.Controls.Add(Me.lblServer)
        Me.picDBConnection.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDBConnection.Location = New System.Drawing.Point(4, 69)
        Me.picDBConnection.Name = "picDBConnection"
        Me.picDBConnection.Size = New System.Drawing.Size(681, 131)
        Me.picDBConnection.TabIndex = 3
        '
        'lblDBOptional
        '
        Me.lblDBOptional.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDBOptional.Location = New System.Drawing.Point(568, 30)
        Me.lblDBOptional.Name = "lblDBOptional"
        Me.lblDBOptional.Size = New System.Drawing.Size(110, 20)
        Me.lblDBOptional.TabIndex = 14
        Me.lblDBOptional.Text = "(Optional)"
        Me.lblDBOptional.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbChooseDBFromSQLServer
        '
        Me.cbChooseDBFromSQLServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbChooseDBFromSQLServer.Image = CType(resources.GetObject("cbChooseDBFromSQLServer.Image"), System.Drawing.Image)
        Me.cbChooseDBFromSQLServer.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbChooseDBFromSQLServer.Location = New System.Drawing.Point(439, 28)
        Me.cbChooseDBFromSQLServer.Name = "cbChooseDBFromSQLServer"
        Me.cbChooseDBFromSQLServer.Size = New System.Drawing.Size(123, 24)
        Me.cbChooseDBFromSQLServer.TabIndex = 13
        Me.cbChooseDBFromSQLServer.Text = "Choose..."
        Me.cbChooseDBFromSQLServer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbChooseDBFromSQLServer.UseVisualStyleBackColor = True
        '
        'cmdTest
        '
        Me.cmdTest.Image = CType(resources.GetObject("cmdTest.Image"), System.Drawing.Image)
        Me.cmdTest.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdTest.Location = New System.Drawing.Point(439, 1)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(123, 24)
        Me.cmdTest.TabIndex = 8
        Me.cmdTest.Text = "Test"
        Me.cmdTest.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'chkIntegratedSecurity
        '
        Me.chkIntegratedSecurity.AutoSize = True
        Me.chkIntegratedSecurity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntegratedSecurity.Location = New System.Drawing.Point(181, 104)
        Me.chkIntegratedSecurity.Name = "chkIntegratedSecurity"
        Me.chkIntegratedSecurity.Size = New System.Drawing.Size(141, 17)
        Me.chkIntegratedSecurity.TabIndex = 9
        Me.chkIntegratedSecurity.Text = "Use Integrated Security"
        Me.chkIntegratedSecurity.UseVisualStyleBackColor = True
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(180, 81)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(253, 21)
        Me.txtPassword.TabIndex = 7
        '
        'lblPassword
        '
        Me.lblPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(15, 80)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(159, 20)
        Me.lblPassword.TabIndex = 6
        Me.lblPassword.Text = "Password"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtUserName
        '
        Me.txtUserName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.Location = New System.Drawing.Point(180, 55)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(253, 21)
        Me.txtUserName.TabIndex = 5
        '
        'lblUserName
        '
        Me.lblUserName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserName.Location = New System.Drawing.Point(15, 54)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(159, 20)
        Me.lblUserName.TabIndex = 4
        Me.lblUserName.Text = "UserName"
        Me.lblUserName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDatabase
        '
        Me.txtDatabase.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatabase.Location = New System.Drawing.Point(180, 29)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New System.Drawing.Size(253, 21)
        Me.txtDatabase.TabIndex = 3
        '
        'lblDatabase
        '
        Me.lblDatabase.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabase.Location = New System.Drawing.Point(15, 28)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(159, 20)
        Me.lblDatabase.TabIndex = 2
        Me.lblDatabase.Text = "Database"
        Me.lblDatabase.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtServer
        '
        Me.txtServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServer.Location = New System.Drawing.Point(179, 3)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(254, 21)
        Me.txtServer.TabIndex = 1
        '
        'lblServer
        '
        Me.lblServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServer.Location = New System.Drawing.Point(14, 2)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(159, 20)
        Me.lblServer.TabIndex = 0
        Me.lblServer.Text = "Server"
        Me.lblServer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'picMDBConnection
        '
        Me.picMDBConnection.Controls.Add(Me.txtMDBPath)
        Me.picMDBConnection.Controls.Add(Me.lblSaveIn)
        Me.picMDBConnection.Controls.Add(Me.cmdBrowseMDBpath)
        Me.picMDBConnection.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMDBConnection.Location = New System.Drawing.Point(769, 206)
        Me.picMDBConnection.Name = "picMDBConnection"
        Me.picMDBConnection.Size = New System.Drawing.Size(713, 32)
        Me.picMDBConnection.TabIndex = 9
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Green
        Me.lblStatus.Location = New System.Drawing.Point(3, 203)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(727, 19)
        Me.lblStatus.TabIndex = 4
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'labelDBStatus
        '
        Me.labelDBStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelDBStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labelDBStatus.Location = New System.Drawing.Point(3, 222)
        Me.labelDBStatus.Name = "labelDBStatus"
        Me.labelDBStatus.Size = New System.Drawing.Size(727, 98)
        Me.labelDBStatus.TabIndex = 5
        Me.labelDBStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblInfo
        '
        Me.lblInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(4, 320)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(714, 51)
        Me.lblInfo.TabIndex = 6
        Me.lblInfo.Text = resources.GetString("lblInfo.Text")
        '
        'lblNote
        '
        Me.lblNote.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Gray
        Me.lblNote.Location = New System.Drawing.Point(45, 371)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(685, 44)
        Me.lblNote.TabIndex = 7
        Me.lblNote.Text = resources.GetString("lblNote.Text")
        '
        'lblNote2
        '
        Me.lblNote2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote2.ForeColor = System.Drawing.Color.Gray
        Me.lblNote2.Location = New System.Drawing.Point(45, 416)
        Me.lblNote2.Name = "lblNote2"
        Me.lblNote2.Size = New System.Drawing.Size(685, 49)
        Me.lblNote2.TabIndex = 8
        Me.lblNote2.Text = resources.GetString("lblNote2.Text")
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.ForeColor = System.Drawing.Color.Gray
        Me.lbl1.Location = New System.Drawing.Point(17, 369)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(25, 25)
        Me.lbl1.TabIndex = 10
        Me.lbl1.Text = "1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(14, 414)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 25)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "2"
        '
        'picDBConnectionAzure
        '
        Me.picDBConnectionAzure.Controls.Add(Me.cbChooseDBFromAzureServer)
        Me.picDBConnectionAzure.Controls.Add(Me.lblDBOptionalAzure)
        Me.picDBConnectionAzure.Controls.Add(Me.Label5)
        Me.picDBConnectionAzure.Controls.Add(Me.cmdTestAzure)
        Me.picDBConnectionAzure.Controls.Add(Me.txtPasswordAzure)
        Me.picDBConnectionAzure.Controls.Add(Me.lblPasswordAzure)
        Me.picDBConnectionAzure.Controls.Add(Me.txtUserNameAzure)
        Me.picDBConnectionAzure.Controls.Add(Me.lblUserNameAzure)
        Me.picDBConnectionAzure.Controls.Add(Me.txtDatabaseAzure)
        Me.picDBConnectionAzure.Controls.Add(Me.lblDatabaseAzure)
        Me.picDBConnectionAzure.Controls.Add(Me.txtServerAzure)
        Me.picDBConnectionAzure.Controls.Add(Me.lblServerAzure)
        Me.picDBConnectionAzure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDBConnectionAzure.Location = New System.Drawing.Point(691, 69)
        Me.picDBConnectionAzure.Name = "picDBConnectionAzure"
        Me.picDBConnectionAzure.Size = New System.Drawing.Size(648, 131)
        Me.picDBConnectionAzure.TabIndex = 12
        Me.picDBConnectionAzure.Visible = False
        '
        'cbChooseDBFromAzureServer
        '
        Me.cbChooseDBFromAzureServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbChooseDBFromAzureServer.Image = CType(resources.GetObject("cbChooseDBFromAzureServer.Image"), System.Drawing.Image)
        Me.cbChooseDBFromAzureServer.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbChooseDBFromAzureServer.Location = New System.Drawing.Point(439, 28)
        Me.cbChooseDBFromAzureServer.Name = "cbChooseDBFromAzureServer"
        Me.cbChooseDBFromAzureServer.Size = New System.Drawing.Size(112, 24)
        Me.cbChooseDBFromAzureServer.TabIndex = 13
        Me.cbChooseDBFromAzureServer.Text = "Choose..."
        Me.cbChooseDBFromAzureServer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbChooseDBFromAzureServer.UseVisualStyleBackColor = True
        '
        'lblDBOptionalAzure
        '
        Me.lblDBOptionalAzure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDBOptionalAzure.Location = New System.Drawing.Point(557, 30)
        Me.lblDBOptionalAzure.Name = "lblDBOptionalAzure"
        Me.lblDBOptionalAzure.Size = New System.Drawing.Size(88, 20)
        Me.lblDBOptionalAzure.TabIndex = 4
        Me.lblDBOptionalAzure.Text = "(Optional)"
        Me.lblDBOptionalAzure.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(295, 3)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(138, 20)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = ".database.windows.net"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdTestAzure
        '
        Me.cmdTestAzure.Image = CType(resources.GetObject("cmdTestAzure.Image"), System.Drawing.Image)
        Me.cmdTestAzure.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdTestAzure.Location = New System.Drawing.Point(439, 1)
        Me.cmdTestAzure.Name = "cmdTestAzure"
        Me.cmdTestAzure.Size = New System.Drawing.Size(112, 24)
        Me.cmdTestAzure.TabIndex = 10
        Me.cmdTestAzure.Text = "Test"
        Me.cmdTestAzure.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTestAzure.UseVisualStyleBackColor = True
        '
        'txtPasswordAzure
        '
        Me.txtPasswordAzure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPasswordAzure.Location = New System.Drawing.Point(180, 81)
        Me.txtPasswordAzure.Name = "txtPasswordAzure"
        Me.txtPasswordAzure.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswordAzure.Size = New System.Drawing.Size(253, 21)
        Me.txtPasswordAzure.TabIndex = 9
        '
        'lblPasswordAzure
        '
        Me.lblPasswordAzure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasswordAzure.Location = New System.Drawing.Point(15, 80)
        Me.lblPasswordAzure.Name = "lblPasswordAzure"
        Me.lblPasswordAzure.Size = New System.Drawing.Size(159, 20)
        Me.lblPasswordAzure.TabIndex = 8
        Me.lblPasswordAzure.Text = "Password"
        Me.lblPasswordAzure.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtUserNameAzure
        '
        Me.txtUserNameAzure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserNameAzure.Location = New System.Drawing.Point(180, 55)
        Me.txtUserNameAzure.Name = "txtUserNameAzure"
        Me.txtUserNameAzure.Size = New System.Drawing.Size(253, 21)
        Me.txtUserNameAzure.TabIndex = 7
        '
        'lblUserNameAzure
        '
        Me.lblUserNameAzure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserNameAzure.Location = New System.Drawing.Point(15, 54)
        Me.lblUserNameAzure.Name = "lblUserNameAzure"
        Me.lblUserNameAzure.Size = New System.Drawing.Size(159, 20)
        Me.lblUserNameAzure.TabIndex = 6
        Me.lblUserNameAzure.Text = "User ID"
        Me.lblUserNameAzure.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDatabaseAzure
        '
        Me.txtDatabaseAzure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatabaseAzure.Location = New System.Drawing.Point(180, 29)
        Me.txtDatabaseAzure.Name = "txtDatabaseAzure"
        Me.txtDatabaseAzure.Size = New System.Drawing.Size(253, 21)
        Me.txtDatabaseAzure.TabIndex = 5
        '
        'lblDatabaseAzure
        '
        Me.lblDatabaseAzure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabaseAzure.Location = New System.Drawing.Point(15, 28)
        Me.lblDatabaseAzure.Name = "lblDatabaseAzure"
        Me.lblDatabaseAzure.Size = New System.Drawing.Size(159, 20)
        Me.lblDatabaseAzure.TabIndex = 3
        Me.lblDatabaseAzure.Text = "Database"
        Me.lblDatabaseAzure.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtServerAzure
        '
        Me.txtServerAzure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerAzure.Location = New System.Drawing.Point(179, 3)
        Me.txtServerAzure.Name = "txtServerAzure"
        Me.txtServerAzure.Size = New System.Drawing.Size(113, 21)
        Me.txtServerAzure.TabIndex = 1
        '
        'lblServerAzure
        '
        Me.lblServerAzure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerAzure.Location = New System.Drawing.Point(14, 2)
        Me.lblServerAzure.Name = "lblServerAzure"
        Me.lblServerAzure.Size = New System.Drawing.Size(159, 20)
        Me.lblServerAzure.TabIndex = 0
        Me.lblServerAzure.Text = "Azure Server"
        Me.lblServerAzure.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pb
        '
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.Blue}
        CBlendItems1.iPoint = New Single() {0.0!, 1.0!}
        Me.pb.BarColorBlend = CBlendItems1
        Me.pb.BarColorSolid = System.Drawing.Color.MediumBlue
        Me.pb.BarColorSolidB = System.Drawing.Color.White
        Me.pb.BarLengthValue = CType(25, Short)
        Me.pb.BarPadding = New System.Windows.Forms.Padding(0)
        Me.pb.BarStyleFill = AMTWebEditNET.ProgBarPlus.eBarStyle.Fill_Cylon
        Me.pb.BarStyleHatch = System.Drawing.Drawing2D.HatchStyle.OutlinedDiamond
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarType = AMTWebEditNET.ProgBarPlus.eBarType.Cylon
        Me.pb.BorderWidth = CType(1, Short)
        Me.pb.Corners.All = CType(0, Short)
        Me.pb.Corners.LowerLeft = CType(0, Short)
        Me.pb.Corners.LowerRight = CType(0, Short)
        Me.pb.Corners.UpperLeft = CType(0, Short)
        Me.pb.Corners.UpperRight = CType(0, Short)
        Me.pb.CylonInterval = CType(2, Short)
        Me.pb.CylonMove = 3.0!
        Me.pb.CylonRun = True
        CFocalPoints1.CenterPoint = CType(resources.GetObject("CFocalPoints1.CenterPoint"), System.Drawing.PointF)
        CFocalPoints1.FocusScales = CType(resources.GetObject("CFocalPoints1.FocusScales"), System.Drawing.PointF)
        Me.pb.FocalPoints = CFocalPoints1
        Me.pb.Location = New System.Drawing.Point(-2, 39)
        Me.pb.Margin = New System.Windows.Forms.Padding(0)
        Me.pb.Name = "pb"
        Me.pb.ShapeTextFont = New System.Drawing.Font("Arial Black", 30.0!)
        Me.pb.Size = New System.Drawing.Size(760, 6)
        Me.pb.TabIndex = 13
        Me.pb.Value = 50
        '
        'ucDatabaseSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.picDBConnectionAzure)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.lblNote2)
        Me.Controls.Add(Me.picDBConnection)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.labelDBStatus)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.picMDBConnection)
        Me.Controls.Add(Me.cboDatabaseTypes)
        Me.Controls.Add(Me.lblDBType)
        Me.Controls.Add(Me.lblWhichDB)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ucDatabaseSettings"
        Me.Size = New System.Drawing.Size(1309, 477)
        Me.picDBConnection.ResumeLayout(False)
        Me.picDBConnection.PerformLayout()
        Me.picMDBConnection.ResumeLayout(False)
        Me.picMDBConnection.PerformLayout()
        Me.picDBConnectionAzure.ResumeLayout(False)
        Me.picDBConnectionAzure.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblWhichDB As System.Windows.Forms.Label
    Friend WithEvents lblDBType As System.Windows.Forms.Label
    Friend WithEvents cboDatabaseTypes As System.Windows.Forms.ComboBox
    Friend WithEvents lblSaveIn As System.Windows.Forms.Label
    Friend WithEvents txtMDBPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseMDBpath As System.Windows.Forms.Button
    Friend WithEvents picDBConnection As System.Windows.Forms.Panel
    Friend WithEvents chkIntegratedSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents lblDatabase As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents picMDBConnection As System.Windows.Forms.Panel
    Friend WithEvents cmdTest As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents labelDBStatus As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblNote2 As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picDBConnectionAzure As System.Windows.Forms.Panel
    Friend WithEvents cbChooseDBFromAzureServer As System.Windows.Forms.Button
    Friend WithEvents lblDBOptionalAzure As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdTestAzure As System.Windows.Forms.Button
    Friend WithEvents txtPasswordAzure As System.Windows.Forms.TextBox
    Friend WithEvents lblPasswordAzure As System.Windows.Forms.Label
    Friend WithEvents txtUserNameAzure As System.Windows.Forms.TextBox
    Friend WithEvents lblUserNameAzure As System.Windows.Forms.Label
    Friend WithEvents txtDatabaseAzure As System.Windows.Forms.TextBox
    Friend WithEvents lblDatabaseAzure As System.Windows.Forms.Label
    Friend WithEvents txtServerAzure As System.Windows.Forms.TextBox
    Friend WithEvents lblServerAzure As System.Windows.Forms.Label
    Public WithEvents pb As AMTWebEditNET.ProgBarPlus
    Friend WithEvents cbChooseDBFromSQLServer As System.Windows.Forms.Button
    Friend WithEvents lblDBOptional As System.Windows.Forms.Label
End Class
