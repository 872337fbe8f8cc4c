<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.sWaviness = New System.Windows.Forms.TrackBar()
        Me.sDirection = New System.Windows.Forms.TrackBar()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.sEvaporation = New System.Windows.Forms.NumericUpDown()
        Me.sHeightVariance = New System.Windows.Forms.NumericUpDown()
        Me.sMinimumHeight = New System.Windows.Forms.NumericUpDown()
        Me.sSnowSmoothness = New System.Windows.Forms.NumericUpDown()
        Me.sDoesLay = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.sSpeed = New System.Windows.Forms.TrackBar()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lSnowAmount = New System.Windows.Forms.Label()
        Me.sSnowAmount = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.sShowText = New System.Windows.Forms.CheckBox()
        Me.sShowFPS = New System.Windows.Forms.CheckBox()
        Me.sDebug = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblNewVersion = New System.Windows.Forms.LinkLabel()
        Me.sText = New System.Windows.Forms.TextBox()
        Me.GroupBox3.SuspendLayout()
        CType(Me.sWaviness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sDirection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.sEvaporation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sHeightVariance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sMinimumHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sSnowSmoothness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.sSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sSnowAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(335, 208)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(164, 42)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = "Apply"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(258, 229)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(71, 21)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(417, 255)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(82, 13)
        Me.LinkLabel1.TabIndex = 16
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.flakeworks.example"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(258, 195)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(71, 29)
        Me.Button3.TabIndex = 14
        Me.Button3.Text = "Info"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.sWaviness)
        Me.GroupBox3.Controls.Add(Me.sDirection)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Location = New System.Drawing.Point(258, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(241, 108)
        Me.GroupBox3.TabIndex = 26
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Wind"
        '
        'sWaviness
        '
        Me.sWaviness.AutoSize = False
        Me.sWaviness.LargeChange = 1
        Me.sWaviness.Location = New System.Drawing.Point(91, 60)
        Me.sWaviness.Maximum = 100
        Me.sWaviness.Name = "sWaviness"
        Me.sWaviness.Size = New System.Drawing.Size(144, 29)
        Me.sWaviness.TabIndex = 3
        Me.sWaviness.TickFrequency = 10
        Me.sWaviness.Value = 5
        '
        'sDirection
        '
        Me.sDirection.LargeChange = 1
        Me.sDirection.Location = New System.Drawing.Point(91, 20)
        Me.sDirection.Maximum = 50
        Me.sDirection.Minimum = -50
        Me.sDirection.Name = "sDirection"
        Me.sDirection.Size = New System.Drawing.Size(144, 42)
        Me.sDirection.TabIndex = 2
        Me.sDirection.TickFrequency = 50
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Windyness"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Wind Angle"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.sEvaporation)
        Me.GroupBox2.Controls.Add(Me.sHeightVariance)
        Me.GroupBox2.Controls.Add(Me.sMinimumHeight)
        Me.GroupBox2.Controls.Add(Me.sSnowSmoothness)
        Me.GroupBox2.Controls.Add(Me.sDoesLay)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 126)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(241, 122)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(213, 91)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(15, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "%"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(213, 69)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(15, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "%"
        '
        'sEvaporation
        '
        Me.sEvaporation.Location = New System.Drawing.Point(140, 38)
        Me.sEvaporation.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.sEvaporation.Name = "sEvaporation"
        Me.sEvaporation.Size = New System.Drawing.Size(70, 20)
        Me.sEvaporation.TabIndex = 6
        Me.sEvaporation.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'sHeightVariance
        '
        Me.sHeightVariance.Location = New System.Drawing.Point(140, 88)
        Me.sHeightVariance.Name = "sHeightVariance"
        Me.sHeightVariance.Size = New System.Drawing.Size(70, 20)
        Me.sHeightVariance.TabIndex = 8
        '
        'sMinimumHeight
        '
        Me.sMinimumHeight.Location = New System.Drawing.Point(140, 66)
        Me.sMinimumHeight.Name = "sMinimumHeight"
        Me.sMinimumHeight.Size = New System.Drawing.Size(70, 20)
        Me.sMinimumHeight.TabIndex = 7
        '
        'sSnowSmoothness
        '
        Me.sSnowSmoothness.Location = New System.Drawing.Point(140, 17)
        Me.sSnowSmoothness.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.sSnowSmoothness.Name = "sSnowSmoothness"
        Me.sSnowSmoothness.Size = New System.Drawing.Size(70, 20)
        Me.sSnowSmoothness.TabIndex = 5
        '
        'sDoesLay
        '
        Me.sDoesLay.AutoSize = True
        Me.sDoesLay.Location = New System.Drawing.Point(12, -1)
        Me.sDoesLay.Name = "sDoesLay"
        Me.sDoesLay.Size = New System.Drawing.Size(88, 17)
        Me.sDoesLay.TabIndex = 4
        Me.sDoesLay.Text = "Snow Settles"
        Me.sDoesLay.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(29, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Evaporation"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(29, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Base Height"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Height Variance"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(29, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Smoothness"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.sSpeed)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.lSnowAmount)
        Me.GroupBox1.Controls.Add(Me.sSnowAmount)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(241, 108)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Weather"
        '
        'sSpeed
        '
        Me.sSpeed.LargeChange = 1
        Me.sSpeed.Location = New System.Drawing.Point(95, 60)
        Me.sSpeed.Maximum = 9
        Me.sSpeed.Name = "sSpeed"
        Me.sSpeed.Size = New System.Drawing.Size(142, 42)
        Me.sSpeed.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 60)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(57, 13)
        Me.Label10.TabIndex = 26
        Me.Label10.Text = "Fall Speed"
        '
        'lSnowAmount
        '
        Me.lSnowAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lSnowAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lSnowAmount.Location = New System.Drawing.Point(139, 49)
        Me.lSnowAmount.Name = "lSnowAmount"
        Me.lSnowAmount.Size = New System.Drawing.Size(100, 15)
        Me.lSnowAmount.TabIndex = 24
        Me.lSnowAmount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sSnowAmount
        '
        Me.sSnowAmount.LargeChange = 10000
        Me.sSnowAmount.Location = New System.Drawing.Point(72, 20)
        Me.sSnowAmount.Maximum = 50000
        Me.sSnowAmount.Minimum = 1
        Me.sSnowAmount.Name = "sSnowAmount"
        Me.sSnowAmount.Size = New System.Drawing.Size(165, 42)
        Me.sSnowAmount.SmallChange = 1000
        Me.sSnowAmount.TabIndex = 0
        Me.sSnowAmount.TickFrequency = 1000
        Me.sSnowAmount.Value = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Snowfall"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.sText)
        Me.GroupBox4.Controls.Add(Me.sShowText)
        Me.GroupBox4.Controls.Add(Me.sShowFPS)
        Me.GroupBox4.Location = New System.Drawing.Point(258, 126)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(241, 63)
        Me.GroupBox4.TabIndex = 27
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Options"
        '
        'sShowText
        '
        Me.sShowText.AutoSize = True
        Me.sShowText.Location = New System.Drawing.Point(12, 19)
        Me.sShowText.Name = "sShowText"
        Me.sShowText.Size = New System.Drawing.Size(80, 17)
        Me.sShowText.TabIndex = 9
        Me.sShowText.Text = "Show Text:"
        Me.sShowText.UseVisualStyleBackColor = True
        '
        'sShowFPS
        '
        Me.sShowFPS.AutoSize = True
        Me.sShowFPS.Location = New System.Drawing.Point(12, 36)
        Me.sShowFPS.Name = "sShowFPS"
        Me.sShowFPS.Size = New System.Drawing.Size(76, 17)
        Me.sShowFPS.TabIndex = 11
        Me.sShowFPS.Text = "Show FPS"
        Me.sShowFPS.UseVisualStyleBackColor = True
        '
        'sDebug
        '
        Me.sDebug.AutoSize = True
        Me.sDebug.Location = New System.Drawing.Point(438, 191)
        Me.sDebug.Name = "sDebug"
        Me.sDebug.Size = New System.Drawing.Size(58, 17)
        Me.sDebug.TabIndex = 12
        Me.sDebug.Text = "Debug"
        Me.ToolTip1.SetToolTip(Me.sDebug, "Show debug information")
        Me.sDebug.UseVisualStyleBackColor = True
        Me.sDebug.Visible = False
        '
        'lblNewVersion
        '
        Me.lblNewVersion.AutoSize = True
        Me.lblNewVersion.Location = New System.Drawing.Point(11, 255)
        Me.lblNewVersion.Name = "lblNewVersion"
        Me.lblNewVersion.Size = New System.Drawing.Size(207, 13)
        Me.lblNewVersion.TabIndex = 17
        Me.lblNewVersion.TabStop = True
        Me.lblNewVersion.Text = "Updated version available! Click for details"
        Me.lblNewVersion.Visible = False
        '
        'sText
        '
        Me.sText.Location = New System.Drawing.Point(94, 19)
        Me.sText.Name = "sText"
        Me.sText.Size = New System.Drawing.Size(141, 20)
        Me.sText.TabIndex = 10
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(508, 278)
        Me.Controls.Add(Me.lblNewVersion)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.sDebug)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmOptions"
        Me.Text = "Flakeworks Snow Options"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.sWaviness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sDirection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.sEvaporation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sHeightVariance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sMinimumHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sSnowSmoothness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.sSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sSnowAmount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents sWaviness As System.Windows.Forms.TrackBar
    Friend WithEvents sDirection As System.Windows.Forms.TrackBar
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents sEvaporation As System.Windows.Forms.NumericUpDown
    Friend WithEvents sHeightVariance As System.Windows.Forms.NumericUpDown
    Friend WithEvents sMinimumHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents sSnowSmoothness As System.Windows.Forms.NumericUpDown
    Friend WithEvents sDoesLay As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lSnowAmount As System.Windows.Forms.Label
    Friend WithEvents sSnowAmount As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents sShowText As System.Windows.Forms.CheckBox
    Friend WithEvents sDebug As System.Windows.Forms.CheckBox
    Friend WithEvents sShowFPS As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents sSpeed As System.Windows.Forms.TrackBar
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblNewVersion As System.Windows.Forms.LinkLabel
    Friend WithEvents sText As System.Windows.Forms.TextBox
End Class
