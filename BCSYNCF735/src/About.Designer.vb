<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class About
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Private linkURL As System.Windows.Forms.LinkLabel
    Private LicenseMessage As System.Windows.Forms.TextBox
    Private DateOfExpiration As System.Windows.Forms.TextBox
    Private Copyright As System.Windows.Forms.Label
    Private LicenseOwner As System.Windows.Forms.TextBox
    Private SerNo As System.Windows.Forms.TextBox
    Private CompanyLogo As System.Windows.Forms.PictureBox
    Private OK As System.Windows.Forms.Button
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim LabelLicenseNo As System.Windows.Forms.Label
        Dim label1 As System.Windows.Forms.Label
        Dim label2 As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(About))
        Me.OK = New System.Windows.Forms.Button
        Me.CompanyLogo = New System.Windows.Forms.PictureBox
        Me.SerNo = New System.Windows.Forms.TextBox
        Me.LicenseOwner = New System.Windows.Forms.TextBox
        Me.Copyright = New System.Windows.Forms.Label
        Me.DateOfExpiration = New System.Windows.Forms.TextBox
        Me.LicenseMessage = New System.Windows.Forms.TextBox
        Me.linkURL = New System.Windows.Forms.LinkLabel
        LabelLicenseNo = New System.Windows.Forms.Label
        label1 = New System.Windows.Forms.Label
        label2 = New System.Windows.Forms.Label
        CType(Me.CompanyLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelLicenseNo
        '
        LabelLicenseNo.Location = New System.Drawing.Point(13, 186)
        LabelLicenseNo.Name = "LabelLicenseNo"
        LabelLicenseNo.Size = New System.Drawing.Size(63, 23)
        LabelLicenseNo.TabIndex = 2
        LabelLicenseNo.Text = "Lizenz-Nr.: "
        '
        'label1
        '
        label1.Location = New System.Drawing.Point(12, 212)
        label1.Name = "label1"
        label1.Size = New System.Drawing.Size(100, 23)
        label1.TabIndex = 3
        label1.Text = "Lizenz-Inhaber: "
        '
        'label2
        '
        label2.Location = New System.Drawing.Point(199, 192)
        label2.Name = "label2"
        label2.Size = New System.Drawing.Size(63, 23)
        label2.TabIndex = 7
        label2.Text = "Gültig bis:"
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(149, 281)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 0
        Me.OK.Text = "&OK"
        Me.OK.UseVisualStyleBackColor = True
        AddHandler OK.Click, AddressOf Me.OKClick
        '
        'CompanyLogo
        '
        Me.CompanyLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CompanyLogo.Enabled = False
        Me.CompanyLogo.Image = CType(resources.GetObject("CompanyLogo.Image"), System.Drawing.Image)
        Me.CompanyLogo.Location = New System.Drawing.Point(13, 12)
        Me.CompanyLogo.Name = "CompanyLogo"
        Me.CompanyLogo.Size = New System.Drawing.Size(289, 56)
        Me.CompanyLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.CompanyLogo.TabIndex = 1
        Me.CompanyLogo.TabStop = False
        '
        'SerNo
        '
        Me.SerNo.Enabled = False
        Me.SerNo.Location = New System.Drawing.Point(93, 189)
        Me.SerNo.Name = "SerNo"
        Me.SerNo.Size = New System.Drawing.Size(100, 20)
        Me.SerNo.TabIndex = 4
        Me.SerNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LicenseOwner
        '
        Me.LicenseOwner.Enabled = False
        Me.LicenseOwner.Location = New System.Drawing.Point(12, 228)
        Me.LicenseOwner.Name = "LicenseOwner"
        Me.LicenseOwner.Size = New System.Drawing.Size(360, 20)
        Me.LicenseOwner.TabIndex = 5
        '
        'Copyright
        '
        Me.Copyright.Location = New System.Drawing.Point(12, 86)
        Me.Copyright.Name = "Copyright"
        Me.Copyright.Size = New System.Drawing.Size(359, 76)
        Me.Copyright.TabIndex = 6
        Me.Copyright.Text = "MITETOR BC-Sync f. DATALOGIC Formula F-73x"
        '
        'DateOfExpiration
        '
        Me.DateOfExpiration.Enabled = False
        Me.DateOfExpiration.Location = New System.Drawing.Point(272, 189)
        Me.DateOfExpiration.Name = "DateOfExpiration"
        Me.DateOfExpiration.Size = New System.Drawing.Size(100, 20)
        Me.DateOfExpiration.TabIndex = 8
        Me.DateOfExpiration.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LicenseMessage
        '
        Me.LicenseMessage.Enabled = False
        Me.LicenseMessage.Location = New System.Drawing.Point(13, 255)
        Me.LicenseMessage.Name = "LicenseMessage"
        Me.LicenseMessage.Size = New System.Drawing.Size(359, 20)
        Me.LicenseMessage.TabIndex = 9
        Me.LicenseMessage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.LicenseMessage.Visible = False
        '
        'linkURL
        '
        Me.linkURL.Location = New System.Drawing.Point(13, 162)
        Me.linkURL.Name = "linkURL"
        Me.linkURL.Size = New System.Drawing.Size(100, 23)
        Me.linkURL.TabIndex = 10
        Me.linkURL.TabStop = True
        Me.linkURL.Text = "mitetorURL"
        AddHandler linkURL.LinkClicked, AddressOf Me.LinkURLLinkClicked
        '
        'About
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(389, 316)
        Me.Controls.Add(Me.linkURL)
        Me.Controls.Add(Me.LicenseMessage)
        Me.Controls.Add(Me.DateOfExpiration)
        Me.Controls.Add(label2)
        Me.Controls.Add(Me.Copyright)
        Me.Controls.Add(Me.LicenseOwner)
        Me.Controls.Add(Me.SerNo)
        Me.Controls.Add(label1)
        Me.Controls.Add(LabelLicenseNo)
        Me.Controls.Add(Me.CompanyLogo)
        Me.Controls.Add(Me.OK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "About"
        Me.Text = "Versionshinweis..."
        CType(Me.CompanyLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
