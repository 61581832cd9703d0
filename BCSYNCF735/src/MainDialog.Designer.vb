<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainDialog
    Inherits System.Windows.Forms.Form

#Region "Windows-Programmkomponenten-Generierung"
    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    'Hinweis für Programmkomponenten: Die folgende Prozedur ist für den Windows-Programmkomponenten-Generator erforderlich.
    'Zum Ändern bitte den Windows-Programmkomponenten-Generator nutzen
    'Achtung: Die Prozedur darf nur über den Windows-Programmkomponenten-Generator 
    'modifiziert werden.
    'Nicht im Code-Editor ändern.
    Public WithEvents axFormulaF735 As AxFormula.AxFormula
    Public WithEvents m_SaveSettings As System.Windows.Forms.Button
    Public WithEvents m_LoadSettings As System.Windows.Forms.Button
    Public m_ClearDisplay As System.Windows.Forms.Button
    Public WithEvents m_Settings As System.Windows.Forms.Button
    Public WithEvents m_Terminate As System.Windows.Forms.Button
    Public m_ReceiveData As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox

    Private KommissionsNr As System.Windows.Forms.ColumnHeader
    Public About As System.Windows.Forms.Button
    Private pictureBox1 As System.Windows.Forms.PictureBox
    Private HideMe As System.Windows.Forms.CheckBox
    Private toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private ausblendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private beendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private anzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private NotifyIconContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Private m_notifyIcon As System.Windows.Forms.NotifyIcon
    Public Options As System.Windows.Forms.Button
    Private Menge As System.Windows.Forms.ColumnHeader
    Private ArtikelNr As System.Windows.Forms.ColumnHeader
    Private LfdNr As System.Windows.Forms.ColumnHeader
    Private m_RawData As System.Windows.Forms.ListView
    Public m_SaveData As System.Windows.Forms.Button
    Private m_StatusText As System.Windows.Forms.Label
    Public CloseClick As System.Windows.Forms.Button

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainDialog))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.axFormulaF735 = New AxFormula.AxFormula
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.About = New System.Windows.Forms.Button
        Me.HideMe = New System.Windows.Forms.CheckBox
        Me.Options = New System.Windows.Forms.Button
        Me.m_SaveData = New System.Windows.Forms.Button
        Me.CloseClick = New System.Windows.Forms.Button
        Me.m_SaveSettings = New System.Windows.Forms.Button
        Me.m_LoadSettings = New System.Windows.Forms.Button
        Me.m_ClearDisplay = New System.Windows.Forms.Button
        Me.m_Settings = New System.Windows.Forms.Button
        Me.m_Terminate = New System.Windows.Forms.Button
        Me.m_ReceiveData = New System.Windows.Forms.Button
        Me.m_StatusText = New System.Windows.Forms.Label
        Me.m_RawData = New System.Windows.Forms.ListView
        Me.LfdNr = New System.Windows.Forms.ColumnHeader
        Me.ArtikelNr = New System.Windows.Forms.ColumnHeader
        Me.Menge = New System.Windows.Forms.ColumnHeader
        Me.KommissionsNr = New System.Windows.Forms.ColumnHeader
        Me.m_notifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.NotifyIconContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.anzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ausblendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.beendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.pictureBox1 = New System.Windows.Forms.PictureBox
        CType(Me.axFormulaF735, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.NotifyIconContextMenuStrip.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'axFormulaF735
        '
        Me.axFormulaF735.Enabled = True
        Me.axFormulaF735.Location = New System.Drawing.Point(386, 400)
        Me.axFormulaF735.Name = "axFormulaF735"
        Me.axFormulaF735.OcxState = CType(resources.GetObject("axFormulaF735.OcxState"), System.Windows.Forms.AxHost.State)
        Me.axFormulaF735.Size = New System.Drawing.Size(32, 32)
        Me.axFormulaF735.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.About)
        Me.Frame1.Controls.Add(Me.HideMe)
        Me.Frame1.Controls.Add(Me.Options)
        Me.Frame1.Controls.Add(Me.m_SaveData)
        Me.Frame1.Controls.Add(Me.CloseClick)
        Me.Frame1.Controls.Add(Me.m_SaveSettings)
        Me.Frame1.Controls.Add(Me.m_LoadSettings)
        Me.Frame1.Controls.Add(Me.m_ClearDisplay)
        Me.Frame1.Controls.Add(Me.m_Settings)
        Me.Frame1.Controls.Add(Me.m_Terminate)
        Me.Frame1.Controls.Add(Me.m_ReceiveData)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(424, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(143, 424)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Aktionen"
        '
        'About
        '
        Me.About.BackColor = System.Drawing.SystemColors.Control
        Me.About.Cursor = System.Windows.Forms.Cursors.Default
        Me.About.ForeColor = System.Drawing.SystemColors.ControlText
        Me.About.Location = New System.Drawing.Point(6, 343)
        Me.About.Name = "About"
        Me.About.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.About.Size = New System.Drawing.Size(119, 25)
        Me.About.TabIndex = 12
        Me.About.Text = "&Über BC-Sync"
        Me.About.UseVisualStyleBackColor = False
        AddHandler Me.About.Click, AddressOf Me.AboutClick
        '
        'HideMe
        '
        Me.HideMe.Location = New System.Drawing.Point(8, 313)
        Me.HideMe.Name = "HideMe"
        Me.HideMe.Size = New System.Drawing.Size(119, 24)
        Me.HideMe.TabIndex = 11
        Me.HideMe.Text = "Aus&blenden"
        Me.HideMe.UseVisualStyleBackColor = True
        AddHandler Me.HideMe.Click, AddressOf Me.HideMeClick
        '
        'Options
        '
        Me.Options.BackColor = System.Drawing.SystemColors.Control
        Me.Options.Cursor = System.Windows.Forms.Cursors.Default
        Me.Options.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Options.Location = New System.Drawing.Point(6, 281)
        Me.Options.Name = "Options"
        Me.Options.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Options.Size = New System.Drawing.Size(119, 25)
        Me.Options.TabIndex = 10
        Me.Options.Text = "&Optionen"
        Me.Options.UseVisualStyleBackColor = False
        AddHandler Me.Options.Click, AddressOf Me.OptionsClick
        '
        'm_SaveData
        '
        Me.m_SaveData.BackColor = System.Drawing.SystemColors.Control
        Me.m_SaveData.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_SaveData.Enabled = False
        Me.m_SaveData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_SaveData.Location = New System.Drawing.Point(8, 72)
        Me.m_SaveData.Name = "m_SaveData"
        Me.m_SaveData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_SaveData.Size = New System.Drawing.Size(119, 25)
        Me.m_SaveData.TabIndex = 9
        Me.m_SaveData.Text = "&Speichern"
        Me.m_SaveData.UseVisualStyleBackColor = False
        AddHandler Me.m_SaveData.Click, AddressOf Me.SaveData
        '
        'CloseClick
        '
        Me.CloseClick.BackColor = System.Drawing.SystemColors.Control
        Me.CloseClick.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseClick.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseClick.Location = New System.Drawing.Point(8, 392)
        Me.CloseClick.Name = "CloseClick"
        Me.CloseClick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseClick.Size = New System.Drawing.Size(119, 25)
        Me.CloseClick.TabIndex = 8
        Me.CloseClick.Text = "&Schließen"
        Me.CloseClick.UseVisualStyleBackColor = False
        AddHandler Me.CloseClick.Click, AddressOf Me.CloseClicked
        '
        'm_SaveSettings
        '
        Me.m_SaveSettings.BackColor = System.Drawing.SystemColors.Control
        Me.m_SaveSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_SaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_SaveSettings.Location = New System.Drawing.Point(6, 180)
        Me.m_SaveSettings.Name = "m_SaveSettings"
        Me.m_SaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_SaveSettings.Size = New System.Drawing.Size(119, 25)
        Me.m_SaveSettings.TabIndex = 7
        Me.m_SaveSettings.Text = "Einst. &Speichern"
        Me.m_SaveSettings.UseVisualStyleBackColor = False
        AddHandler Me.m_SaveSettings.Click, AddressOf Me.SaveSettings
        '
        'm_LoadSettings
        '
        Me.m_LoadSettings.BackColor = System.Drawing.SystemColors.Control
        Me.m_LoadSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_LoadSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_LoadSettings.Location = New System.Drawing.Point(6, 156)
        Me.m_LoadSettings.Name = "m_LoadSettings"
        Me.m_LoadSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_LoadSettings.Size = New System.Drawing.Size(119, 25)
        Me.m_LoadSettings.TabIndex = 6
        Me.m_LoadSettings.Text = "Einst. &Laden"
        Me.m_LoadSettings.UseVisualStyleBackColor = False
        AddHandler Me.m_LoadSettings.Click, AddressOf Me.LoadSettings
        '
        'm_ClearDisplay
        '
        Me.m_ClearDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.m_ClearDisplay.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_ClearDisplay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_ClearDisplay.Location = New System.Drawing.Point(6, 226)
        Me.m_ClearDisplay.Name = "m_ClearDisplay"
        Me.m_ClearDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_ClearDisplay.Size = New System.Drawing.Size(119, 25)
        Me.m_ClearDisplay.TabIndex = 5
        Me.m_ClearDisplay.Text = "&Anzeige leeren"
        Me.m_ClearDisplay.UseVisualStyleBackColor = False
        AddHandler Me.m_ClearDisplay.Click, AddressOf Me.ClearDisplayClick
        '
        'm_Settings
        '
        Me.m_Settings.BackColor = System.Drawing.SystemColors.Control
        Me.m_Settings.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_Settings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_Settings.Location = New System.Drawing.Point(6, 132)
        Me.m_Settings.Name = "m_Settings"
        Me.m_Settings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_Settings.Size = New System.Drawing.Size(119, 25)
        Me.m_Settings.TabIndex = 4
        Me.m_Settings.Text = "E&instellungen"
        Me.m_Settings.UseVisualStyleBackColor = False
        AddHandler Me.m_Settings.Click, AddressOf Me.SettingsClick
        '
        'm_Terminate
        '
        Me.m_Terminate.BackColor = System.Drawing.SystemColors.Control
        Me.m_Terminate.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_Terminate.Enabled = False
        Me.m_Terminate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_Terminate.Location = New System.Drawing.Point(8, 48)
        Me.m_Terminate.Name = "m_Terminate"
        Me.m_Terminate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_Terminate.Size = New System.Drawing.Size(119, 25)
        Me.m_Terminate.TabIndex = 3
        Me.m_Terminate.Text = "&Beenden"
        Me.m_Terminate.UseVisualStyleBackColor = False
        AddHandler Me.m_Terminate.Click, AddressOf Me.TerminateClick
        '
        'm_ReceiveData
        '
        Me.m_ReceiveData.BackColor = System.Drawing.SystemColors.Control
        Me.m_ReceiveData.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_ReceiveData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_ReceiveData.Location = New System.Drawing.Point(8, 24)
        Me.m_ReceiveData.Name = "m_ReceiveData"
        Me.m_ReceiveData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_ReceiveData.Size = New System.Drawing.Size(119, 25)
        Me.m_ReceiveData.TabIndex = 2
        Me.m_ReceiveData.Text = "&Empfangen"
        Me.m_ReceiveData.UseVisualStyleBackColor = False
        AddHandler Me.m_ReceiveData.Click, AddressOf Me.ReceiveData
        '
        'm_StatusText
        '
        Me.m_StatusText.Location = New System.Drawing.Point(9, 400)
        Me.m_StatusText.Name = "m_StatusText"
        Me.m_StatusText.Size = New System.Drawing.Size(409, 23)
        Me.m_StatusText.TabIndex = 2
        Me.m_StatusText.Text = "Nicht verbunden"
        Me.m_StatusText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_RawData
        '
        Me.m_RawData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LfdNr, Me.ArtikelNr, Me.Menge, Me.KommissionsNr})
        Me.m_RawData.FullRowSelect = True
        Me.m_RawData.Location = New System.Drawing.Point(9, 69)
        Me.m_RawData.Name = "m_RawData"
        Me.m_RawData.Size = New System.Drawing.Size(409, 325)
        Me.m_RawData.TabIndex = 3
        Me.m_RawData.UseCompatibleStateImageBehavior = False
        Me.m_RawData.View = System.Windows.Forms.View.Details
        '
        'LfdNr
        '
        Me.LfdNr.Text = "Lfd. Nr."
        '
        'ArtikelNr
        '
        Me.ArtikelNr.Text = "Artikel-Nr"
        Me.ArtikelNr.Width = 261
        '
        'Menge
        '
        Me.Menge.Text = "Menge"
        Me.Menge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'KommissionsNr
        '
        Me.KommissionsNr.Text = "Kom.-Nr."
        '
        'm_notifyIcon
        '
        Me.m_notifyIcon.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.m_notifyIcon.BalloonTipText = "Balloon Message"
        Me.m_notifyIcon.BalloonTipTitle = "Balloon Title"
        Me.m_notifyIcon.ContextMenuStrip = Me.NotifyIconContextMenuStrip
        Me.m_notifyIcon.Icon = CType(resources.GetObject("m_notifyIcon.Icon"), System.Drawing.Icon)
        Me.m_notifyIcon.Text = "NotifyIcon"
        Me.m_notifyIcon.Visible = True
        AddHandler Me.m_notifyIcon.DoubleClick, AddressOf Me.AnzeigenToolStripMenuItemClick
        '
        'NotifyIconContextMenuStrip
        '
        Me.NotifyIconContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.anzeigenToolStripMenuItem, Me.ausblendenToolStripMenuItem, Me.toolStripSeparator1, Me.beendenToolStripMenuItem})
        Me.NotifyIconContextMenuStrip.Name = "NotifyIconContextMenuStrip"
        Me.NotifyIconContextMenuStrip.ShowImageMargin = False
        Me.NotifyIconContextMenuStrip.Size = New System.Drawing.Size(113, 76)
        '
        'anzeigenToolStripMenuItem
        '
        Me.anzeigenToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.anzeigenToolStripMenuItem.Name = "anzeigenToolStripMenuItem"
        Me.anzeigenToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.anzeigenToolStripMenuItem.Text = "&Anzeigen"
        AddHandler Me.anzeigenToolStripMenuItem.Click, AddressOf Me.AnzeigenToolStripMenuItemClick
        '
        'ausblendenToolStripMenuItem
        '
        Me.ausblendenToolStripMenuItem.Name = "ausblendenToolStripMenuItem"
        Me.ausblendenToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.ausblendenToolStripMenuItem.Text = "A&usblenden"
        AddHandler Me.ausblendenToolStripMenuItem.Click, AddressOf Me.AusblendenToolStripMenuItemClick
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(109, 6)
        '
        'beendenToolStripMenuItem
        '
        Me.beendenToolStripMenuItem.Name = "beendenToolStripMenuItem"
        Me.beendenToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.beendenToolStripMenuItem.Text = "&Beenden"
        AddHandler Me.beendenToolStripMenuItem.Click, AddressOf Me.BeendenToolStripMenuItemClick
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        Me.pictureBox1.Location = New System.Drawing.Point(9, 7)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(286, 56)
        Me.pictureBox1.TabIndex = 4
        Me.pictureBox1.TabStop = False
        '
        'MainDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(576, 444)
        Me.Controls.Add(Me.pictureBox1)
        Me.Controls.Add(Me.m_RawData)
        Me.Controls.Add(Me.m_StatusText)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.axFormulaF735)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 25)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainDialog"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MITETOR-BC-Sync f. F-735 DATALOGIC Ver. "
        CType(Me.axFormulaF735, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.NotifyIconContextMenuStrip.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
