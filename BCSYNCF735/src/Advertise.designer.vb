<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Advertise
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.webAdvertisement = New System.Windows.Forms.WebBrowser
        Me.OK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'webAdvertisement
        '
        Me.webAdvertisement.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.webAdvertisement.Location = New System.Drawing.Point(12, 12)
        Me.webAdvertisement.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webAdvertisement.Name = "webAdvertisement"
        Me.webAdvertisement.ScriptErrorsSuppressed = True
        Me.webAdvertisement.Size = New System.Drawing.Size(592, 389)
        Me.webAdvertisement.TabIndex = 0
        '
        'OK
        '
        Me.OK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK.Location = New System.Drawing.Point(267, 407)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "&Schließen"
        Me.OK.UseVisualStyleBackColor = True
        AddHandler OK.Click, AddressOf Me.OKClick
        '
        'Advertise
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(616, 442)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.webAdvertisement)
        Me.Name = "Advertise"
        Me.Text = "Advertise"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Private webAdvertisement As System.Windows.Forms.WebBrowser
    Private OK As System.Windows.Forms.Button
End Class
