<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btn_Setup = New System.Windows.Forms.Button()
        Me.txt_SetupPath = New System.Windows.Forms.TextBox()
        Me.btn_ReadFolder = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PB = New System.Windows.Forms.ProgressBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'btn_Setup
        '
        Me.btn_Setup.Location = New System.Drawing.Point(319, 78)
        Me.btn_Setup.Name = "btn_Setup"
        Me.btn_Setup.Size = New System.Drawing.Size(75, 23)
        Me.btn_Setup.TabIndex = 0
        Me.btn_Setup.Text = "开始安装"
        Me.btn_Setup.UseVisualStyleBackColor = True
        '
        'txt_SetupPath
        '
        Me.txt_SetupPath.Location = New System.Drawing.Point(83, 51)
        Me.txt_SetupPath.Name = "txt_SetupPath"
        Me.txt_SetupPath.Size = New System.Drawing.Size(230, 21)
        Me.txt_SetupPath.TabIndex = 1
        Me.txt_SetupPath.Text = "d:\phpzend"
        '
        'btn_ReadFolder
        '
        Me.btn_ReadFolder.Location = New System.Drawing.Point(319, 49)
        Me.btn_ReadFolder.Name = "btn_ReadFolder"
        Me.btn_ReadFolder.Size = New System.Drawing.Size(75, 23)
        Me.btn_ReadFolder.TabIndex = 2
        Me.btn_ReadFolder.Text = "浏览..."
        Me.btn_ReadFolder.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "安装路径："
        '
        'GroupBox1
        '
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(-3, 138)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(412, 52)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "示例科技 http://soft.sample.example"
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(83, 78)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(230, 23)
        Me.PB.Step = 1
        Me.PB.TabIndex = 6
        Me.PB.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "安装进度："
        Me.Label3.Visible = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(37, 19)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(329, 14)
        Me.LinkLabel1.TabIndex = 8
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "示例IIS6+PHP5.2.5+ZendOptimizer3.3.3自动安装包"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 179)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btn_ReadFolder)
        Me.Controls.Add(Me.txt_SetupPath)
        Me.Controls.Add(Me.btn_Setup)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "示例IIS6+PHP5.2.5+ZendOptimizer3.3.3自动安装包"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_Setup As System.Windows.Forms.Button
    Friend WithEvents txt_SetupPath As System.Windows.Forms.TextBox
    Friend WithEvents btn_ReadFolder As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PB As System.Windows.Forms.ProgressBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel

End Class
