<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseInfo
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
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.gbLicenseDetails = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.txtRegistrationKey = New System.Windows.Forms.TextBox()
        Me.txtEmailAddress = New System.Windows.Forms.TextBox()
        Me.gbTrial = New System.Windows.Forms.GroupBox()
        Me.llPurchaseNow = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.gbLicenseDetails.SuspendLayout()
        Me.gbTrial.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(194, 311)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(0, 3)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(290, 37)
        Me.lblHeader.TabIndex = 1
        Me.lblHeader.Text = "RalvoNex ZoomIn"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(24, 40)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(238, 26)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "ZoomIn is an addin for Outlook which allows you " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to save the zoom settings when you read emai" & _
            "ls."
        '
        'gbLicenseDetails
        '
        Me.gbLicenseDetails.Controls.Add(Me.Label3)
        Me.gbLicenseDetails.Controls.Add(Me.Label2)
        Me.gbLicenseDetails.Controls.Add(Me.btnRegister)
        Me.gbLicenseDetails.Controls.Add(Me.txtRegistrationKey)
        Me.gbLicenseDetails.Controls.Add(Me.txtEmailAddress)
        Me.gbLicenseDetails.Location = New System.Drawing.Point(7, 152)
        Me.gbLicenseDetails.Name = "gbLicenseDetails"
        Me.gbLicenseDetails.Size = New System.Drawing.Size(267, 120)
        Me.gbLicenseDetails.TabIndex = 5
        Me.gbLicenseDetails.TabStop = False
        Me.gbLicenseDetails.Text = "License Details"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "License Key"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Email"
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(99, 84)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(75, 23)
        Me.btnRegister.TabIndex = 3
        Me.btnRegister.Text = "Register"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'txtRegistrationKey
        '
        Me.txtRegistrationKey.Location = New System.Drawing.Point(73, 56)
        Me.txtRegistrationKey.Name = "txtRegistrationKey"
        Me.txtRegistrationKey.Size = New System.Drawing.Size(175, 20)
        Me.txtRegistrationKey.TabIndex = 2
        '
        'txtEmailAddress
        '
        Me.txtEmailAddress.Location = New System.Drawing.Point(73, 31)
        Me.txtEmailAddress.Name = "txtEmailAddress"
        Me.txtEmailAddress.Size = New System.Drawing.Size(175, 20)
        Me.txtEmailAddress.TabIndex = 1
        '
        'gbTrial
        '
        Me.gbTrial.Controls.Add(Me.llPurchaseNow)
        Me.gbTrial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbTrial.Location = New System.Drawing.Point(7, 71)
        Me.gbTrial.Name = "gbTrial"
        Me.gbTrial.Size = New System.Drawing.Size(267, 75)
        Me.gbTrial.TabIndex = 6
        Me.gbTrial.TabStop = False
        Me.gbTrial.Text = "Trial Period"
        '
        'llPurchaseNow
        '
        Me.llPurchaseNow.AutoSize = True
        Me.llPurchaseNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llPurchaseNow.Location = New System.Drawing.Point(4, 17)
        Me.llPurchaseNow.Name = "llPurchaseNow"
        Me.llPurchaseNow.Size = New System.Drawing.Size(77, 13)
        Me.llPurchaseNow.TabIndex = 5
        Me.llPurchaseNow.TabStop = True
        Me.llPurchaseNow.Text = "Purchase Now"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.LinkArea = New System.Windows.Forms.LinkArea(21, 16)
        Me.LinkLabel1.Location = New System.Drawing.Point(19, 279)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(258, 30)
        Me.LinkLabel1.TabIndex = 7
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Visit our website at www.shop.example for more " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "information and suppo" & _
            "rt details."
        Me.LinkLabel1.UseCompatibleTextRendering = True
        '
        'LicenseInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(288, 340)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.gbTrial)
        Me.Controls.Add(Me.gbLicenseDetails)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LicenseInfo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "RalvoNex ZoomIn License Information"
        Me.gbLicenseDetails.ResumeLayout(False)
        Me.gbLicenseDetails.PerformLayout()
        Me.gbTrial.ResumeLayout(False)
        Me.gbTrial.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents gbLicenseDetails As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents txtRegistrationKey As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents gbTrial As System.Windows.Forms.GroupBox
    Friend WithEvents llPurchaseNow As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
End Class
