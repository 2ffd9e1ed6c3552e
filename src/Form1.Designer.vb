<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.fanliLinkLbl = New System.Windows.Forms.LinkLabel
        Me.shuazuanLinkLbl = New System.Windows.Forms.LinkLabel
        Me.guanwangLinkLbl = New System.Windows.Forms.LinkLabel
        Me.kefuLinkLbl = New System.Windows.Forms.LinkLabel
        Me.OutToExlLinkLbl = New System.Windows.Forms.LinkLabel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.OutToTxtLinkLbl = New System.Windows.Forms.LinkLabel
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(278, 3)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(117, 83)
        Me.TextBox1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(419, 24)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 40)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "开始查询(&Q)"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(12, 102)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(510, 226)
        Me.ListView1.TabIndex = 3
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "快递单号"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "时间"
        Me.ColumnHeader2.Width = 120
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "地点和跟踪进度"
        Me.ColumnHeader3.Width = 300
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "快递公司:"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(67, 34)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(139, 20)
        Me.ComboBox1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(222, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "快递单号:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(12, 372)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 14)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "等待查询..."
        '
        'fanliLinkLbl
        '
        Me.fanliLinkLbl.AutoSize = True
        Me.fanliLinkLbl.Location = New System.Drawing.Point(257, 373)
        Me.fanliLinkLbl.Name = "fanliLinkLbl"
        Me.fanliLinkLbl.Size = New System.Drawing.Size(65, 12)
        Me.fanliLinkLbl.TabIndex = 7
        Me.fanliLinkLbl.TabStop = True
        Me.fanliLinkLbl.Text = "星辰优惠网"
        '
        'shuazuanLinkLbl
        '
        Me.shuazuanLinkLbl.AutoSize = True
        Me.shuazuanLinkLbl.Location = New System.Drawing.Point(331, 373)
        Me.shuazuanLinkLbl.Name = "shuazuanLinkLbl"
        Me.shuazuanLinkLbl.Size = New System.Drawing.Size(77, 12)
        Me.shuazuanLinkLbl.TabIndex = 8
        Me.shuazuanLinkLbl.TabStop = True
        Me.shuazuanLinkLbl.Text = "星辰刷钻平台"
        '
        'guanwangLinkLbl
        '
        Me.guanwangLinkLbl.AutoSize = True
        Me.guanwangLinkLbl.Location = New System.Drawing.Point(417, 373)
        Me.guanwangLinkLbl.Name = "guanwangLinkLbl"
        Me.guanwangLinkLbl.Size = New System.Drawing.Size(53, 12)
        Me.guanwangLinkLbl.TabIndex = 9
        Me.guanwangLinkLbl.TabStop = True
        Me.guanwangLinkLbl.Text = "软件官网"
        '
        'kefuLinkLbl
        '
        Me.kefuLinkLbl.AutoSize = True
        Me.kefuLinkLbl.Location = New System.Drawing.Point(479, 373)
        Me.kefuLinkLbl.Name = "kefuLinkLbl"
        Me.kefuLinkLbl.Size = New System.Drawing.Size(41, 12)
        Me.kefuLinkLbl.TabIndex = 10
        Me.kefuLinkLbl.TabStop = True
        Me.kefuLinkLbl.Text = "客服QQ"
        '
        'OutToExlLinkLbl
        '
        Me.OutToExlLinkLbl.AutoSize = True
        Me.OutToExlLinkLbl.Location = New System.Drawing.Point(333, 337)
        Me.OutToExlLinkLbl.Name = "OutToExlLinkLbl"
        Me.OutToExlLinkLbl.Size = New System.Drawing.Size(89, 12)
        Me.OutToExlLinkLbl.TabIndex = 12
        Me.OutToExlLinkLbl.TabStop = True
        Me.OutToExlLinkLbl.Text = "导出到Excel(&E)"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.txt
        Me.PictureBox2.Location = New System.Drawing.Point(433, 334)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 13
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.excel
        Me.PictureBox1.Location = New System.Drawing.Point(320, 334)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'OutToTxtLinkLbl
        '
        Me.OutToTxtLinkLbl.AutoSize = True
        Me.OutToTxtLinkLbl.Location = New System.Drawing.Point(445, 337)
        Me.OutToTxtLinkLbl.Name = "OutToTxtLinkLbl"
        Me.OutToTxtLinkLbl.Size = New System.Drawing.Size(77, 12)
        Me.OutToTxtLinkLbl.TabIndex = 14
        Me.OutToTxtLinkLbl.TabStop = True
        Me.OutToTxtLinkLbl.Text = "导出到Txt(&T)"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 397)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.OutToTxtLinkLbl)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.OutToExlLinkLbl)
        Me.Controls.Add(Me.kefuLinkLbl)
        Me.Controls.Add(Me.guanwangLinkLbl)
        Me.Controls.Add(Me.shuazuanLinkLbl)
        Me.Controls.Add(Me.fanliLinkLbl)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "星辰快递批量查询器(完全免费)"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents fanliLinkLbl As System.Windows.Forms.LinkLabel
    Friend WithEvents shuazuanLinkLbl As System.Windows.Forms.LinkLabel
    Friend WithEvents guanwangLinkLbl As System.Windows.Forms.LinkLabel
    Friend WithEvents kefuLinkLbl As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents OutToExlLinkLbl As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents OutToTxtLinkLbl As System.Windows.Forms.LinkLabel

End Class
