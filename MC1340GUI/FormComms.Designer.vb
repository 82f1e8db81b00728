<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormComms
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormComms))
        Me.ComboCOMPort = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TextBoxRxData = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.ButtonHide = New System.Windows.Forms.Button()
        Me.lblComState = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblCOMport = New System.Windows.Forms.Label()
        Me.btnChangeCOMport = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblCOM = New System.Windows.Forms.Label()
        Me.btnX = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.lblLastSaveCOM = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TimeoutTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboCOMPort
        '
        Me.ComboCOMPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboCOMPort.FormattingEnabled = True
        Me.ComboCOMPort.Location = New System.Drawing.Point(326, 12)
        Me.ComboCOMPort.Name = "ComboCOMPort"
        Me.ComboCOMPort.Size = New System.Drawing.Size(108, 28)
        Me.ComboCOMPort.TabIndex = 61
        Me.ComboCOMPort.Text = "-none-"
        Me.ComboCOMPort.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.InitialImage = My.Resources.Resource1.LEDCrossSmall
        Me.PictureBox1.Location = New System.Drawing.Point(116, 15)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 64
        Me.PictureBox1.TabStop = False
        '
        'TextBoxRxData
        '
        Me.TextBoxRxData.Location = New System.Drawing.Point(21, 46)
        Me.TextBoxRxData.Multiline = True
        Me.TextBoxRxData.Name = "TextBoxRxData"
        Me.TextBoxRxData.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxRxData.Size = New System.Drawing.Size(504, 363)
        Me.TextBoxRxData.TabIndex = 65
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 200
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(226, 420)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 66
        Me.Label1.Text = "Received bytes"
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(311, 420)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(13, 13)
        Me.lblCount.TabIndex = 67
        Me.lblCount.Text = "0"
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonHide
        '
        Me.ButtonHide.Location = New System.Drawing.Point(21, 415)
        Me.ButtonHide.Name = "ButtonHide"
        Me.ButtonHide.Size = New System.Drawing.Size(75, 23)
        Me.ButtonHide.TabIndex = 68
        Me.ButtonHide.Text = "Done"
        Me.ButtonHide.UseVisualStyleBackColor = True
        '
        'lblComState
        '
        Me.lblComState.AutoSize = True
        Me.lblComState.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblComState.Location = New System.Drawing.Point(510, 420)
        Me.lblComState.Name = "lblComState"
        Me.lblComState.Size = New System.Drawing.Size(13, 13)
        Me.lblComState.TabIndex = 70
        Me.lblComState.Text = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label3.Location = New System.Drawing.Point(450, 420)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 69
        Me.Label3.Text = "Com state"
        '
        'lblCOMport
        '
        Me.lblCOMport.AutoSize = True
        Me.lblCOMport.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCOMport.Location = New System.Drawing.Point(55, 15)
        Me.lblCOMport.Name = "lblCOMport"
        Me.lblCOMport.Size = New System.Drawing.Size(45, 20)
        Me.lblCOMport.TabIndex = 71
        Me.lblCOMport.Text = "COM"
        '
        'btnChangeCOMport
        '
        Me.btnChangeCOMport.FlatAppearance.BorderSize = 0
        Me.btnChangeCOMport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChangeCOMport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeCOMport.Location = New System.Drawing.Point(421, 12)
        Me.btnChangeCOMport.Name = "btnChangeCOMport"
        Me.btnChangeCOMport.Size = New System.Drawing.Size(102, 28)
        Me.btnChangeCOMport.TabIndex = 72
        Me.btnChangeCOMport.Text = "Change COM Port"
        Me.btnChangeCOMport.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(440, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(52, 28)
        Me.btnOK.TabIndex = 73
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.Visible = False
        '
        'lblCOM
        '
        Me.lblCOM.AutoSize = True
        Me.lblCOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCOM.Location = New System.Drawing.Point(17, 15)
        Me.lblCOM.Name = "lblCOM"
        Me.lblCOM.Size = New System.Drawing.Size(42, 20)
        Me.lblCOM.TabIndex = 74
        Me.lblCOM.Text = "Port:"
        '
        'btnX
        '
        Me.btnX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnX.Location = New System.Drawing.Point(498, 12)
        Me.btnX.Name = "btnX"
        Me.btnX.Size = New System.Drawing.Size(27, 28)
        Me.btnX.TabIndex = 75
        Me.btnX.Text = "X"
        Me.btnX.UseVisualStyleBackColor = True
        Me.btnX.Visible = False
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(359, 415)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 23)
        Me.btnClear.TabIndex = 76
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'lblLastSaveCOM
        '
        Me.lblLastSaveCOM.AutoSize = True
        Me.lblLastSaveCOM.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblLastSaveCOM.Location = New System.Drawing.Point(224, 20)
        Me.lblLastSaveCOM.Name = "lblLastSaveCOM"
        Me.lblLastSaveCOM.Size = New System.Drawing.Size(36, 13)
        Me.lblLastSaveCOM.TabIndex = 77
        Me.lblLastSaveCOM.Text = "saved"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label2.Location = New System.Drawing.Point(142, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "last saved port"
        '
        'TimeoutTimer
        '
        Me.TimeoutTimer.Enabled = True
        '
        'FormComms
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(552, 450)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblLastSaveCOM)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnX)
        Me.Controls.Add(Me.lblCOM)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnChangeCOMport)
        Me.Controls.Add(Me.lblCOMport)
        Me.Controls.Add(Me.lblComState)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ButtonHide)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxRxData)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ComboCOMPort)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormComms"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lormenex: Communications with Simpod"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ComboCOMPort As ComboBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents TextBoxRxData As TextBox
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Label1 As Label
    Friend WithEvents lblCount As Label
    Friend WithEvents ButtonHide As Button
    Friend WithEvents lblComState As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblCOMport As Label
    Friend WithEvents btnChangeCOMport As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents lblCOM As Label
    Friend WithEvents btnX As Button
    Friend WithEvents btnClear As Button
    Friend WithEvents lblLastSaveCOM As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TimeoutTimer As Timer
End Class
