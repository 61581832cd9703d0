Partial Class UpdateInfo
    Inherits System.Windows.Forms.Form
    
    'Overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by Windows Form Designer
    Private components As System.ComponentModel.IContainer
    
    Private statusBar As System.Windows.Forms.ProgressBar
    Private CompanyLogo As System.Windows.Forms.PictureBox
    Private OK As System.Windows.Forms.Button
    Private UpdateURL As System.Windows.Forms.LinkLabel
    Private InfoURL As System.Windows.Forms.LinkLabel
    Private Description As System.Windows.Forms.Label
    
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UpdateInfo))
		Me.Description = New System.Windows.Forms.Label
		Me.InfoURL = New System.Windows.Forms.LinkLabel
		Me.UpdateURL = New System.Windows.Forms.LinkLabel
		Me.OK = New System.Windows.Forms.Button
		Me.CompanyLogo = New System.Windows.Forms.PictureBox
		Me.statusBar = New System.Windows.Forms.ProgressBar
		CType(Me.CompanyLogo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Description
		'
		Me.Description.Location = New System.Drawing.Point(13, 81)
		Me.Description.Name = "Description"
		Me.Description.Size = New System.Drawing.Size(288, 161)
		Me.Description.TabIndex = 1
		Me.Description.Text = "Beschreibung"
		Me.Description.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'InfoURL
		'
		Me.InfoURL.Location = New System.Drawing.Point(12, 252)
		Me.InfoURL.Name = "InfoURL"
		Me.InfoURL.Size = New System.Drawing.Size(259, 23)
		Me.InfoURL.TabIndex = 3
		Me.InfoURL.TabStop = True
		Me.InfoURL.Text = "Informationen über das Update"
		AddHandler Me.InfoURL.LinkClicked, AddressOf Me.InfoURLLinkClicked
		'
		'UpdateURL
		'
		Me.UpdateURL.Location = New System.Drawing.Point(12, 275)
		Me.UpdateURL.Name = "UpdateURL"
		Me.UpdateURL.Size = New System.Drawing.Size(259, 23)
		Me.UpdateURL.TabIndex = 4
		Me.UpdateURL.TabStop = True
		Me.UpdateURL.Text = "Update Installieren"
		AddHandler Me.UpdateURL.LinkClicked, AddressOf Me.UpdateURLLinkClicked
		'
		'OK
		'
		Me.OK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.OK.Location = New System.Drawing.Point(117, 331)
		Me.OK.Name = "OK"
		Me.OK.Size = New System.Drawing.Size(75, 23)
		Me.OK.TabIndex = 5
		Me.OK.Text = "&OK"
		Me.OK.UseVisualStyleBackColor = True
		AddHandler Me.OK.Click, AddressOf Me.OKClick
		'
		'CompanyLogo
		'
		Me.CompanyLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.CompanyLogo.Enabled = False
		Me.CompanyLogo.Image = CType(resources.GetObject("CompanyLogo.Image"), System.Drawing.Image)
		Me.CompanyLogo.Location = New System.Drawing.Point(12, 12)
		Me.CompanyLogo.Name = "CompanyLogo"
		Me.CompanyLogo.Size = New System.Drawing.Size(289, 56)
		Me.CompanyLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.CompanyLogo.TabIndex = 6
		Me.CompanyLogo.TabStop = False
		'
		'statusBar
		'
		Me.statusBar.Location = New System.Drawing.Point(12, 302)
		Me.statusBar.Name = "statusBar"
		Me.statusBar.Size = New System.Drawing.Size(288, 15)
		Me.statusBar.TabIndex = 7
		Me.statusBar.Visible = False
		'
		'UpdateInfo
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6, 13)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(313, 363)
		Me.Controls.Add(Me.statusBar)
		Me.Controls.Add(Me.CompanyLogo)
		Me.Controls.Add(Me.OK)
		Me.Controls.Add(Me.UpdateURL)
		Me.Controls.Add(Me.InfoURL)
		Me.Controls.Add(Me.Description)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "UpdateInfo"
		Me.Text = "Update Information"
		Me.TopMost = True
		CType(Me.CompanyLogo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

End Sub

End Class
