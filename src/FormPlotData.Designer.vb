<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPlotData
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPlotData))
        Me.Button_Close = New System.Windows.Forms.Button
        Me.Button_Min = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button_Open = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox_X1 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox_X2 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox_Y1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox_Y2 = New System.Windows.Forms.TextBox
        Me.Label_Tip = New System.Windows.Forms.Label
        Me.TextBox_Data = New System.Windows.Forms.TextBox
        Me.PictureBox_Image = New System.Windows.Forms.PictureBox
        CType(Me.PictureBox_Image, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button_Close
        '
        Me.Button_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Close.FlatAppearance.BorderSize = 0
        Me.Button_Close.FlatAppearance.MouseDownBackColor = System.Drawing.Color.RosyBrown
        Me.Button_Close.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.Button_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Close.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button_Close.ForeColor = System.Drawing.Color.Black
        Me.Button_Close.Location = New System.Drawing.Point(760, 0)
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.Size = New System.Drawing.Size(40, 40)
        Me.Button_Close.TabIndex = 14
        Me.Button_Close.Text = "X"
        Me.Button_Close.UseVisualStyleBackColor = True
        '
        'Button_Min
        '
        Me.Button_Min.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Min.FlatAppearance.BorderSize = 0
        Me.Button_Min.FlatAppearance.MouseDownBackColor = System.Drawing.Color.RosyBrown
        Me.Button_Min.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.Button_Min.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Min.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button_Min.ForeColor = System.Drawing.Color.Black
        Me.Button_Min.Location = New System.Drawing.Point(720, 0)
        Me.Button_Min.Name = "Button_Min"
        Me.Button_Min.Size = New System.Drawing.Size(40, 40)
        Me.Button_Min.TabIndex = 13
        Me.Button_Min.Text = "—"
        Me.Button_Min.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 21)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "图形数据"
        '
        'Button_Open
        '
        Me.Button_Open.Location = New System.Drawing.Point(12, 50)
        Me.Button_Open.Name = "Button_Open"
        Me.Button_Open.Size = New System.Drawing.Size(150, 25)
        Me.Button_Open.TabIndex = 0
        Me.Button_Open.Text = "打开图片"
        Me.Button_Open.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(12, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "x轴刻度X1"
        '
        'TextBox_X1
        '
        Me.TextBox_X1.Location = New System.Drawing.Point(90, 90)
        Me.TextBox_X1.Name = "TextBox_X1"
        Me.TextBox_X1.Size = New System.Drawing.Size(72, 21)
        Me.TextBox_X1.TabIndex = 2
        Me.TextBox_X1.Text = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(12, 124)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "x轴刻度X2"
        '
        'TextBox_X2
        '
        Me.TextBox_X2.Location = New System.Drawing.Point(90, 120)
        Me.TextBox_X2.Name = "TextBox_X2"
        Me.TextBox_X2.Size = New System.Drawing.Size(72, 21)
        Me.TextBox_X2.TabIndex = 4
        Me.TextBox_X2.Text = "1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(12, 154)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "y轴刻度Y1"
        '
        'TextBox_Y1
        '
        Me.TextBox_Y1.Location = New System.Drawing.Point(90, 150)
        Me.TextBox_Y1.Name = "TextBox_Y1"
        Me.TextBox_Y1.Size = New System.Drawing.Size(72, 21)
        Me.TextBox_Y1.TabIndex = 6
        Me.TextBox_Y1.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(12, 184)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 12)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "y轴刻度Y2"
        '
        'TextBox_Y2
        '
        Me.TextBox_Y2.Location = New System.Drawing.Point(90, 180)
        Me.TextBox_Y2.Name = "TextBox_Y2"
        Me.TextBox_Y2.Size = New System.Drawing.Size(72, 21)
        Me.TextBox_Y2.TabIndex = 8
        Me.TextBox_Y2.Text = "1"
        '
        'Label_Tip
        '
        Me.Label_Tip.AutoSize = False
        Me.Label_Tip.ForeColor = System.Drawing.Color.Black
        Me.Label_Tip.Location = New System.Drawing.Point(12, 215)
        Me.Label_Tip.Name = "Label_Tip"
        Me.Label_Tip.Size = New System.Drawing.Size(150, 60)
        Me.Label_Tip.TabIndex = 9
        Me.Label_Tip.Text = ""
        '
        'TextBox_Data
        '
        Me.TextBox_Data.Location = New System.Drawing.Point(12, 280)
        Me.TextBox_Data.Name = "TextBox_Data"
        Me.TextBox_Data.Size = New System.Drawing.Size(150, 310)
        Me.TextBox_Data.TabIndex = 10
        Me.TextBox_Data.Multiline = True
        Me.TextBox_Data.ReadOnly = True
        Me.TextBox_Data.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'PictureBox_Image
        '
        Me.PictureBox_Image.Location = New System.Drawing.Point(175, 50)
        Me.PictureBox_Image.Name = "PictureBox_Image"
        Me.PictureBox_Image.Size = New System.Drawing.Size(615, 540)
        Me.PictureBox_Image.TabIndex = 11
        Me.PictureBox_Image.BackColor = System.Drawing.Color.White
        Me.PictureBox_Image.Cursor = System.Windows.Forms.Cursors.Cross
        Me.PictureBox_Image.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_Image.TabStop = False
        '
        'FormPlotData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_Min)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button_Open)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox_X1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox_X2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox_Y1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox_Y2)
        Me.Controls.Add(Me.Label_Tip)
        Me.Controls.Add(Me.TextBox_Data)
        Me.Controls.Add(Me.PictureBox_Image)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormPlotData"
        Me.Opacity = 0
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "图形数据"
        CType(Me.PictureBox_Image, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents Button_Min As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button_Open As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox_X1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox_X2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Y1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Y2 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Tip As System.Windows.Forms.Label
    Friend WithEvents TextBox_Data As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox_Image As System.Windows.Forms.PictureBox
End Class
