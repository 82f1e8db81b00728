<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSimpodConnected = New System.Windows.Forms.Button()
        Me.btnSettings = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblFirstOn = New System.Windows.Forms.Label()
        Me.lbl0000 = New System.Windows.Forms.Label()
        Me.lbl2359 = New System.Windows.Forms.Label()
        Me.lblTimeSequenceError = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblClickedButton = New System.Windows.Forms.Label()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboSelectDays = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnClearPattern = New System.Windows.Forms.Button()
        Me.btnCancelSelection = New System.Windows.Forms.Button()
        Me.lblPattern7 = New System.Windows.Forms.Label()
        Me.lblPattern6 = New System.Windows.Forms.Label()
        Me.lblPattern5 = New System.Windows.Forms.Label()
        Me.lblPattern4 = New System.Windows.Forms.Label()
        Me.lblPattern3 = New System.Windows.Forms.Label()
        Me.lblPattern2 = New System.Windows.Forms.Label()
        Me.lblPattern1 = New System.Windows.Forms.Label()
        Me.lblPattern8 = New System.Windows.Forms.Label()
        Me.btnP8 = New System.Windows.Forms.Button()
        Me.btnP7 = New System.Windows.Forms.Button()
        Me.btnP6 = New System.Windows.Forms.Button()
        Me.btnP5 = New System.Windows.Forms.Button()
        Me.btnP4 = New System.Windows.Forms.Button()
        Me.btnP3 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnP2 = New System.Windows.Forms.Button()
        Me.btnP1 = New System.Windows.Forms.Button()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.btnClearSelected = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboYear = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.lblUnsavedChanges = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.lblOpenFolder = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnSendToSimpod = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxFiles = New System.Windows.Forms.ComboBox()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.lblFileLocation = New System.Windows.Forms.Label()
        Me.txtFileLocation = New System.Windows.Forms.TextBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.txtErrorMessages = New System.Windows.Forms.TextBox()
        Me.btnClrErrors = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(978, 24)
        Me.MenuStrip1.Stretch = False
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(38, 20)
        Me.FileToolStripMenuItem.Text = "Exit"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CommsToolStripMenuItem1})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'CommsToolStripMenuItem1
        '
        Me.CommsToolStripMenuItem1.Name = "CommsToolStripMenuItem1"
        Me.CommsToolStripMenuItem1.Size = New System.Drawing.Size(160, 22)
        Me.CommsToolStripMenuItem1.Text = "Simpod Comms"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(82, 20)
        Me.AboutToolStripMenuItem.Text = "About/Help"
        '
        'btnSimpodConnected
        '
        Me.btnSimpodConnected.BackColor = System.Drawing.Color.SkyBlue
        Me.btnSimpodConnected.FlatAppearance.BorderSize = 0
        Me.btnSimpodConnected.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSimpodConnected.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSimpodConnected.Location = New System.Drawing.Point(-2, 576)
        Me.btnSimpodConnected.Name = "btnSimpodConnected"
        Me.btnSimpodConnected.Size = New System.Drawing.Size(978, 35)
        Me.btnSimpodConnected.TabIndex = 5
        Me.btnSimpodConnected.Text = "Connect Simpod to USB"
        Me.btnSimpodConnected.UseVisualStyleBackColor = False
        '
        'btnSettings
        '
        Me.btnSettings.BackgroundImage = My.Resources.Resources.gear
        Me.btnSettings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSettings.FlatAppearance.BorderSize = 0
        Me.btnSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSettings.ForeColor = System.Drawing.Color.Transparent
        Me.btnSettings.Location = New System.Drawing.Point(950, 2)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(24, 24)
        Me.btnSettings.TabIndex = 10
        Me.btnSettings.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(-2, 30)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(978, 511)
        Me.TabControl1.TabIndex = 11
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage1.Controls.Add(Me.lblFirstOn)
        Me.TabPage1.Controls.Add(Me.lbl0000)
        Me.TabPage1.Controls.Add(Me.lbl2359)
        Me.TabPage1.Controls.Add(Me.lblTimeSequenceError)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(970, 485)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Switching Patterns"
        '
        'lblFirstOn
        '
        Me.lblFirstOn.AutoSize = True
        Me.lblFirstOn.BackColor = System.Drawing.Color.Black
        Me.lblFirstOn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstOn.ForeColor = System.Drawing.Color.Orange
        Me.lblFirstOn.Location = New System.Drawing.Point(777, 424)
        Me.lblFirstOn.Name = "lblFirstOn"
        Me.lblFirstOn.Size = New System.Drawing.Size(141, 13)
        Me.lblFirstOn.TabIndex = 8
        Me.lblFirstOn.Text = "First On time is required"
        Me.lblFirstOn.Visible = False
        '
        'lbl0000
        '
        Me.lbl0000.AutoSize = True
        Me.lbl0000.BackColor = System.Drawing.Color.Black
        Me.lbl0000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl0000.ForeColor = System.Drawing.Color.Orange
        Me.lbl0000.Location = New System.Drawing.Point(777, 439)
        Me.lbl0000.Name = "lbl0000"
        Me.lbl0000.Size = New System.Drawing.Size(143, 13)
        Me.lbl0000.TabIndex = 7
        Me.lbl0000.Text = "On time cannot be 0000"
        Me.lbl0000.Visible = False
        '
        'lbl2359
        '
        Me.lbl2359.AutoSize = True
        Me.lbl2359.BackColor = System.Drawing.Color.Black
        Me.lbl2359.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2359.ForeColor = System.Drawing.Color.Orange
        Me.lbl2359.Location = New System.Drawing.Point(777, 454)
        Me.lbl2359.Name = "lbl2359"
        Me.lbl2359.Size = New System.Drawing.Size(143, 13)
        Me.lbl2359.TabIndex = 6
        Me.lbl2359.Text = "On time cannot be 2359"
        Me.lbl2359.Visible = False
        '
        'lblTimeSequenceError
        '
        Me.lblTimeSequenceError.AutoSize = True
        Me.lblTimeSequenceError.BackColor = System.Drawing.Color.Black
        Me.lblTimeSequenceError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeSequenceError.ForeColor = System.Drawing.Color.Orange
        Me.lblTimeSequenceError.Location = New System.Drawing.Point(777, 469)
        Me.lblTimeSequenceError.Name = "lblTimeSequenceError"
        Me.lblTimeSequenceError.Size = New System.Drawing.Size(177, 13)
        Me.lblTimeSequenceError.TabIndex = 5
        Me.lblTimeSequenceError.Text = "Correct out of sequence times"
        Me.lblTimeSequenceError.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.lblClickedButton)
        Me.TabPage2.Controls.Add(Me.btnGo)
        Me.TabPage2.Controls.Add(Me.DateTimePicker2)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.DateTimePicker1)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.ComboSelectDays)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.btnClearPattern)
        Me.TabPage2.Controls.Add(Me.btnCancelSelection)
        Me.TabPage2.Controls.Add(Me.lblPattern7)
        Me.TabPage2.Controls.Add(Me.lblPattern6)
        Me.TabPage2.Controls.Add(Me.lblPattern5)
        Me.TabPage2.Controls.Add(Me.lblPattern4)
        Me.TabPage2.Controls.Add(Me.lblPattern3)
        Me.TabPage2.Controls.Add(Me.lblPattern2)
        Me.TabPage2.Controls.Add(Me.lblPattern1)
        Me.TabPage2.Controls.Add(Me.lblPattern8)
        Me.TabPage2.Controls.Add(Me.btnP8)
        Me.TabPage2.Controls.Add(Me.btnP7)
        Me.TabPage2.Controls.Add(Me.btnP6)
        Me.TabPage2.Controls.Add(Me.btnP5)
        Me.TabPage2.Controls.Add(Me.btnP4)
        Me.TabPage2.Controls.Add(Me.btnP3)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.btnP2)
        Me.TabPage2.Controls.Add(Me.btnP1)
        Me.TabPage2.Controls.Add(Me.btnSelectAll)
        Me.TabPage2.Controls.Add(Me.btnClearSelected)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.ComboYear)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(970, 485)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Calendar"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(66, 99)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(600, 13)
        Me.Label9.TabIndex = 37
        Me.Label9.Text = "--------------------------------------------------------------------------------------------Selection-------------------------------------------------------------------------------------------"
        '
        'lblClickedButton
        '
        Me.lblClickedButton.AutoSize = True
        Me.lblClickedButton.Location = New System.Drawing.Point(815, 12)
        Me.lblClickedButton.Name = "lblClickedButton"
        Me.lblClickedButton.Size = New System.Drawing.Size(10, 13)
        Me.lblClickedButton.TabIndex = 36
        Me.lblClickedButton.Text = "-"
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(625, 115)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(39, 23)
        Me.btnGo.TabIndex = 34
        Me.btnGo.Text = "Go"
        Me.btnGo.UseVisualStyleBackColor = True
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(486, 116)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(126, 20)
        Me.DateTimePicker2.TabIndex = 33
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(457, 118)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 13)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "and"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(271, 118)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 13)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "between"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(325, 116)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(126, 20)
        Me.DateTimePicker1.TabIndex = 30
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(71, 118)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Select days"
        '
        'ComboSelectDays
        '
        Me.ComboSelectDays.FormattingEnabled = True
        Me.ComboSelectDays.Items.AddRange(New Object() {"Weekdays", "Weekends", "Mondays", "Tuesdays", "Wednesdays", "Thursdays", "Fridays", "Saturdays", "Sundays", "All days"})
        Me.ComboSelectDays.Location = New System.Drawing.Point(139, 115)
        Me.ComboSelectDays.Name = "ComboSelectDays"
        Me.ComboSelectDays.Size = New System.Drawing.Size(126, 21)
        Me.ComboSelectDays.TabIndex = 28
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(606, 76)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "No Pattern"
        '
        'btnClearPattern
        '
        Me.btnClearPattern.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnClearPattern.Location = New System.Drawing.Point(603, 23)
        Me.btnClearPattern.Name = "btnClearPattern"
        Me.btnClearPattern.Size = New System.Drawing.Size(61, 50)
        Me.btnClearPattern.TabIndex = 26
        Me.btnClearPattern.Text = "None"
        Me.btnClearPattern.UseVisualStyleBackColor = False
        '
        'btnCancelSelection
        '
        Me.btnCancelSelection.Location = New System.Drawing.Point(660, 456)
        Me.btnCancelSelection.Name = "btnCancelSelection"
        Me.btnCancelSelection.Size = New System.Drawing.Size(126, 23)
        Me.btnCancelSelection.TabIndex = 24
        Me.btnCancelSelection.Text = "Cancel Selection"
        Me.btnCancelSelection.UseVisualStyleBackColor = True
        '
        'lblPattern7
        '
        Me.lblPattern7.AutoSize = True
        Me.lblPattern7.Location = New System.Drawing.Point(471, 76)
        Me.lblPattern7.Name = "lblPattern7"
        Me.lblPattern7.Size = New System.Drawing.Size(59, 13)
        Me.lblPattern7.TabIndex = 23
        Me.lblPattern7.Text = "Pattern    7"
        '
        'lblPattern6
        '
        Me.lblPattern6.AutoSize = True
        Me.lblPattern6.Location = New System.Drawing.Point(404, 76)
        Me.lblPattern6.Name = "lblPattern6"
        Me.lblPattern6.Size = New System.Drawing.Size(59, 13)
        Me.lblPattern6.TabIndex = 22
        Me.lblPattern6.Text = "Pattern    6"
        '
        'lblPattern5
        '
        Me.lblPattern5.AutoSize = True
        Me.lblPattern5.Location = New System.Drawing.Point(337, 76)
        Me.lblPattern5.Name = "lblPattern5"
        Me.lblPattern5.Size = New System.Drawing.Size(59, 13)
        Me.lblPattern5.TabIndex = 21
        Me.lblPattern5.Text = "Pattern    5"
        '
        'lblPattern4
        '
        Me.lblPattern4.AutoSize = True
        Me.lblPattern4.Location = New System.Drawing.Point(270, 76)
        Me.lblPattern4.Name = "lblPattern4"
        Me.lblPattern4.Size = New System.Drawing.Size(59, 13)
        Me.lblPattern4.TabIndex = 20
        Me.lblPattern4.Text = "Pattern    4"
        '
        'lblPattern3
        '
        Me.lblPattern3.AutoSize = True
        Me.lblPattern3.Location = New System.Drawing.Point(203, 76)
        Me.lblPattern3.Name = "lblPattern3"
        Me.lblPattern3.Size = New System.Drawing.Size(59, 13)
        Me.lblPattern3.TabIndex = 19
        Me.lblPattern3.Text = "Pattern    3"
        '
        'lblPattern2
        '
        Me.lblPattern2.AutoSize = True
        Me.lblPattern2.Location = New System.Drawing.Point(136, 76)
        Me.lblPattern2.Name = "lblPattern2"
        Me.lblPattern2.Size = New System.Drawing.Size(59, 13)
        Me.lblPattern2.TabIndex = 18
        Me.lblPattern2.Text = "Pattern    2"
        '
        'lblPattern1
        '
        Me.lblPattern1.AutoSize = True
        Me.lblPattern1.Location = New System.Drawing.Point(66, 76)
        Me.lblPattern1.Name = "lblPattern1"
        Me.lblPattern1.Size = New System.Drawing.Size(59, 13)
        Me.lblPattern1.TabIndex = 17
        Me.lblPattern1.Text = "Pattern    1"
        '
        'lblPattern8
        '
        Me.lblPattern8.AutoSize = True
        Me.lblPattern8.Location = New System.Drawing.Point(536, 76)
        Me.lblPattern8.Name = "lblPattern8"
        Me.lblPattern8.Size = New System.Drawing.Size(59, 13)
        Me.lblPattern8.TabIndex = 16
        Me.lblPattern8.Text = "Pattern    8"
        '
        'btnP8
        '
        Me.btnP8.BackColor = System.Drawing.Color.Goldenrod
        Me.btnP8.Location = New System.Drawing.Point(536, 23)
        Me.btnP8.Name = "btnP8"
        Me.btnP8.Size = New System.Drawing.Size(61, 50)
        Me.btnP8.TabIndex = 15
        Me.btnP8.Text = "P8"
        Me.btnP8.UseVisualStyleBackColor = False
        '
        'btnP7
        '
        Me.btnP7.BackColor = System.Drawing.Color.DarkGray
        Me.btnP7.Location = New System.Drawing.Point(469, 23)
        Me.btnP7.Name = "btnP7"
        Me.btnP7.Size = New System.Drawing.Size(61, 50)
        Me.btnP7.TabIndex = 14
        Me.btnP7.Text = "P7"
        Me.btnP7.UseVisualStyleBackColor = False
        '
        'btnP6
        '
        Me.btnP6.BackColor = System.Drawing.Color.Orchid
        Me.btnP6.Location = New System.Drawing.Point(402, 23)
        Me.btnP6.Name = "btnP6"
        Me.btnP6.Size = New System.Drawing.Size(61, 50)
        Me.btnP6.TabIndex = 13
        Me.btnP6.Text = "P6"
        Me.btnP6.UseVisualStyleBackColor = False
        '
        'btnP5
        '
        Me.btnP5.BackColor = System.Drawing.Color.LightSalmon
        Me.btnP5.Location = New System.Drawing.Point(335, 23)
        Me.btnP5.Name = "btnP5"
        Me.btnP5.Size = New System.Drawing.Size(61, 50)
        Me.btnP5.TabIndex = 12
        Me.btnP5.Text = "P5"
        Me.btnP5.UseVisualStyleBackColor = False
        '
        'btnP4
        '
        Me.btnP4.BackColor = System.Drawing.Color.Wheat
        Me.btnP4.Location = New System.Drawing.Point(268, 23)
        Me.btnP4.Name = "btnP4"
        Me.btnP4.Size = New System.Drawing.Size(61, 50)
        Me.btnP4.TabIndex = 11
        Me.btnP4.Text = "P4"
        Me.btnP4.UseVisualStyleBackColor = False
        '
        'btnP3
        '
        Me.btnP3.BackColor = System.Drawing.Color.LightGreen
        Me.btnP3.Location = New System.Drawing.Point(201, 23)
        Me.btnP3.Name = "btnP3"
        Me.btnP3.Size = New System.Drawing.Size(61, 50)
        Me.btnP3.TabIndex = 10
        Me.btnP3.Text = "P3"
        Me.btnP3.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(66, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(601, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "---------------------------------------------------------------------------------------------Patterns--------------------------------------------------------------------------------------------"
        '
        'btnP2
        '
        Me.btnP2.BackColor = System.Drawing.Color.LightPink
        Me.btnP2.Location = New System.Drawing.Point(134, 23)
        Me.btnP2.Name = "btnP2"
        Me.btnP2.Size = New System.Drawing.Size(61, 50)
        Me.btnP2.TabIndex = 7
        Me.btnP2.Text = "P2"
        Me.btnP2.UseVisualStyleBackColor = False
        '
        'btnP1
        '
        Me.btnP1.BackColor = System.Drawing.Color.LightBlue
        Me.btnP1.Location = New System.Drawing.Point(67, 23)
        Me.btnP1.Name = "btnP1"
        Me.btnP1.Size = New System.Drawing.Size(61, 50)
        Me.btnP1.TabIndex = 6
        Me.btnP1.Text = "P1"
        Me.btnP1.UseVisualStyleBackColor = False
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Location = New System.Drawing.Point(792, 115)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(126, 23)
        Me.btnSelectAll.TabIndex = 5
        Me.btnSelectAll.Text = "Select All Days in Year"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'btnClearSelected
        '
        Me.btnClearSelected.Location = New System.Drawing.Point(792, 456)
        Me.btnClearSelected.Name = "btnClearSelected"
        Me.btnClearSelected.Size = New System.Drawing.Size(126, 23)
        Me.btnClearSelected.TabIndex = 4
        Me.btnClearSelected.Text = "Clear Calendar"
        Me.btnClearSelected.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(731, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Select year"
        '
        'ComboYear
        '
        Me.ComboYear.FormattingEnabled = True
        Me.ComboYear.Location = New System.Drawing.Point(797, 39)
        Me.ComboYear.Name = "ComboYear"
        Me.ComboYear.Size = New System.Drawing.Size(121, 21)
        Me.ComboYear.TabIndex = 2
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage3.Controls.Add(Me.lblUnsavedChanges)
        Me.TabPage3.Controls.Add(Me.lblWarning)
        Me.TabPage3.Controls.Add(Me.lblOpenFolder)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.btnSendToSimpod)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.ComboBoxFiles)
        Me.TabPage3.Controls.Add(Me.btnLoad)
        Me.TabPage3.Controls.Add(Me.lblFileLocation)
        Me.TabPage3.Controls.Add(Me.txtFileLocation)
        Me.TabPage3.Controls.Add(Me.lblFileName)
        Me.TabPage3.Controls.Add(Me.txtFileName)
        Me.TabPage3.Controls.Add(Me.btnSave)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(970, 485)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Files & Save"
        '
        'lblUnsavedChanges
        '
        Me.lblUnsavedChanges.AutoSize = True
        Me.lblUnsavedChanges.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnsavedChanges.ForeColor = System.Drawing.Color.Red
        Me.lblUnsavedChanges.Location = New System.Drawing.Point(491, 131)
        Me.lblUnsavedChanges.Name = "lblUnsavedChanges"
        Me.lblUnsavedChanges.Size = New System.Drawing.Size(316, 16)
        Me.lblUnsavedChanges.TabIndex = 27
        Me.lblUnsavedChanges.Text = "Unsaved changes will not be sent to Simpod "
        '
        'lblWarning
        '
        Me.lblWarning.AutoSize = True
        Me.lblWarning.ForeColor = System.Drawing.Color.DarkRed
        Me.lblWarning.Location = New System.Drawing.Point(491, 276)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(334, 13)
        Me.lblWarning.TabIndex = 26
        Me.lblWarning.Text = "Warning date-time is set to manual. Open Comms form to change this."
        '
        'lblOpenFolder
        '
        Me.lblOpenFolder.AutoSize = True
        Me.lblOpenFolder.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblOpenFolder.Location = New System.Drawing.Point(682, 394)
        Me.lblOpenFolder.Name = "lblOpenFolder"
        Me.lblOpenFolder.Size = New System.Drawing.Size(62, 13)
        Me.lblOpenFolder.TabIndex = 20
        Me.lblOpenFolder.Text = "Open folder"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label4.Location = New System.Drawing.Point(318, 254)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(169, 16)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Send loaded file to Simpod"
        '
        'btnSendToSimpod
        '
        Me.btnSendToSimpod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSendToSimpod.Location = New System.Drawing.Point(494, 250)
        Me.btnSendToSimpod.Name = "btnSendToSimpod"
        Me.btnSendToSimpod.Size = New System.Drawing.Size(182, 23)
        Me.btnSendToSimpod.TabIndex = 18
        Me.btnSendToSimpod.Text = "Send"
        Me.btnSendToSimpod.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label3.Location = New System.Drawing.Point(364, 375)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Calendar files are stored here"
        '
        'ComboBoxFiles
        '
        Me.ComboBoxFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxFiles.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ComboBoxFiles.FormattingEnabled = True
        Me.ComboBoxFiles.Location = New System.Drawing.Point(332, 183)
        Me.ComboBoxFiles.Name = "ComboBoxFiles"
        Me.ComboBoxFiles.Size = New System.Drawing.Size(156, 23)
        Me.ComboBoxFiles.TabIndex = 16
        '
        'btnLoad
        '
        Me.btnLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoad.Location = New System.Drawing.Point(494, 183)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(182, 23)
        Me.btnLoad.TabIndex = 14
        Me.btnLoad.Text = "Load from file"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'lblFileLocation
        '
        Me.lblFileLocation.AutoSize = True
        Me.lblFileLocation.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblFileLocation.Location = New System.Drawing.Point(298, 394)
        Me.lblFileLocation.Name = "lblFileLocation"
        Me.lblFileLocation.Size = New System.Drawing.Size(63, 13)
        Me.lblFileLocation.TabIndex = 13
        Me.lblFileLocation.Text = "File location"
        '
        'txtFileLocation
        '
        Me.txtFileLocation.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.txtFileLocation.Location = New System.Drawing.Point(367, 391)
        Me.txtFileLocation.MaxLength = 2000
        Me.txtFileLocation.Name = "txtFileLocation"
        Me.txtFileLocation.ReadOnly = True
        Me.txtFileLocation.Size = New System.Drawing.Size(309, 20)
        Me.txtFileLocation.TabIndex = 12
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblFileName.Location = New System.Drawing.Point(206, 109)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(119, 16)
        Me.lblFileName.TabIndex = 10
        Me.lblFileName.Text = "Calendar file name"
        '
        'txtFileName
        '
        Me.txtFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.txtFileName.Location = New System.Drawing.Point(332, 107)
        Me.txtFileName.MaxLength = 12
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(156, 21)
        Me.txtFileName.TabIndex = 9
        Me.txtFileName.Text = "Calendar1"
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(494, 105)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(182, 23)
        Me.btnSave.TabIndex = 8
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'txtErrorMessages
        '
        Me.txtErrorMessages.BackColor = System.Drawing.Color.Gainsboro
        Me.txtErrorMessages.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtErrorMessages.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErrorMessages.Location = New System.Drawing.Point(2, 543)
        Me.txtErrorMessages.Multiline = True
        Me.txtErrorMessages.Name = "txtErrorMessages"
        Me.txtErrorMessages.ReadOnly = True
        Me.txtErrorMessages.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtErrorMessages.Size = New System.Drawing.Size(945, 27)
        Me.txtErrorMessages.TabIndex = 25
        '
        'btnClrErrors
        '
        Me.btnClrErrors.Location = New System.Drawing.Point(946, 543)
        Me.btnClrErrors.Name = "btnClrErrors"
        Me.btnClrErrors.Size = New System.Drawing.Size(26, 27)
        Me.btnClrErrors.TabIndex = 21
        Me.btnClrErrors.Text = "X"
        Me.btnClrErrors.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(978, 608)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClrErrors)
        Me.Controls.Add(Me.txtErrorMessages)
        Me.Controls.Add(Me.btnSettings)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnSimpodConnected)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lormenex: No actice Calendar"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents SettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CommsToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnSimpodConnected As Button
    Friend WithEvents btnSettings As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents Label1 As Label
    Friend WithEvents ComboYear As ComboBox
    Friend WithEvents btnClearSelected As Button
    Friend WithEvents btnSelectAll As Button
    Friend WithEvents btnP2 As Button
    Friend WithEvents btnP1 As Button
    Friend WithEvents btnP3 As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents btnP4 As Button
    Friend WithEvents btnP5 As Button
    Friend WithEvents btnP8 As Button
    Friend WithEvents btnP7 As Button
    Friend WithEvents btnP6 As Button
    Friend WithEvents lblPattern7 As Label
    Friend WithEvents lblPattern6 As Label
    Friend WithEvents lblPattern5 As Label
    Friend WithEvents lblPattern4 As Label
    Friend WithEvents lblPattern3 As Label
    Friend WithEvents lblPattern2 As Label
    Friend WithEvents lblPattern1 As Label
    Friend WithEvents lblPattern8 As Label
    Friend WithEvents btnCancelSelection As Button
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents lblFileLocation As Label
    Friend WithEvents txtFileLocation As TextBox
    Friend WithEvents lblFileName As Label
    Friend WithEvents txtFileName As TextBox
    Friend WithEvents btnSave As Button
    Friend WithEvents btnLoad As Button
    Friend WithEvents ComboBoxFiles As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents btnSendToSimpod As Button
    Friend WithEvents lblOpenFolder As Label
    Friend WithEvents txtErrorMessages As TextBox
    Friend WithEvents btnClrErrors As Button
    Friend WithEvents lblTimeSequenceError As Label
    Friend WithEvents btnClearPattern As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents lblWarning As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents lblUnsavedChanges As Label
    Friend WithEvents lbl2359 As Label
    Friend WithEvents lbl0000 As Label
    Friend WithEvents lblFirstOn As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents ComboSelectDays As ComboBox
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents DateTimePicker2 As DateTimePicker
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents btnGo As Button
    Friend WithEvents lblClickedButton As Label
    Friend WithEvents Label9 As Label
End Class
