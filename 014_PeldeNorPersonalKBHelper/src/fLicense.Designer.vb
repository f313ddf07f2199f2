<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fLicense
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
        Dim CBlendItems1 As AMTWebEditNET.cBlendItems = New AMTWebEditNET.cBlendItems()
        Dim CFocalPoints1 As AMTWebEditNET.cFocalPoints = New AMTWebEditNET.cFocalPoints()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fLicense))
        Me.lblLicenseDesc = New System.Windows.Forms.Label()
        Me.lblTrialDays = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRegisteredEmail = New System.Windows.Forms.TextBox()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.cmdBuyNow = New System.Windows.Forms.Button()
        Me.cmdActivate = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.frameLicenseTrial = New System.Windows.Forms.Panel()
        Me.pb = New AMTWebEditNET.ProgBarPlus()
        Me.lblFailedMessage = New System.Windows.Forms.Label()
        Me.frameLicenseRegistered = New System.Windows.Forms.Panel()
        Me.lblSuccess = New System.Windows.Forms.Label()
        Me.cmdChangeLicense = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.txtLicenseKey = New System.Windows.Forms.Label()
        Me.txtRegisteredUser = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.frameLicenseTrial.SuspendLayout()
        Me.frameLicenseRegistered.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLicenseDesc
        '
        Me.lblLicenseDesc.Location = New System.Drawing.Point(16, 9)
        Me.lblLicenseDesc.Name = "lblLicenseDesc"
        Me.lblLicenseDesc.Size = New System.Drawing.Size(510, 42)
        Me.lblLicenseDesc.TabIndex = 0
        Me.lblLicenseDesc.Text = "Personal KnowledgeBase can be evaluated for 30 days before you decide if the appl" &
    "ication meets your requirements. To use the application further, you need a valid" &
    " license."
        '
        'lblTrialDays
        '
        Me.lblTrialDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrialDays.Location = New System.Drawing.Point(24, 52)
        Me.lblTrialDays.Name = "lblTrialDays"
        Me.lblTrialDays.Size = New System.Drawing.Size(502, 23)
        Me.lblTrialDays.TabIndex = 1
        Me.lblTrialDays.Text = "You have 30 days left to evaluate the product."
        Me.lblTrialDays.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(21, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 19)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Registered Email :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRegisteredEmail
        '
        Me.txtRegisteredEmail.Location = New System.Drawing.Point(138, 110)
        Me.txtRegisteredEmail.Name = "txtRegisteredEmail"
        Me.txtRegisteredEmail.Size = New System.Drawing.Size(267, 20)
        Me.txtRegisteredEmail.TabIndex = 3
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(138, 136)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(267, 20)
        Me.txtCode.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(116, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Registration Key :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(138, 75)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(246, 32)
        Me.lblWarning.TabIndex = 6
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdBuyNow
        '
        Me.cmdBuyNow.Location = New System.Drawing.Point(411, 139)
        Me.cmdBuyNow.Name = "cmdBuyNow"
        Me.cmdBuyNow.Size = New System.Drawing.Size(115, 27)
        Me.cmdBuyNow.TabIndex = 8
        Me.cmdBuyNow.Text = "Purchase a License"
        Me.cmdBuyNow.UseVisualStyleBackColor = True
        '
        'cmdActivate
        '
        Me.cmdActivate.Location = New System.Drawing.Point(411, 106)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.Size = New System.Drawing.Size(115, 27)
        Me.cmdActivate.TabIndex = 7
        Me.cmdActivate.Text = "Activate"
        Me.cmdActivate.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Green
        Me.Label5.Location = New System.Drawing.Point(101, 265)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(352, 19)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "NOTE: Registration requires a live connection to our server!"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frameLicenseTrial
        '
        Me.frameLicenseTrial.Controls.Add(Me.pb)
        Me.frameLicenseTrial.Controls.Add(Me.lblFailedMessage)
        Me.frameLicenseTrial.Controls.Add(Me.Label5)
        Me.frameLicenseTrial.Controls.Add(Me.lblLicenseDesc)
        Me.frameLicenseTrial.Controls.Add(Me.cmdActivate)
        Me.frameLicenseTrial.Controls.Add(Me.lblTrialDays)
        Me.frameLicenseTrial.Controls.Add(Me.cmdBuyNow)
        Me.frameLicenseTrial.Controls.Add(Me.Label3)
        Me.frameLicenseTrial.Controls.Add(Me.lblWarning)
        Me.frameLicenseTrial.Controls.Add(Me.txtRegisteredEmail)
        Me.frameLicenseTrial.Controls.Add(Me.Label4)
        Me.frameLicenseTrial.Controls.Add(Me.txtCode)
        Me.frameLicenseTrial.Location = New System.Drawing.Point(0, 0)
        Me.frameLicenseTrial.Name = "frameLicenseTrial"
        Me.frameLicenseTrial.Size = New System.Drawing.Size(538, 290)
        Me.frameLicenseTrial.TabIndex = 10
        '
        'pb
        '
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.Blue}
        CBlendItems1.iPoint = New Single() {0!, 1!}
        Me.pb.BarColorBlend = CBlendItems1
        Me.pb.BarColorSolid = System.Drawing.Color.Blue
        Me.pb.BarColorSolidB = System.Drawing.Color.White
        Me.pb.BarLengthValue = CType(25, Short)
        Me.pb.BarPadding = New System.Windows.Forms.Padding(0)
        Me.pb.BarStyleFill = AMTWebEditNET.ProgBarPlus.eBarStyle.VerticalBidirectional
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
        Me.pb.Dock = System.Windows.Forms.DockStyle.Top
        CFocalPoints1.CenterPoint = CType(resources.GetObject("CFocalPoints1.CenterPoint"), System.Drawing.PointF)
        CFocalPoints1.FocusScales = CType(resources.GetObject("CFocalPoints1.FocusScales"), System.Drawing.PointF)
        Me.pb.FocalPoints = CFocalPoints1
        Me.pb.Location = New System.Drawing.Point(0, 0)
        Me.pb.Name = "pb"
        Me.pb.ShapeTextFont = New System.Drawing.Font("Arial Black", 30.0!)
        Me.pb.Size = New System.Drawing.Size(538, 6)
        Me.pb.TabIndex = 14
        Me.pb.Value = 50
        Me.pb.Visible = False
        '
        'lblFailedMessage
        '
        Me.lblFailedMessage.ForeColor = System.Drawing.Color.Red
        Me.lblFailedMessage.Location = New System.Drawing.Point(138, 159)
        Me.lblFailedMessage.Name = "lblFailedMessage"
        Me.lblFailedMessage.Size = New System.Drawing.Size(267, 94)
        Me.lblFailedMessage.TabIndex = 11
        Me.lblFailedMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frameLicenseRegistered
        '
        Me.frameLicenseRegistered.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.frameLicenseRegistered.Controls.Add(Me.lblSuccess)
        Me.frameLicenseRegistered.Controls.Add(Me.cmdChangeLicense)
        Me.frameLicenseRegistered.Controls.Add(Me.cmdExit)
        Me.frameLicenseRegistered.Controls.Add(Me.txtLicenseKey)
        Me.frameLicenseRegistered.Controls.Add(Me.txtRegisteredUser)
        Me.frameLicenseRegistered.Controls.Add(Me.Label2)
        Me.frameLicenseRegistered.Controls.Add(Me.Label1)
        Me.frameLicenseRegistered.Location = New System.Drawing.Point(1, 296)
        Me.frameLicenseRegistered.Name = "frameLicenseRegistered"
        Me.frameLicenseRegistered.Size = New System.Drawing.Size(537, 290)
        Me.frameLicenseRegistered.TabIndex = 11
        Me.frameLicenseRegistered.Visible = False
        '
        'lblSuccess
        '
        Me.lblSuccess.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.lblSuccess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuccess.Location = New System.Drawing.Point(129, 191)
        Me.lblSuccess.Name = "lblSuccess"
        Me.lblSuccess.Size = New System.Drawing.Size(249, 57)
        Me.lblSuccess.TabIndex = 12
        '
        'cmdChangeLicense
        '
        Me.cmdChangeLicense.Location = New System.Drawing.Point(258, 146)
        Me.cmdChangeLicense.Name = "cmdChangeLicense"
        Me.cmdChangeLicense.Size = New System.Drawing.Size(120, 27)
        Me.cmdChangeLicense.TabIndex = 10
        Me.cmdChangeLicense.Text = "Change License"
        Me.cmdChangeLicense.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(132, 146)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(120, 27)
        Me.cmdExit.TabIndex = 9
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtLicenseKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicenseKey.Location = New System.Drawing.Point(137, 73)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(200, 19)
        Me.txtLicenseKey.TabIndex = 5
        '
        'txtRegisteredUser
        '
        Me.txtRegisteredUser.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtRegisteredUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRegisteredUser.Location = New System.Drawing.Point(137, 54)
        Me.txtRegisteredUser.Name = "txtRegisteredUser"
        Me.txtRegisteredUser.Size = New System.Drawing.Size(200, 19)
        Me.txtRegisteredUser.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(19, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Registered To:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Registered Version"
        '
        'fLicense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(538, 291)
        Me.Controls.Add(Me.frameLicenseRegistered)
        Me.Controls.Add(Me.frameLicenseTrial)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fLicense"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Register Personal TimeSeet"
        Me.TopMost = True
        Me.frameLicenseTrial.ResumeLayout(False)
        Me.frameLicenseTrial.PerformLayout()
        Me.frameLicenseRegistered.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLicenseDesc As System.Windows.Forms.Label
    Friend WithEvents lblTrialDays As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRegisteredEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdBuyNow As System.Windows.Forms.Button
    Friend WithEvents cmdActivate As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents frameLicenseTrial As System.Windows.Forms.Panel
    Friend WithEvents frameLicenseRegistered As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLicenseKey As System.Windows.Forms.Label
    Friend WithEvents txtRegisteredUser As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdChangeLicense As System.Windows.Forms.Button
    Friend WithEvents lblSuccess As System.Windows.Forms.Label
    Friend WithEvents lblFailedMessage As System.Windows.Forms.Label
    Public WithEvents pb As AMTWebEditNET.ProgBarPlus
End Class
