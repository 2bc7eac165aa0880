<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSet))
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.Button_Min = New System.Windows.Forms.Button()
        Me.TabControl_Set = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label_Show = New System.Windows.Forms.Label()
        Me.Button_FontColor = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox_FontSize = New System.Windows.Forms.ComboBox()
        Me.ComboBox_FontShape = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox_Font = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CheckBox_IsHighlightF = New System.Windows.Forms.CheckBox()
        Me.Button_FunctionN = New System.Windows.Forms.Button()
        Me.Button_FunctionC = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button_ApplactionBackColor = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button_Label_JianTou = New System.Windows.Forms.Button()
        Me.Button_LeftBack = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button_FunctionColor = New System.Windows.Forms.Button()
        Me.Button_ApplicationBack = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.NumericUpDown_LoadTime = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CheckBox_WindowTopMax = New System.Windows.Forms.CheckBox()
        Me.CheckBox_History = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Key = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Wordwap = New System.Windows.Forms.CheckBox()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl_Set.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.NumericUpDown_LoadTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Button_Close.Location = New System.Drawing.Point(392, 0)
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.Size = New System.Drawing.Size(40, 40)
        Me.Button_Close.TabIndex = 13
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
        Me.Button_Min.Location = New System.Drawing.Point(352, 0)
        Me.Button_Min.Name = "Button_Min"
        Me.Button_Min.Size = New System.Drawing.Size(40, 40)
        Me.Button_Min.TabIndex = 15
        Me.Button_Min.Text = "—"
        Me.Button_Min.UseVisualStyleBackColor = True
        '
        'TabControl_Set
        '
        Me.TabControl_Set.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl_Set.Controls.Add(Me.TabPage1)
        Me.TabControl_Set.Controls.Add(Me.TabPage2)
        Me.TabControl_Set.Controls.Add(Me.TabPage3)
        Me.TabControl_Set.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TabControl_Set.Location = New System.Drawing.Point(1, 40)
        Me.TabControl_Set.Name = "TabControl_Set"
        Me.TabControl_Set.SelectedIndex = 0
        Me.TabControl_Set.Size = New System.Drawing.Size(429, 254)
        Me.TabControl_Set.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl_Set.TabIndex = 16
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.Button_FontColor)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.ComboBox_FontSize)
        Me.TabPage1.Controls.Add(Me.ComboBox_FontShape)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.ComboBox_Font)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(421, 226)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "界面字体"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label_Show)
        Me.GroupBox1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(218, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(197, 192)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "效果"
        '
        'Label_Show
        '
        Me.Label_Show.AutoSize = True
        Me.Label_Show.Location = New System.Drawing.Point(70, 91)
        Me.Label_Show.Name = "Label_Show"
        Me.Label_Show.Size = New System.Drawing.Size(47, 12)
        Me.Label_Show.TabIndex = 0
        Me.Label_Show.Text = "ABc示例"
        '
        'Button_FontColor
        '
        Me.Button_FontColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button_FontColor.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button_FontColor.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Black
        Me.Button_FontColor.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.Button_FontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_FontColor.Location = New System.Drawing.Point(9, 180)
        Me.Button_FontColor.Name = "Button_FontColor"
        Me.Button_FontColor.Size = New System.Drawing.Size(195, 27)
        Me.Button_FontColor.TabIndex = 7
        Me.Button_FontColor.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 165)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "颜色"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.Location = New System.Drawing.Point(7, 115)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "大小"
        '
        'ComboBox_FontSize
        '
        Me.ComboBox_FontSize.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox_FontSize.FormattingEnabled = True
        Me.ComboBox_FontSize.Location = New System.Drawing.Point(9, 130)
        Me.ComboBox_FontSize.Name = "ComboBox_FontSize"
        Me.ComboBox_FontSize.Size = New System.Drawing.Size(195, 20)
        Me.ComboBox_FontSize.TabIndex = 4
        '
        'ComboBox_FontShape
        '
        Me.ComboBox_FontShape.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox_FontShape.FormattingEnabled = True
        Me.ComboBox_FontShape.Items.AddRange(New Object() {"常规", "倾斜", "粗体", "粗体 倾斜"})
        Me.ComboBox_FontShape.Location = New System.Drawing.Point(9, 82)
        Me.ComboBox_FontShape.Name = "ComboBox_FontShape"
        Me.ComboBox_FontShape.Size = New System.Drawing.Size(195, 20)
        Me.ComboBox_FontShape.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "字形"
        '
        'ComboBox_Font
        '
        Me.ComboBox_Font.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox_Font.FormattingEnabled = True
        Me.ComboBox_Font.Location = New System.Drawing.Point(9, 30)
        Me.ComboBox_Font.Name = "ComboBox_Font"
        Me.ComboBox_Font.Size = New System.Drawing.Size(195, 20)
        Me.ComboBox_Font.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(7, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "字体"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.CheckBox_IsHighlightF)
        Me.TabPage2.Controls.Add(Me.Button_FunctionN)
        Me.TabPage2.Controls.Add(Me.Button_FunctionC)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.Button_ApplactionBackColor)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Button_Label_JianTou)
        Me.TabPage2.Controls.Add(Me.Button_LeftBack)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.Button_FunctionColor)
        Me.TabPage2.Controls.Add(Me.Button_ApplicationBack)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(421, 226)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "颜色设置"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label13.Location = New System.Drawing.Point(223, 183)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 12)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "引号颜色"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.Location = New System.Drawing.Point(223, 133)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "注释颜色"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(223, 83)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "函数颜色"
        '
        'CheckBox_IsHighlightF
        '
        Me.CheckBox_IsHighlightF.AutoSize = True
        Me.CheckBox_IsHighlightF.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox_IsHighlightF.Location = New System.Drawing.Point(225, 33)
        Me.CheckBox_IsHighlightF.Name = "CheckBox_IsHighlightF"
        Me.CheckBox_IsHighlightF.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox_IsHighlightF.TabIndex = 24
        Me.CheckBox_IsHighlightF.Text = "函数着色"
        Me.CheckBox_IsHighlightF.UseVisualStyleBackColor = True
        '
        'Button_FunctionN
        '
        Me.Button_FunctionN.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button_FunctionN.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button_FunctionN.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Black
        Me.Button_FunctionN.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.Button_FunctionN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_FunctionN.Location = New System.Drawing.Point(283, 125)
        Me.Button_FunctionN.Name = "Button_FunctionN"
        Me.Button_FunctionN.Size = New System.Drawing.Size(132, 27)
        Me.Button_FunctionN.TabIndex = 26
        Me.Button_FunctionN.UseVisualStyleBackColor = False
        '
        'Button_FunctionC
        '
        Me.Button_FunctionC.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button_FunctionC.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button_FunctionC.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Black
        Me.Button_FunctionC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.Button_FunctionC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_FunctionC.Location = New System.Drawing.Point(283, 175)
        Me.Button_FunctionC.Name = "Button_FunctionC"
        Me.Button_FunctionC.Size = New System.Drawing.Size(132, 27)
        Me.Button_FunctionC.TabIndex = 25
        Me.Button_FunctionC.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(7, 133)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 12)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "程序背景"
        '
        'Button_ApplactionBackColor
        '
        Me.Button_ApplactionBackColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button_ApplactionBackColor.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button_ApplactionBackColor.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Black
        Me.Button_ApplactionBackColor.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.Button_ApplactionBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_ApplactionBackColor.Location = New System.Drawing.Point(65, 125)
        Me.Button_ApplactionBackColor.Name = "Button_ApplactionBackColor"
        Me.Button_ApplactionBackColor.Size = New System.Drawing.Size(132, 27)
        Me.Button_ApplactionBackColor.TabIndex = 22
        Me.Button_ApplactionBackColor.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.Location = New System.Drawing.Point(7, 183)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "箭头颜色"
        '
        'Button_Label_JianTou
        '
        Me.Button_Label_JianTou.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button_Label_JianTou.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button_Label_JianTou.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Black
        Me.Button_Label_JianTou.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.Button_Label_JianTou.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Label_JianTou.Location = New System.Drawing.Point(65, 175)
        Me.Button_Label_JianTou.Name = "Button_Label_JianTou"
        Me.Button_Label_JianTou.Size = New System.Drawing.Size(132, 27)
        Me.Button_Label_JianTou.TabIndex = 17
        Me.Button_Label_JianTou.UseVisualStyleBackColor = False
        '
        'Button_LeftBack
        '
        Me.Button_LeftBack.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button_LeftBack.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button_LeftBack.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Black
        Me.Button_LeftBack.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.Button_LeftBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_LeftBack.Location = New System.Drawing.Point(65, 75)
        Me.Button_LeftBack.Name = "Button_LeftBack"
        Me.Button_LeftBack.Size = New System.Drawing.Size(132, 27)
        Me.Button_LeftBack.TabIndex = 16
        Me.Button_LeftBack.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label8.Location = New System.Drawing.Point(7, 83)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "左列背景"
        '
        'Button_FunctionColor
        '
        Me.Button_FunctionColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button_FunctionColor.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button_FunctionColor.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Black
        Me.Button_FunctionColor.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.Button_FunctionColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_FunctionColor.Location = New System.Drawing.Point(283, 75)
        Me.Button_FunctionColor.Name = "Button_FunctionColor"
        Me.Button_FunctionColor.Size = New System.Drawing.Size(132, 27)
        Me.Button_FunctionColor.TabIndex = 9
        Me.Button_FunctionColor.UseVisualStyleBackColor = False
        '
        'Button_ApplicationBack
        '
        Me.Button_ApplicationBack.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button_ApplicationBack.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button_ApplicationBack.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Black
        Me.Button_ApplicationBack.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.Button_ApplicationBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_ApplicationBack.Location = New System.Drawing.Point(65, 25)
        Me.Button_ApplicationBack.Name = "Button_ApplicationBack"
        Me.Button_ApplicationBack.Size = New System.Drawing.Size(132, 27)
        Me.Button_ApplicationBack.TabIndex = 8
        Me.Button_ApplicationBack.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.Location = New System.Drawing.Point(7, 33)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "界面背景"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label14)
        Me.TabPage3.Controls.Add(Me.NumericUpDown_LoadTime)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.CheckBox_WindowTopMax)
        Me.TabPage3.Controls.Add(Me.CheckBox_History)
        Me.TabPage3.Controls.Add(Me.CheckBox_Key)
        Me.TabPage3.Controls.Add(Me.CheckBox_Wordwap)
        Me.TabPage3.Controls.Add(Me.TrackBar1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(421, 226)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "其它设置"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label14.Location = New System.Drawing.Point(123, 83)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(65, 12)
        Me.Label14.TabIndex = 29
        Me.Label14.Text = "窗口透明度"
        '
        'NumericUpDown_LoadTime
        '
        Me.NumericUpDown_LoadTime.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.NumericUpDown_LoadTime.Location = New System.Drawing.Point(197, 30)
        Me.NumericUpDown_LoadTime.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.NumericUpDown_LoadTime.Name = "NumericUpDown_LoadTime"
        Me.NumericUpDown_LoadTime.Size = New System.Drawing.Size(101, 21)
        Me.NumericUpDown_LoadTime.TabIndex = 28
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.Location = New System.Drawing.Point(123, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 12)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "启动时间(ms)"
        '
        'CheckBox_WindowTopMax
        '
        Me.CheckBox_WindowTopMax.AutoSize = True
        Me.CheckBox_WindowTopMax.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox_WindowTopMax.Location = New System.Drawing.Point(16, 83)
        Me.CheckBox_WindowTopMax.Name = "CheckBox_WindowTopMax"
        Me.CheckBox_WindowTopMax.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox_WindowTopMax.TabIndex = 26
        Me.CheckBox_WindowTopMax.Text = "窗口置前"
        Me.CheckBox_WindowTopMax.UseVisualStyleBackColor = True
        '
        'CheckBox_History
        '
        Me.CheckBox_History.AutoSize = True
        Me.CheckBox_History.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox_History.Location = New System.Drawing.Point(16, 183)
        Me.CheckBox_History.Name = "CheckBox_History"
        Me.CheckBox_History.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox_History.TabIndex = 25
        Me.CheckBox_History.Text = "记录命令"
        Me.CheckBox_History.UseVisualStyleBackColor = True
        '
        'CheckBox_Key
        '
        Me.CheckBox_Key.AutoSize = True
        Me.CheckBox_Key.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox_Key.Location = New System.Drawing.Point(16, 133)
        Me.CheckBox_Key.Name = "CheckBox_Key"
        Me.CheckBox_Key.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox_Key.TabIndex = 24
        Me.CheckBox_Key.Text = "显示键盘"
        Me.CheckBox_Key.UseVisualStyleBackColor = True
        '
        'CheckBox_Wordwap
        '
        Me.CheckBox_Wordwap.AutoSize = True
        Me.CheckBox_Wordwap.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox_Wordwap.Location = New System.Drawing.Point(16, 33)
        Me.CheckBox_Wordwap.Name = "CheckBox_Wordwap"
        Me.CheckBox_Wordwap.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox_Wordwap.TabIndex = 23
        Me.CheckBox_Wordwap.Text = "自动换行"
        Me.CheckBox_Wordwap.UseVisualStyleBackColor = True
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(197, 70)
        Me.TrackBar1.Maximum = 25
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(205, 45)
        Me.TrackBar1.TabIndex = 22
        Me.TrackBar1.Value = 25
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(174, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 21)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "选项设置"
        '
        'FormSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ClientSize = New System.Drawing.Size(432, 296)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TabControl_Set)
        Me.Controls.Add(Me.Button_Min)
        Me.Controls.Add(Me.Button_Close)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormSet"
        Me.Opacity = 0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "程序设置"
        Me.TabControl_Set.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.NumericUpDown_LoadTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents Button_Min As System.Windows.Forms.Button
    Friend WithEvents TabControl_Set As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_FontSize As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_FontShape As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Font As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_FontColor As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button_FunctionColor As System.Windows.Forms.Button
    Friend WithEvents Button_ApplicationBack As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button_LeftBack As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button_Label_JianTou As System.Windows.Forms.Button
    Friend WithEvents Label_Show As System.Windows.Forms.Label
    Friend WithEvents Button_ApplactionBackColor As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button_FunctionN As System.Windows.Forms.Button
    Friend WithEvents Button_FunctionC As System.Windows.Forms.Button
    Friend WithEvents CheckBox_IsHighlightF As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox_Wordwap As System.Windows.Forms.CheckBox
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents CheckBox_WindowTopMax As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_History As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_Key As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_LoadTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
