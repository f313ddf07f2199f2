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
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtRegisteredEmail = New System.Windows.Forms.TextBox()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.cmdBuyNow = New System.Windows.Forms.Button()
        Me.cmdActivate = New System.Windows.Forms.Button()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.frameLicenseTrial = New System.Windows.Forms.Panel()
        Me.pb = New AMTWebEditNET.ProgBarPlus()
        Me.lblFailedMessage = New System.Windows.Forms.Label()
        Me.frameLicenseRegistered = New System.Windows.Forms.Panel()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.txtLicenseKey = New System.Windows.Forms.Label()
        Me.txtRegisteredUser = New System.Windows.Forms.Label()
        Me.lblRegisteredTo = New System.Windows.Forms.Label()
        Me.lblRegisteredVersion = New System.Windows.Forms.Label()
        Me.frameLicenseTrial.SuspendLayout()
        Me.frameLicenseRegistered.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLicenseDesc
        '
        Me.lblLicenseDesc.Location = New System.Drawing.Point(16, 0)
        Me.lblLicenseDesc.Name = "lblLicenseDesc"
        Me.lblLicenseDesc.Size = New System.Drawing.Size(615, 65)
        Me.lblLicenseDesc.TabIndex = 0
        Me.lblLicenseDesc.Text = "This product can be evaluated for 30 days before you decide if the application me" & _
            "ets your requirements. To use the application further, you need a valid license."
        Me.lblLicenseDesc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTrialDays
        '
        Me.lblTrialDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrialDays.Location = New System.Drawing.Point(20, 65)
        Me.lblTrialDays.Name = "lblTrialDays"
        Me.lblTrialDays.Size = New System.Drawing.Size(601, 32)
        Me.lblTrialDays.TabIndex = 1
        Me.lblTrialDays.Text = "You have 30 days left to evaluate the product."
        Me.lblTrialDays.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblEmail
        '
        Me.lblEmail.Location = New System.Drawing.Point(21, 133)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(174, 19)
        Me.lblEmail.TabIndex = 2
        Me.lblEmail.Text = "Registered Email :"
        Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRegisteredEmail
        '
        Me.txtRegisteredEmail.Location = New System.Drawing.Point(201, 133)
        Me.txtRegisteredEmail.Name = "txtRegisteredEmail"
        Me.txtRegisteredEmail.Size = New System.Drawing.Size(243, 20)
        Me.txtRegisteredEmail.TabIndex = 1
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(201, 158)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(243, 20)
        Me.txtCode.TabIndex = 2
        '
        'lblKey
        '
        Me.lblKey.Location = New System.Drawing.Point(16, 158)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(179, 13)
        Me.lblKey.TabIndex = 5
        Me.lblKey.Text = "Registration Key :"
        Me.lblKey.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(6, 95)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(615, 32)
        Me.lblWarning.TabIndex = 6
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdBuyNow
        '
        Me.cmdBuyNow.Location = New System.Drawing.Point(461, 157)
        Me.cmdBuyNow.Name = "cmdBuyNow"
        Me.cmdBuyNow.Size = New System.Drawing.Size(160, 27)
        Me.cmdBuyNow.TabIndex = 4
        Me.cmdBuyNow.Text = "Purchase a License"
        Me.cmdBuyNow.UseVisualStyleBackColor = True
        '
        'cmdActivate
        '
        Me.cmdActivate.Location = New System.Drawing.Point(461, 129)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.Size = New System.Drawing.Size(160, 27)
        Me.cmdActivate.TabIndex = 3
        Me.cmdActivate.Text = "Activate"
        Me.cmdActivate.UseVisualStyleBackColor = True
        '
        'lblNote
        '
        Me.lblNote.ForeColor = System.Drawing.Color.Green
        Me.lblNote.Location = New System.Drawing.Point(3, 265)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(628, 19)
        Me.lblNote.TabIndex = 9
        Me.lblNote.Text = "NOTE: Registration requires a live connection to our server!"
        Me.lblNote.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frameLicenseTrial
        '
        Me.frameLicenseTrial.Controls.Add(Me.pb)
        Me.frameLicenseTrial.Controls.Add(Me.lblFailedMessage)
        Me.frameLicenseTrial.Controls.Add(Me.lblNote)
        Me.frameLicenseTrial.Controls.Add(Me.lblLicenseDesc)
        Me.frameLicenseTrial.Controls.Add(Me.cmdActivate)
        Me.frameLicenseTrial.Controls.Add(Me.lblTrialDays)
        Me.frameLicenseTrial.Controls.Add(Me.cmdBuyNow)
        Me.frameLicenseTrial.Controls.Add(Me.lblEmail)
        Me.frameLicenseTrial.Controls.Add(Me.lblWarning)
        Me.frameLicenseTrial.Controls.Add(Me.txtRegisteredEmail)
        Me.frameLicenseTrial.Controls.Add(Me.lblKey)
        Me.frameLicenseTrial.Controls.Add(Me.txtCode)
        Me.frameLicenseTrial.Location = New System.Drawing.Point(0, 0)
        Me.frameLicenseTrial.Name = "frameLicenseTrial"
        Me.frameLicenseTrial.Size = New System.Drawing.Size(634, 330)
        Me.frameLicenseTrial.TabIndex = 10
        '
        'pb
        '
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.Blue}
        CBlendItems1.iPoint = New Single() {0.0!, 1.0!}
        Me.pb.BarColorBlend = CBlendItems1
        Me.pb.BarColorSolid = System.Drawing.Color.Blue
        Me.pb.BarColorSolidB = System.Drawing.Color.White
        Me.pb.BarLengthValue = CType(25, Short)
        Me.pb.BarPadding = New System.Windows.Forms.Padding(0)
        Me.pb.BarStyleFill = AMTWebEditNET.ProgBarPlus.eBarStyle.HorizontalGradient
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarType = AMTWebEditNET.ProgBarPlus.eBarType.Bar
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
        Me.pb.Location = New System.Drawing.Point(0, 252)
        Me.pb.Name = "pb"
        Me.pb.ShapeTextFont = New System.Drawing.Font("Arial Black", 30.0!)
        Me.pb.Size = New System.Drawing.Size(631, 10)
        Me.pb.TabIndex = 15
        Me.pb.Value = 50
        Me.pb.Visible = False
        '
        'lblFailedMessage
        '
        Me.lblFailedMessage.ForeColor = System.Drawing.Color.Red
        Me.lblFailedMessage.Location = New System.Drawing.Point(134, 188)
        Me.lblFailedMessage.Name = "lblFailedMessage"
        Me.lblFailedMessage.Size = New System.Drawing.Size(375, 32)
        Me.lblFailedMessage.TabIndex = 12
        Me.lblFailedMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frameLicenseRegistered
        '
        Me.frameLicenseRegistered.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.frameLicenseRegistered.Controls.Add(Me.cmdExit)
        Me.frameLicenseRegistered.Controls.Add(Me.txtLicenseKey)
        Me.frameLicenseRegistered.Controls.Add(Me.txtRegisteredUser)
        Me.frameLicenseRegistered.Controls.Add(Me.lblRegisteredTo)
        Me.frameLicenseRegistered.Controls.Add(Me.lblRegisteredVersion)
        Me.frameLicenseRegistered.Location = New System.Drawing.Point(6, 341)
        Me.frameLicenseRegistered.Name = "frameLicenseRegistered"
        Me.frameLicenseRegistered.Size = New System.Drawing.Size(628, 269)
        Me.frameLicenseRegistered.TabIndex = 11
        Me.frameLicenseRegistered.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(211, 113)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(192, 27)
        Me.cmdExit.TabIndex = 9
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtLicenseKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicenseKey.Location = New System.Drawing.Point(216, 80)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(326, 19)
        Me.txtLicenseKey.TabIndex = 5
        '
        'txtRegisteredUser
        '
        Me.txtRegisteredUser.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtRegisteredUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRegisteredUser.Location = New System.Drawing.Point(216, 61)
        Me.txtRegisteredUser.Name = "txtRegisteredUser"
        Me.txtRegisteredUser.Size = New System.Drawing.Size(326, 19)
        Me.txtRegisteredUser.TabIndex = 4
        '
        'lblRegisteredTo
        '
        Me.lblRegisteredTo.Location = New System.Drawing.Point(11, 61)
        Me.lblRegisteredTo.Name = "lblRegisteredTo"
        Me.lblRegisteredTo.Size = New System.Drawing.Size(198, 19)
        Me.lblRegisteredTo.TabIndex = 3
        Me.lblRegisteredTo.Text = "Registered To:"
        Me.lblRegisteredTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRegisteredVersion
        '
        Me.lblRegisteredVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegisteredVersion.Location = New System.Drawing.Point(8, 20)
        Me.lblRegisteredVersion.Name = "lblRegisteredVersion"
        Me.lblRegisteredVersion.Size = New System.Drawing.Size(607, 23)
        Me.lblRegisteredVersion.TabIndex = 2
        Me.lblRegisteredVersion.Text = "Registered Version"
        '
        'fLicense
        '
        Me.AcceptButton = Me.cmdActivate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(633, 330)
        Me.Controls.Add(Me.frameLicenseRegistered)
        Me.Controls.Add(Me.frameLicenseTrial)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fLicense"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Register"
        Me.TopMost = True
        Me.frameLicenseTrial.ResumeLayout(False)
        Me.frameLicenseTrial.PerformLayout()
        Me.frameLicenseRegistered.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLicenseDesc As System.Windows.Forms.Label
    Friend WithEvents lblTrialDays As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtRegisteredEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdBuyNow As System.Windows.Forms.Button
    Friend WithEvents cmdActivate As System.Windows.Forms.Button
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents frameLicenseTrial As System.Windows.Forms.Panel
    Friend WithEvents frameLicenseRegistered As System.Windows.Forms.Panel
    Friend WithEvents lblRegisteredTo As System.Windows.Forms.Label
    Friend WithEvents lblRegisteredVersion As System.Windows.Forms.Label
    Friend WithEvents txtLicenseKey As System.Windows.Forms.Label
    Friend WithEvents txtRegisteredUser As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents pb As AMTWebEditNET.ProgBarPlus
    Friend WithEvents lblFailedMessage As System.Windows.Forms.Label
End Class
