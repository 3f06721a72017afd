<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lblPdfPath = New System.Windows.Forms.Label()
        Me.txtPdfPath = New System.Windows.Forms.TextBox()
        Me.btnBrowsePdf = New System.Windows.Forms.Button()
        Me.lblOutputPath = New System.Windows.Forms.Label()
        Me.txtOutputPath = New System.Windows.Forms.TextBox()
        Me.btnBrowseOutput = New System.Windows.Forms.Button()
        Me.lblResolution = New System.Windows.Forms.Label()
        Me.cmbResolution = New System.Windows.Forms.ComboBox()
        Me.progressBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBox_sametoinidir = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelDPI = New System.Windows.Forms.Label()
        Me.LabelPageRange = New System.Windows.Forms.Label()
        Me.TextBoxPageRange = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPdfPath
        '
        Me.lblPdfPath.AutoSize = True
        Me.lblPdfPath.Location = New System.Drawing.Point(40, 136)
        Me.lblPdfPath.Name = "lblPdfPath"
        Me.lblPdfPath.Size = New System.Drawing.Size(122, 24)
        Me.lblPdfPath.TabIndex = 0
        Me.lblPdfPath.Text = "PDF 文件路径"
        '
        'txtPdfPath
        '
        Me.txtPdfPath.AllowDrop = True
        Me.txtPdfPath.Location = New System.Drawing.Point(172, 133)
        Me.txtPdfPath.Name = "txtPdfPath"
        Me.txtPdfPath.Size = New System.Drawing.Size(401, 30)
        Me.txtPdfPath.TabIndex = 1
        '
        'btnBrowsePdf
        '
        Me.btnBrowsePdf.Location = New System.Drawing.Point(587, 127)
        Me.btnBrowsePdf.Name = "btnBrowsePdf"
        Me.btnBrowsePdf.Size = New System.Drawing.Size(97, 42)
        Me.btnBrowsePdf.TabIndex = 2
        Me.btnBrowsePdf.Text = "浏览"
        Me.btnBrowsePdf.UseVisualStyleBackColor = True
        '
        'lblOutputPath
        '
        Me.lblOutputPath.AutoSize = True
        Me.lblOutputPath.Location = New System.Drawing.Point(40, 190)
        Me.lblOutputPath.Name = "lblOutputPath"
        Me.lblOutputPath.Size = New System.Drawing.Size(136, 24)
        Me.lblOutputPath.TabIndex = 3
        Me.lblOutputPath.Text = "输出图片文件夹"
        '
        'txtOutputPath
        '
        Me.txtOutputPath.AllowDrop = True
        Me.txtOutputPath.Location = New System.Drawing.Point(172, 187)
        Me.txtOutputPath.Name = "txtOutputPath"
        Me.txtOutputPath.Size = New System.Drawing.Size(401, 30)
        Me.txtOutputPath.TabIndex = 4
        '
        'btnBrowseOutput
        '
        Me.btnBrowseOutput.Location = New System.Drawing.Point(587, 181)
        Me.btnBrowseOutput.Name = "btnBrowseOutput"
        Me.btnBrowseOutput.Size = New System.Drawing.Size(97, 42)
        Me.btnBrowseOutput.TabIndex = 5
        Me.btnBrowseOutput.Text = "浏览"
        Me.btnBrowseOutput.UseVisualStyleBackColor = True
        '
        'lblResolution
        '
        Me.lblResolution.AutoSize = True
        Me.lblResolution.Location = New System.Drawing.Point(40, 283)
        Me.lblResolution.Name = "lblResolution"
        Me.lblResolution.Size = New System.Drawing.Size(118, 24)
        Me.lblResolution.TabIndex = 6
        Me.lblResolution.Text = "输出分辨率："
        '
        'cmbResolution
        '
        Me.cmbResolution.FormattingEnabled = True
        Me.cmbResolution.Items.AddRange(New Object() {"72", "96", "150", "200", "300", "400", "600", "1200"})
        Me.cmbResolution.Location = New System.Drawing.Point(172, 279)
        Me.cmbResolution.Name = "cmbResolution"
        Me.cmbResolution.Size = New System.Drawing.Size(88, 32)
        Me.cmbResolution.TabIndex = 7
        '
        'progressBar
        '
        Me.progressBar.Location = New System.Drawing.Point(172, 331)
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(512, 27)
        Me.progressBar.TabIndex = 8
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.BackColor = System.Drawing.SystemColors.Control
        Me.lblProgress.ForeColor = System.Drawing.Color.Blue
        Me.lblProgress.Location = New System.Drawing.Point(2, 456)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(20, 24)
        Me.lblProgress.TabIndex = 9
        Me.lblProgress.Text = "  "
        '
        'btnConvert
        '
        Me.btnConvert.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.btnConvert.ForeColor = System.Drawing.Color.Red
        Me.btnConvert.Location = New System.Drawing.Point(40, 376)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(644, 68)
        Me.btnConvert.TabIndex = 10
        Me.btnConvert.Text = "一键转换"
        Me.btnConvert.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(40, 334)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 24)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "进度显示："
        '
        'CheckBox_sametoinidir
        '
        Me.CheckBox_sametoinidir.AutoSize = True
        Me.CheckBox_sametoinidir.Location = New System.Drawing.Point(172, 229)
        Me.CheckBox_sametoinidir.Name = "CheckBox_sametoinidir"
        Me.CheckBox_sametoinidir.Size = New System.Drawing.Size(162, 28)
        Me.CheckBox_sametoinidir.TabIndex = 12
        Me.CheckBox_sametoinidir.Text = "与源文件夹相同"
        Me.CheckBox_sametoinidir.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(278, 9)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(171, 117)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'LabelDPI
        '
        Me.LabelDPI.AutoSize = True
        Me.LabelDPI.Location = New System.Drawing.Point(266, 283)
        Me.LabelDPI.Name = "LabelDPI"
        Me.LabelDPI.Size = New System.Drawing.Size(40, 24)
        Me.LabelDPI.TabIndex = 15
        Me.LabelDPI.Text = "DPI"
        '
        'LabelPageRange
        '
        Me.LabelPageRange.AutoSize = True
        Me.LabelPageRange.Location = New System.Drawing.Point(331, 283)
        Me.LabelPageRange.Name = "LabelPageRange"
        Me.LabelPageRange.Size = New System.Drawing.Size(136, 24)
        Me.LabelPageRange.TabIndex = 16
        Me.LabelPageRange.Text = "输出页码范围："
        '
        'TextBoxPageRange
        '
        Me.TextBoxPageRange.AllowDrop = True
        Me.TextBoxPageRange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxPageRange.Location = New System.Drawing.Point(463, 280)
        Me.TextBoxPageRange.Name = "TextBoxPageRange"
        Me.TextBoxPageRange.Size = New System.Drawing.Size(221, 30)
        Me.TextBoxPageRange.TabIndex = 18
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 461)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(715, 31)
        Me.StatusStrip1.TabIndex = 19
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(46, 24)
        Me.ToolStripStatusLabel1.Text = "就绪"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(567, 42)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(117, 42)
        Me.Button1.TabIndex = 20
        Me.Button1.Text = "软件介绍"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(715, 492)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TextBoxPageRange)
        Me.Controls.Add(Me.LabelPageRange)
        Me.Controls.Add(Me.LabelDPI)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.CheckBox_sametoinidir)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnConvert)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progressBar)
        Me.Controls.Add(Me.cmbResolution)
        Me.Controls.Add(Me.lblResolution)
        Me.Controls.Add(Me.btnBrowseOutput)
        Me.Controls.Add(Me.txtOutputPath)
        Me.Controls.Add(Me.lblOutputPath)
        Me.Controls.Add(Me.btnBrowsePdf)
        Me.Controls.Add(Me.txtPdfPath)
        Me.Controls.Add(Me.lblPdfPath)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FAST_PDF2PNGV2-52pojie@示例用户"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblPdfPath As Label
    Friend WithEvents txtPdfPath As TextBox
    Friend WithEvents btnBrowsePdf As Button
    Friend WithEvents lblOutputPath As Label
    Friend WithEvents txtOutputPath As TextBox
    Friend WithEvents btnBrowseOutput As Button
    Friend WithEvents lblResolution As Label
    Friend WithEvents cmbResolution As ComboBox
    Friend WithEvents progressBar As ProgressBar
    Friend WithEvents lblProgress As Label
    Friend WithEvents btnConvert As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents CheckBox_sametoinidir As CheckBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents LabelDPI As Label
    Friend WithEvents LabelPageRange As Label
    Friend WithEvents TextBoxPageRange As TextBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents Button1 As Button
End Class
