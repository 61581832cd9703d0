Partial Class Options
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

    Private Sub InitializeComponent()
        Me.Generic = New System.Windows.Forms.TabPage()
        Me.m_TimerEnabled = New System.Windows.Forms.CheckBox()
        Me.m_NotifyMe = New System.Windows.Forms.CheckBox()
        Me.m_UseLogFile = New System.Windows.Forms.CheckBox()
        Me.m_TimeIntervall = New System.Windows.Forms.TextBox()
        Me.m_UGSHome = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.m_StartOnWindowsStartup = New System.Windows.Forms.CheckBox()
        Me.m_MinimizeOnStartup = New System.Windows.Forms.CheckBox()
        Me.SelectDirectory = New System.Windows.Forms.Button()
        Me.labelAuftragsverzeichnis = New System.Windows.Forms.Label()
        Me.m_ConvertDataToUGS = New System.Windows.Forms.CheckBox()
        Me.m_FirstTwoDigitsIsKommission = New System.Windows.Forms.CheckBox()
        Me.m_FirstDataFieldIsCommission = New System.Windows.Forms.CheckBox()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.UGSConversion = New System.Windows.Forms.TabPage()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.m_FieldNames = New System.Windows.Forms.ListBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.m_FieldValues = New System.Windows.Forms.ListBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.m_DelimiterList = New System.Windows.Forms.ListBox()
        Me.Finish = New System.Windows.Forms.Button()
        Me.Generic.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.UGSConversion.SuspendLayout()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Generic
        '
        Me.Generic.Controls.Add(Me.m_TimerEnabled)
        Me.Generic.Controls.Add(Me.m_NotifyMe)
        Me.Generic.Controls.Add(Me.m_UseLogFile)
        Me.Generic.Controls.Add(Me.m_TimeIntervall)
        Me.Generic.Controls.Add(Me.m_UGSHome)
        Me.Generic.Controls.Add(Me.label1)
        Me.Generic.Controls.Add(Me.m_StartOnWindowsStartup)
        Me.Generic.Controls.Add(Me.m_MinimizeOnStartup)
        Me.Generic.Controls.Add(Me.SelectDirectory)
        Me.Generic.Controls.Add(Me.labelAuftragsverzeichnis)
        Me.Generic.Location = New System.Drawing.Point(4, 22)
        Me.Generic.Name = "Generic"
        Me.Generic.Padding = New System.Windows.Forms.Padding(3)
        Me.Generic.Size = New System.Drawing.Size(598, 224)
        Me.Generic.TabIndex = 0
        Me.Generic.Text = "Allgemein"
        Me.Generic.ToolTipText = "Generelle Einstellungen"
        Me.Generic.UseVisualStyleBackColor = True
        '
        'm_TimerEnabled
        '
        Me.m_TimerEnabled.Location = New System.Drawing.Point(288, 69)
        Me.m_TimerEnabled.Name = "m_TimerEnabled"
        Me.m_TimerEnabled.Size = New System.Drawing.Size(231, 24)
        Me.m_TimerEnabled.TabIndex = 12
        Me.m_TimerEnabled.Text = "&Automatischer Datenempfang"
        Me.m_TimerEnabled.UseVisualStyleBackColor = True
        AddHandler Me.m_TimerEnabled.Click, AddressOf Me.TimerEnabledClick
        '
        'm_NotifyMe
        '
        Me.m_NotifyMe.Location = New System.Drawing.Point(17, 100)
        Me.m_NotifyMe.Name = "m_NotifyMe"
        Me.m_NotifyMe.Size = New System.Drawing.Size(255, 24)
        Me.m_NotifyMe.TabIndex = 11
        Me.m_NotifyMe.Text = "&Statusmeldungen anzeigen"
        Me.m_NotifyMe.UseVisualStyleBackColor = True
        AddHandler Me.m_NotifyMe.Click, AddressOf Me.NotifyMeCheckedChanged
        '
        'm_UseLogFile
        '
        Me.m_UseLogFile.Location = New System.Drawing.Point(288, 130)
        Me.m_UseLogFile.Name = "m_UseLogFile"
        Me.m_UseLogFile.Size = New System.Drawing.Size(280, 24)
        Me.m_UseLogFile.TabIndex = 10
        Me.m_UseLogFile.Text = "Log-File verwenden (Systemdiagnose)?"
        Me.m_UseLogFile.UseVisualStyleBackColor = True
        AddHandler Me.m_UseLogFile.Click, AddressOf Me.M_UseLogFileCheckedChanged
        '
        'm_TimeIntervall
        '
        Me.m_TimeIntervall.Location = New System.Drawing.Point(445, 102)
        Me.m_TimeIntervall.Name = "m_TimeIntervall"
        Me.m_TimeIntervall.Size = New System.Drawing.Size(74, 20)
        Me.m_TimeIntervall.TabIndex = 9
        AddHandler Me.m_TimeIntervall.LostFocus, AddressOf Me.M_TimeIntervallChanged
        '
        'm_UGSHome
        '
        Me.m_UGSHome.Location = New System.Drawing.Point(17, 33)
        Me.m_UGSHome.Name = "m_UGSHome"
        Me.m_UGSHome.Size = New System.Drawing.Size(470, 20)
        Me.m_UGSHome.TabIndex = 0
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(305, 105)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(134, 23)
        Me.label1.TabIndex = 8
        Me.label1.Text = "Prüfintervall in &Sekunden"
        '
        'm_StartOnWindowsStartup
        '
        Me.m_StartOnWindowsStartup.Location = New System.Drawing.Point(17, 130)
        Me.m_StartOnWindowsStartup.Name = "m_StartOnWindowsStartup"
        Me.m_StartOnWindowsStartup.Size = New System.Drawing.Size(255, 24)
        Me.m_StartOnWindowsStartup.TabIndex = 5
        Me.m_StartOnWindowsStartup.Text = "Mit &Windows starten"
        Me.m_StartOnWindowsStartup.UseVisualStyleBackColor = True
        AddHandler Me.m_StartOnWindowsStartup.CheckedChanged, AddressOf Me.M_StartOnWindowsStartupCheckedChanged
        AddHandler Me.m_StartOnWindowsStartup.Click, AddressOf Me.M_StartOnWindowsStartupCheckedChanged
        '
        'm_MinimizeOnStartup
        '
        Me.m_MinimizeOnStartup.Location = New System.Drawing.Point(17, 70)
        Me.m_MinimizeOnStartup.Name = "m_MinimizeOnStartup"
        Me.m_MinimizeOnStartup.Size = New System.Drawing.Size(255, 24)
        Me.m_MinimizeOnStartup.TabIndex = 3
        Me.m_MinimizeOnStartup.Text = "&Nach Start minimieren"
        Me.m_MinimizeOnStartup.UseVisualStyleBackColor = True
        AddHandler Me.m_MinimizeOnStartup.CheckedChanged, AddressOf Me.M_MinimizeOnStartupCheckedChanged
        AddHandler Me.m_MinimizeOnStartup.Click, AddressOf Me.M_MinimizeOnStartupCheckedChanged
        '
        'SelectDirectory
        '
        Me.SelectDirectory.Location = New System.Drawing.Point(493, 30)
        Me.SelectDirectory.Name = "SelectDirectory"
        Me.SelectDirectory.Size = New System.Drawing.Size(75, 23)
        Me.SelectDirectory.TabIndex = 2
        Me.SelectDirectory.Text = "&Auswahl"
        Me.SelectDirectory.UseVisualStyleBackColor = True
        AddHandler Me.SelectDirectory.Click, AddressOf Me.GetDirectoryClick
        '
        'labelAuftragsverzeichnis
        '
        Me.labelAuftragsverzeichnis.Location = New System.Drawing.Point(17, 7)
        Me.labelAuftragsverzeichnis.Name = "labelAuftragsverzeichnis"
        Me.labelAuftragsverzeichnis.Size = New System.Drawing.Size(145, 23)
        Me.labelAuftragsverzeichnis.TabIndex = 1
        Me.labelAuftragsverzeichnis.Text = "&Auftragsverzeichnis:"
        '
        'm_ConvertDataToUGS
        '
        Me.m_ConvertDataToUGS.Location = New System.Drawing.Point(6, 6)
        Me.m_ConvertDataToUGS.Name = "m_ConvertDataToUGS"
        Me.m_ConvertDataToUGS.Size = New System.Drawing.Size(142, 24)
        Me.m_ConvertDataToUGS.TabIndex = 15
        Me.m_ConvertDataToUGS.Text = "&UGS-Dateien erzeugen"
        Me.m_ConvertDataToUGS.UseVisualStyleBackColor = True
        AddHandler Me.m_ConvertDataToUGS.Click, AddressOf Me.ConvertDataToUGSClick
        '
        'm_FirstTwoDigitsIsKommission
        '
        Me.m_FirstTwoDigitsIsKommission.Location = New System.Drawing.Point(189, 36)
        Me.m_FirstTwoDigitsIsKommission.Name = "m_FirstTwoDigitsIsKommission"
        Me.m_FirstTwoDigitsIsKommission.Size = New System.Drawing.Size(403, 24)
        Me.m_FirstTwoDigitsIsKommission.TabIndex = 14
        Me.m_FirstTwoDigitsIsKommission.Text = "Die ersten &zwei Ziffern der Artikelnummer enthalten die Kommissions-Nr"
        Me.m_FirstTwoDigitsIsKommission.UseVisualStyleBackColor = True
        AddHandler Me.m_FirstTwoDigitsIsKommission.Click, AddressOf Me.FirstTwoDigitsIsKommissionClick
        '
        'm_FirstDataFieldIsCommission
        '
        Me.m_FirstDataFieldIsCommission.Location = New System.Drawing.Point(189, 6)
        Me.m_FirstDataFieldIsCommission.Name = "m_FirstDataFieldIsCommission"
        Me.m_FirstDataFieldIsCommission.Size = New System.Drawing.Size(403, 24)
        Me.m_FirstDataFieldIsCommission.TabIndex = 13
        Me.m_FirstDataFieldIsCommission.Text = "&Erstes Datenfeld im Scanner enthält eine Kommissions-Nr."
        Me.m_FirstDataFieldIsCommission.UseVisualStyleBackColor = True
        AddHandler Me.m_FirstDataFieldIsCommission.MouseClick, AddressOf Me.FirstDataFieldIsCommissionMouseClick
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Controls.Add(Me.Generic)
        Me.TabControl.Controls.Add(Me.UGSConversion)
        Me.TabControl.Location = New System.Drawing.Point(12, 12)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(606, 250)
        Me.TabControl.TabIndex = 0
        '
        'UGSConversion
        '
        Me.UGSConversion.Controls.Add(Me.groupBox1)
        Me.UGSConversion.Controls.Add(Me.label2)
        Me.UGSConversion.Controls.Add(Me.m_DelimiterList)
        Me.UGSConversion.Controls.Add(Me.m_ConvertDataToUGS)
        Me.UGSConversion.Controls.Add(Me.m_FirstTwoDigitsIsKommission)
        Me.UGSConversion.Controls.Add(Me.m_FirstDataFieldIsCommission)
        Me.UGSConversion.Location = New System.Drawing.Point(4, 22)
        Me.UGSConversion.Name = "UGSConversion"
        Me.UGSConversion.Padding = New System.Windows.Forms.Padding(3)
        Me.UGSConversion.Size = New System.Drawing.Size(598, 224)
        Me.UGSConversion.TabIndex = 1
        Me.UGSConversion.Text = "UGS-Umwandlung"
        Me.UGSConversion.UseVisualStyleBackColor = True
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.label6)
        Me.groupBox1.Controls.Add(Me.m_FieldNames)
        Me.groupBox1.Controls.Add(Me.label3)
        Me.groupBox1.Controls.Add(Me.m_FieldValues)
        Me.groupBox1.Location = New System.Drawing.Point(189, 69)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(403, 152)
        Me.groupBox1.TabIndex = 16
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Feldzuordnung:"
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(194, 20)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(191, 23)
        Me.label6.TabIndex = 27
        Me.label6.Text = "Daten (zur Zuordnung klicken):"
        Me.label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_FieldNames
        '
        Me.m_FieldNames.FormattingEnabled = True
        Me.m_FieldNames.Items.AddRange(New Object() {"Lfd.-Nr", "Kommissions-Nr", "Artikel-Nr", "Menge"})
        Me.m_FieldNames.Location = New System.Drawing.Point(11, 46)
        Me.m_FieldNames.Name = "m_FieldNames"
        Me.m_FieldNames.Size = New System.Drawing.Size(120, 95)
        Me.m_FieldNames.TabIndex = 21
        AddHandler Me.m_FieldNames.Click, AddressOf Me.FieldNamesClick
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(11, 20)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(122, 23)
        Me.label3.TabIndex = 20
        Me.label3.Text = "Felder (falls vorhanden):"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_FieldValues
        '
        Me.m_FieldValues.FormattingEnabled = True
        Me.m_FieldValues.Location = New System.Drawing.Point(194, 46)
        Me.m_FieldValues.Name = "m_FieldValues"
        Me.m_FieldValues.Size = New System.Drawing.Size(191, 95)
        Me.m_FieldValues.TabIndex = 26
        AddHandler Me.m_FieldValues.Click, AddressOf Me.FieldValuesClick
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(6, 89)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(100, 23)
        Me.label2.TabIndex = 19
        Me.label2.Text = "Trennzeichen:"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_DelimiterList
        '
        Me.m_DelimiterList.FormattingEnabled = True
        Me.m_DelimiterList.Items.AddRange(New Object() {"Leerzeichen", "Komma", "Semikolon", "Pipe"})
        Me.m_DelimiterList.Location = New System.Drawing.Point(6, 115)
        Me.m_DelimiterList.Name = "m_DelimiterList"
        Me.m_DelimiterList.Size = New System.Drawing.Size(120, 95)
        Me.m_DelimiterList.TabIndex = 18
        AddHandler Me.m_DelimiterList.Click, AddressOf Me.DelimiterListClick
        '
        'Finish
        '
        Me.Finish.Location = New System.Drawing.Point(261, 276)
        Me.Finish.Name = "Finish"
        Me.Finish.Size = New System.Drawing.Size(75, 23)
        Me.Finish.TabIndex = 1
        Me.Finish.Text = "S&chließen"
        Me.Finish.UseVisualStyleBackColor = True
        AddHandler Me.Finish.Click, AddressOf Me.FinishClick
        '
        'Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(630, 311)
        Me.Controls.Add(Me.Finish)
        Me.Controls.Add(Me.TabControl)
        Me.MaximizeBox = False
        Me.Name = "Options"
        Me.Text = "Einstellungen"
        AddHandler Me.FormClosing, AddressOf Me.OptionsClosing
        Me.Generic.ResumeLayout(False)
        Me.Generic.PerformLayout()
        Me.TabControl.ResumeLayout(False)
        Me.UGSConversion.ResumeLayout(False)
        Me.groupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private m_DelimiterList As System.Windows.Forms.ListBox
    Private label2 As System.Windows.Forms.Label
    Private m_FieldValues As System.Windows.Forms.ListBox
    Private label3 As System.Windows.Forms.Label
    Private m_FieldNames As System.Windows.Forms.ListBox
    Private label6 As System.Windows.Forms.Label
    Private groupBox1 As System.Windows.Forms.GroupBox
    Private UGSConversion As System.Windows.Forms.TabPage
    Private m_ConvertDataToUGS As System.Windows.Forms.CheckBox
    Private m_FirstTwoDigitsIsKommission As System.Windows.Forms.CheckBox
    Private m_FirstDataFieldIsCommission As System.Windows.Forms.CheckBox
    Private Finish As System.Windows.Forms.Button
    Private m_TimerEnabled As System.Windows.Forms.CheckBox
    Private m_NotifyMe As System.Windows.Forms.CheckBox
    Private m_UseLogFile As System.Windows.Forms.CheckBox
    Private m_MinimizeOnStartup As System.Windows.Forms.CheckBox
    Private m_StartOnWindowsStartup As System.Windows.Forms.CheckBox
    Private label1 As System.Windows.Forms.Label
    Private m_TimeIntervall As System.Windows.Forms.TextBox
    Private SelectDirectory As System.Windows.Forms.Button
    Private m_UGSHome As System.Windows.Forms.TextBox
    Private labelAuftragsverzeichnis As System.Windows.Forms.Label
    Private Generic As System.Windows.Forms.TabPage
    Private TabControl As System.Windows.Forms.TabControl

End Class
