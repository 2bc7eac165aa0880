Partial Class FormNumber
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormNumber))
        Me.ContextMenuStrip13 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.粘贴ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.复制ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.剪切ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.全选ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.清空ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.导入ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.导出ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.清空变量ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.显示全部变量ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_History_Plural = New System.Windows.Forms.ToolStripMenuItem()
        Me.查看ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.清空ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.选项ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MathicsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MathWorldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.关于本程序ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip11 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.粘贴ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.复制ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.剪切ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.全选ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.清空ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.导入ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.导出ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.显示全部变量ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.清空全部变量ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tool_Plugin = New System.Windows.Forms.ToolStripMenuItem()
        Me.添加ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_History = New System.Windows.Forms.ToolStripMenuItem()
        Me.打开ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.清空ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.选项ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.在线科学计算ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MathicsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WolframToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.关于本程序ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RichTextBox_math1 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox_express = New System.Windows.Forms.RichTextBox()
        Me.Button_Matrix = New System.Windows.Forms.Button()
        Me.Button_Express = New System.Windows.Forms.Button()
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox()
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.Button_Max = New System.Windows.Forms.Button()
        Me.Button_Min = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Button_topan = New System.Windows.Forms.Button()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Panel_Key = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label_Jiantou = New System.Windows.Forms.Label()
        Me.RichTextBox_HighlightFunction = New System.Windows.Forms.RichTextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip13.SuspendLayout()
        Me.ContextMenuStrip11.SuspendLayout()
        Me.Panel_Key.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip13
        '
        Me.ContextMenuStrip13.BackColor = System.Drawing.SystemColors.Control
        Me.ContextMenuStrip13.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.粘贴ToolStripMenuItem12, Me.复制ToolStripMenuItem12, Me.剪切ToolStripMenuItem12, Me.全选ToolStripMenuItem12, Me.清空ToolStripMenuItem12, Me.ToolStripMenuItem11, Me.ToolStripSeparator2, Me.ToolStripMenuItem14, Me.ToolStripMenuItem4, Me.ToolStripMenuItem2, Me.ToolStripMenuItem_History_Plural, Me.ToolStripSeparator3, Me.选项ToolStripMenuItem, Me.ToolStripMenuItem3, Me.关于本程序ToolStripMenuItem1})
        Me.ContextMenuStrip13.Name = "ContextMenuStrip13"
        Me.ContextMenuStrip13.Size = New System.Drawing.Size(153, 324)
        '
        '粘贴ToolStripMenuItem12
        '
        Me.粘贴ToolStripMenuItem12.Name = "粘贴ToolStripMenuItem12"
        Me.粘贴ToolStripMenuItem12.Size = New System.Drawing.Size(124, 22)
        Me.粘贴ToolStripMenuItem12.Text = "粘贴"
        '
        '复制ToolStripMenuItem12
        '
        Me.复制ToolStripMenuItem12.Name = "复制ToolStripMenuItem12"
        Me.复制ToolStripMenuItem12.Size = New System.Drawing.Size(124, 22)
        Me.复制ToolStripMenuItem12.Text = "复制"
        '
        '剪切ToolStripMenuItem12
        '
        Me.剪切ToolStripMenuItem12.Name = "剪切ToolStripMenuItem12"
        Me.剪切ToolStripMenuItem12.Size = New System.Drawing.Size(124, 22)
        Me.剪切ToolStripMenuItem12.Text = "剪切"
        '
        '全选ToolStripMenuItem12
        '
        Me.全选ToolStripMenuItem12.Name = "全选ToolStripMenuItem12"
        Me.全选ToolStripMenuItem12.Size = New System.Drawing.Size(124, 22)
        Me.全选ToolStripMenuItem12.Text = "全选"
        '
        '清空ToolStripMenuItem12
        '
        Me.清空ToolStripMenuItem12.Name = "清空ToolStripMenuItem12"
        Me.清空ToolStripMenuItem12.Size = New System.Drawing.Size(124, 22)
        Me.清空ToolStripMenuItem12.Text = "清空"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem11.Text = "查找"
        Me.ToolStripMenuItem11.ToolTipText = "在【复数运算】界面不区分大小写地搜索关键字."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(121, 6)
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.导入ToolStripMenuItem1, Me.导出ToolStripMenuItem1, Me.清空变量ToolStripMenuItem, Me.显示全部变量ToolStripMenuItem1})
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem14.Text = "变量"
        '
        '导入ToolStripMenuItem1
        '
        Me.导入ToolStripMenuItem1.Name = "导入ToolStripMenuItem1"
        Me.导入ToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.导入ToolStripMenuItem1.Text = "导入"
        Me.导入ToolStripMenuItem1.ToolTipText = "将变量直接导入当前程序领空."
        '
        '导出ToolStripMenuItem1
        '
        Me.导出ToolStripMenuItem1.Name = "导出ToolStripMenuItem1"
        Me.导出ToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.导出ToolStripMenuItem1.Text = "导出"
        Me.导出ToolStripMenuItem1.ToolTipText = "导出当前的全部复数变量,以备导入."
        '
        '清空变量ToolStripMenuItem
        '
        Me.清空变量ToolStripMenuItem.Name = "清空变量ToolStripMenuItem"
        Me.清空变量ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.清空变量ToolStripMenuItem.Text = "清空全部变量"
        Me.清空变量ToolStripMenuItem.ToolTipText = "释放程序当前全部复数变量所占空间."
        '
        '显示全部变量ToolStripMenuItem1
        '
        Me.显示全部变量ToolStripMenuItem1.Name = "显示全部变量ToolStripMenuItem1"
        Me.显示全部变量ToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.显示全部变量ToolStripMenuItem1.Text = "显示全部变量"
        Me.显示全部变量ToolStripMenuItem1.ToolTipText = "显示当前程序全部复数变量"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem4.Text = "执行代码"
        Me.ToolStripMenuItem4.ToolTipText = "1、打开一个写有本程序可解析表达式的文本文档" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2、每一行作为一个解析表达式" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3、程序然后按先后顺序解析语句"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem2.Text = "命令帮助"
        '
        'ToolStripMenuItem_History_Plural
        '
        Me.ToolStripMenuItem_History_Plural.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.查看ToolStripMenuItem, Me.清空ToolStripMenuItem1})
        Me.ToolStripMenuItem_History_Plural.Name = "ToolStripMenuItem_History_Plural"
        Me.ToolStripMenuItem_History_Plural.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem_History_Plural.Text = "命令历史"
        '
        '查看ToolStripMenuItem
        '
        Me.查看ToolStripMenuItem.Name = "查看ToolStripMenuItem"
        Me.查看ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.查看ToolStripMenuItem.Text = "查看"
        '
        '清空ToolStripMenuItem1
        '
        Me.清空ToolStripMenuItem1.Name = "清空ToolStripMenuItem1"
        Me.清空ToolStripMenuItem1.Size = New System.Drawing.Size(100, 22)
        Me.清空ToolStripMenuItem1.Text = "清空"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(121, 6)
        '
        '选项ToolStripMenuItem
        '
        Me.选项ToolStripMenuItem.Name = "选项ToolStripMenuItem"
        Me.选项ToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.选项ToolStripMenuItem.Text = "选项设置"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MathicsToolStripMenuItem, Me.MathWorldToolStripMenuItem})
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem3.Text = "在线计算"
        '
        'MathicsToolStripMenuItem
        '
        Me.MathicsToolStripMenuItem.Name = "MathicsToolStripMenuItem"
        Me.MathicsToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.MathicsToolStripMenuItem.Text = "Mathics"
        '
        'MathWorldToolStripMenuItem
        '
        Me.MathWorldToolStripMenuItem.Name = "MathWorldToolStripMenuItem"
        Me.MathWorldToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.MathWorldToolStripMenuItem.Text = "MathWorld"
        '
        '关于本程序ToolStripMenuItem1
        '
        Me.关于本程序ToolStripMenuItem1.Name = "关于本程序ToolStripMenuItem1"
        Me.关于本程序ToolStripMenuItem1.Size = New System.Drawing.Size(124, 22)
        Me.关于本程序ToolStripMenuItem1.Text = "关于程序"
        '
        'ContextMenuStrip11
        '
        Me.ContextMenuStrip11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.粘贴ToolStripMenuItem10, Me.复制ToolStripMenuItem10, Me.剪切ToolStripMenuItem10, Me.全选ToolStripMenuItem10, Me.清空ToolStripMenuItem10, Me.ToolStripMenuItem9, Me.ToolStripSeparator1, Me.ToolStripMenuItem18, Me.ToolStripMenuItem19, Me.ToolStripMenuItem13, Me.Tool_Plugin, Me.ToolStripMenuItem15, Me.ToolStripMenuItem10, Me.ToolStripMenuItem6, Me.ToolStripMenuItem_History, Me.ToolStripMenuItem7, Me.ToolStripMenuItem20, Me.ToolStripMenuItem1, Me.选项ToolStripMenuItem1, Me.在线科学计算ToolStripMenuItem, Me.关于本程序ToolStripMenuItem})
        Me.ContextMenuStrip11.Name = "ContextMenuStrip11"
        Me.ContextMenuStrip11.Size = New System.Drawing.Size(125, 434)
        '
        '粘贴ToolStripMenuItem10
        '
        Me.粘贴ToolStripMenuItem10.Name = "粘贴ToolStripMenuItem10"
        Me.粘贴ToolStripMenuItem10.Size = New System.Drawing.Size(152, 22)
        Me.粘贴ToolStripMenuItem10.Text = "粘贴"
        '
        '复制ToolStripMenuItem10
        '
        Me.复制ToolStripMenuItem10.Name = "复制ToolStripMenuItem10"
        Me.复制ToolStripMenuItem10.Size = New System.Drawing.Size(152, 22)
        Me.复制ToolStripMenuItem10.Text = "复制"
        '
        '剪切ToolStripMenuItem10
        '
        Me.剪切ToolStripMenuItem10.Name = "剪切ToolStripMenuItem10"
        Me.剪切ToolStripMenuItem10.Size = New System.Drawing.Size(152, 22)
        Me.剪切ToolStripMenuItem10.Text = "剪切"
        '
        '全选ToolStripMenuItem10
        '
        Me.全选ToolStripMenuItem10.Name = "全选ToolStripMenuItem10"
        Me.全选ToolStripMenuItem10.Size = New System.Drawing.Size(152, 22)
        Me.全选ToolStripMenuItem10.Text = "全选"
        '
        '清空ToolStripMenuItem10
        '
        Me.清空ToolStripMenuItem10.Name = "清空ToolStripMenuItem10"
        Me.清空ToolStripMenuItem10.Size = New System.Drawing.Size(152, 22)
        Me.清空ToolStripMenuItem10.Text = "清空"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem9.Text = "查找"
        Me.ToolStripMenuItem9.ToolTipText = "在【矩阵运算】界面不区分大小写地搜寻关键字."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem18.Text = "打开"
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem19.Text = "保存"
        Me.ToolStripMenuItem19.ToolTipText = "1、保存所选文本." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2、如果所选文本为空,保存本窗口所见文本."
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.导入ToolStripMenuItem, Me.导出ToolStripMenuItem, Me.显示全部变量ToolStripMenuItem, Me.清空全部变量ToolStripMenuItem1})
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem13.Text = "变量"
        '
        '导入ToolStripMenuItem
        '
        Me.导入ToolStripMenuItem.Name = "导入ToolStripMenuItem"
        Me.导入ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.导入ToolStripMenuItem.Text = "导入"
        Me.导入ToolStripMenuItem.ToolTipText = "导入之前通过【导出】存储的变量."
        '
        '导出ToolStripMenuItem
        '
        Me.导出ToolStripMenuItem.Name = "导出ToolStripMenuItem"
        Me.导出ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.导出ToolStripMenuItem.Text = "导出"
        Me.导出ToolStripMenuItem.ToolTipText = "导出当前的全部变量,以备以后【导入】直接使用."
        '
        '显示全部变量ToolStripMenuItem
        '
        Me.显示全部变量ToolStripMenuItem.Name = "显示全部变量ToolStripMenuItem"
        Me.显示全部变量ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.显示全部变量ToolStripMenuItem.Text = "显示全部变量"
        Me.显示全部变量ToolStripMenuItem.ToolTipText = "显示当前的所有矩阵与符号变量."
        '
        '清空全部变量ToolStripMenuItem1
        '
        Me.清空全部变量ToolStripMenuItem1.Name = "清空全部变量ToolStripMenuItem1"
        Me.清空全部变量ToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.清空全部变量ToolStripMenuItem1.Text = "清空全部变量"
        Me.清空全部变量ToolStripMenuItem1.ToolTipText = "将程序当前的所有变量所占空间释放掉."
        '
        'Tool_Plugin
        '
        Me.Tool_Plugin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.添加ToolStripMenuItem})
        Me.Tool_Plugin.Name = "Tool_Plugin"
        Me.Tool_Plugin.Size = New System.Drawing.Size(152, 22)
        Me.Tool_Plugin.Text = "插件"
        '
        '添加ToolStripMenuItem
        '
        Me.添加ToolStripMenuItem.Name = "添加ToolStripMenuItem"
        Me.添加ToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.添加ToolStripMenuItem.Text = "添加……"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem15.Text = "执行代码"
        Me.ToolStripMenuItem15.ToolTipText = "1、打开一个写有本程序可解析代码的文本文档" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2、每个语句之间以分号分隔" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3、程序然后按先后顺序解析语句" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "4、本功能等价于函数RunCod" & _
            "e"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem10.Text = "命令帮助"
        Me.ToolStripMenuItem10.ToolTipText = "打开帮助文本"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem6.Text = "文本长度"
        '
        'ToolStripMenuItem_History
        '
        Me.ToolStripMenuItem_History.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.打开ToolStripMenuItem, Me.清空ToolStripMenuItem})
        Me.ToolStripMenuItem_History.Name = "ToolStripMenuItem_History"
        Me.ToolStripMenuItem_History.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem_History.Text = "命令历史"
        '
        '打开ToolStripMenuItem
        '
        Me.打开ToolStripMenuItem.Name = "打开ToolStripMenuItem"
        Me.打开ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.打开ToolStripMenuItem.Text = "查看"
        '
        '清空ToolStripMenuItem
        '
        Me.清空ToolStripMenuItem.Name = "清空ToolStripMenuItem"
        Me.清空ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.清空ToolStripMenuItem.Text = "清空"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(149, 6)
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem20.Text = "图形数据"
        Me.ToolStripMenuItem20.ToolTipText = "从已有的图片中获取指定点的数据值."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem1.Text = "代码编辑"
        Me.ToolStripMenuItem1.ToolTipText = "简单的VB.NET代码编辑器"
        '
        '选项ToolStripMenuItem1
        '
        Me.选项ToolStripMenuItem1.Name = "选项ToolStripMenuItem1"
        Me.选项ToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.选项ToolStripMenuItem1.Text = "选项设置"
        '
        '在线科学计算ToolStripMenuItem
        '
        Me.在线科学计算ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MathicsToolStripMenuItem1, Me.WolframToolStripMenuItem})
        Me.在线科学计算ToolStripMenuItem.Name = "在线科学计算ToolStripMenuItem"
        Me.在线科学计算ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.在线科学计算ToolStripMenuItem.Text = "在线计算"
        '
        'MathicsToolStripMenuItem1
        '
        Me.MathicsToolStripMenuItem1.Name = "MathicsToolStripMenuItem1"
        Me.MathicsToolStripMenuItem1.Size = New System.Drawing.Size(142, 22)
        Me.MathicsToolStripMenuItem1.Text = "Mathics"
        '
        'WolframToolStripMenuItem
        '
        Me.WolframToolStripMenuItem.Name = "WolframToolStripMenuItem"
        Me.WolframToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.WolframToolStripMenuItem.Text = "MathWorld"
        '
        '关于本程序ToolStripMenuItem
        '
        Me.关于本程序ToolStripMenuItem.Name = "关于本程序ToolStripMenuItem"
        Me.关于本程序ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.关于本程序ToolStripMenuItem.Text = "关于程序"
        '
        'RichTextBox_math1
        '
        Me.RichTextBox_math1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox_math1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RichTextBox_math1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox_math1.ContextMenuStrip = Me.ContextMenuStrip11
        Me.RichTextBox_math1.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RichTextBox_math1.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.RichTextBox_math1.Location = New System.Drawing.Point(25, 40)
        Me.RichTextBox_math1.Name = "RichTextBox_math1"
        Me.RichTextBox_math1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RichTextBox_math1.Size = New System.Drawing.Size(875, 660)
        Me.RichTextBox_math1.TabIndex = 5
        Me.RichTextBox_math1.Text = ""
        '
        'RichTextBox_express
        '
        Me.RichTextBox_express.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox_express.BackColor = System.Drawing.Color.White
        Me.RichTextBox_express.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox_express.ContextMenuStrip = Me.ContextMenuStrip13
        Me.RichTextBox_express.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RichTextBox_express.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.RichTextBox_express.Location = New System.Drawing.Point(315, 0)
        Me.RichTextBox_express.Name = "RichTextBox_express"
        Me.RichTextBox_express.Size = New System.Drawing.Size(291, 488)
        Me.RichTextBox_express.TabIndex = 7
        Me.RichTextBox_express.Text = ""
        Me.RichTextBox_express.Visible = False
        '
        'Button_Matrix
        '
        Me.Button_Matrix.FlatAppearance.BorderSize = 0
        Me.Button_Matrix.FlatAppearance.MouseDownBackColor = System.Drawing.Color.RosyBrown
        Me.Button_Matrix.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.Button_Matrix.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Matrix.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button_Matrix.ForeColor = System.Drawing.Color.Black
        Me.Button_Matrix.Location = New System.Drawing.Point(25, 0)
        Me.Button_Matrix.Name = "Button_Matrix"
        Me.Button_Matrix.Size = New System.Drawing.Size(90, 40)
        Me.Button_Matrix.TabIndex = 8
        Me.Button_Matrix.Text = "矩阵运算"
        Me.Button_Matrix.UseVisualStyleBackColor = True
        '
        'Button_Express
        '
        Me.Button_Express.FlatAppearance.BorderSize = 0
        Me.Button_Express.FlatAppearance.MouseDownBackColor = System.Drawing.Color.RosyBrown
        Me.Button_Express.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.Button_Express.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Express.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button_Express.ForeColor = System.Drawing.Color.Black
        Me.Button_Express.Location = New System.Drawing.Point(115, 0)
        Me.Button_Express.Name = "Button_Express"
        Me.Button_Express.Size = New System.Drawing.Size(90, 40)
        Me.Button_Express.TabIndex = 9
        Me.Button_Express.Text = "算式解析"
        Me.Button_Express.UseVisualStyleBackColor = True
        '
        'RichTextBox3
        '
        Me.RichTextBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RichTextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox3.ContextMenuStrip = Me.ContextMenuStrip11
        Me.RichTextBox3.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.RichTextBox3.Location = New System.Drawing.Point(0, 40)
        Me.RichTextBox3.Name = "RichTextBox3"
        Me.RichTextBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RichTextBox3.Size = New System.Drawing.Size(25, 660)
        Me.RichTextBox3.TabIndex = 10
        Me.RichTextBox3.Text = ""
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
        Me.Button_Close.Location = New System.Drawing.Point(860, 0)
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.Size = New System.Drawing.Size(40, 40)
        Me.Button_Close.TabIndex = 12
        Me.Button_Close.Text = "X"
        Me.Button_Close.UseVisualStyleBackColor = True
        '
        'Button_Max
        '
        Me.Button_Max.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Max.FlatAppearance.BorderSize = 0
        Me.Button_Max.FlatAppearance.MouseDownBackColor = System.Drawing.Color.RosyBrown
        Me.Button_Max.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.Button_Max.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Max.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button_Max.ForeColor = System.Drawing.Color.Black
        Me.Button_Max.Location = New System.Drawing.Point(820, 0)
        Me.Button_Max.Name = "Button_Max"
        Me.Button_Max.Size = New System.Drawing.Size(40, 40)
        Me.Button_Max.TabIndex = 13
        Me.Button_Max.Text = "口"
        Me.Button_Max.UseVisualStyleBackColor = True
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
        Me.Button_Min.Location = New System.Drawing.Point(780, 0)
        Me.Button_Min.Name = "Button_Min"
        Me.Button_Min.Size = New System.Drawing.Size(40, 40)
        Me.Button_Min.TabIndex = 14
        Me.Button_Min.Text = "—"
        Me.Button_Min.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(264, 123)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(160, 28)
        Me.ListBox1.TabIndex = 15
        Me.ListBox1.Visible = False
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 12
        Me.ListBox2.Location = New System.Drawing.Point(242, 26)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(160, 28)
        Me.ListBox2.TabIndex = 16
        Me.ListBox2.Visible = False
        '
        'Button_topan
        '
        Me.Button_topan.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_topan.FlatAppearance.BorderSize = 0
        Me.Button_topan.FlatAppearance.MouseDownBackColor = System.Drawing.Color.RosyBrown
        Me.Button_topan.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.Button_topan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_topan.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button_topan.ForeColor = System.Drawing.Color.Black
        Me.Button_topan.Location = New System.Drawing.Point(740, 0)
        Me.Button_topan.Name = "Button_topan"
        Me.Button_topan.Size = New System.Drawing.Size(40, 40)
        Me.Button_topan.TabIndex = 18
        Me.Button_topan.Text = "☂"
        Me.Button_topan.UseVisualStyleBackColor = True
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        '
        'Panel_Key
        '
        Me.Panel_Key.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_Key.Controls.Add(Me.Button3)
        Me.Panel_Key.Controls.Add(Me.Button2)
        Me.Panel_Key.Location = New System.Drawing.Point(477, 577)
        Me.Panel_Key.Name = "Panel_Key"
        Me.Panel_Key.Size = New System.Drawing.Size(423, 123)
        Me.Panel_Key.TabIndex = 19
        '
        'Button3
        '
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightGray
        Me.Button3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.Button3.ForeColor = System.Drawing.Color.Black
        Me.Button3.Location = New System.Drawing.Point(330, 91)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(93, 32)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "Enter"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightGray
        Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(390, 31)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(33, 63)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "←"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label_Jiantou
        '
        Me.Label_Jiantou.AutoSize = True
        Me.Label_Jiantou.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label_Jiantou.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label_Jiantou.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label_Jiantou.ForeColor = System.Drawing.Color.Maroon
        Me.Label_Jiantou.Location = New System.Drawing.Point(0, 76)
        Me.Label_Jiantou.Name = "Label_Jiantou"
        Me.Label_Jiantou.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label_Jiantou.Size = New System.Drawing.Size(25, 16)
        Me.Label_Jiantou.TabIndex = 20
        Me.Label_Jiantou.Text = "→"
        '
        'RichTextBox_HighlightFunction
        '
        Me.RichTextBox_HighlightFunction.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RichTextBox_HighlightFunction.Location = New System.Drawing.Point(592, 14)
        Me.RichTextBox_HighlightFunction.Name = "RichTextBox_HighlightFunction"
        Me.RichTextBox_HighlightFunction.Size = New System.Drawing.Size(102, 157)
        Me.RichTextBox_HighlightFunction.TabIndex = 21
        Me.RichTextBox_HighlightFunction.Text = ""
        Me.RichTextBox_HighlightFunction.Visible = False
        Me.RichTextBox_HighlightFunction.WordWrap = False
        '
        'FormNumber
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ClientSize = New System.Drawing.Size(900, 700)
        Me.ControlBox = False
        Me.Controls.Add(Me.RichTextBox_HighlightFunction)
        Me.Controls.Add(Me.Button_topan)
        Me.Controls.Add(Me.Button_Min)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Button_Max)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Panel_Key)
        Me.Controls.Add(Me.Label_Jiantou)
        Me.Controls.Add(Me.Button_Express)
        Me.Controls.Add(Me.Button_Matrix)
        Me.Controls.Add(Me.RichTextBox_math1)
        Me.Controls.Add(Me.RichTextBox_express)
        Me.Controls.Add(Me.RichTextBox3)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.Color.Transparent
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormNumber"
        Me.Opacity = 0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "科学计算器V5.5"
        Me.ContextMenuStrip13.ResumeLayout(False)
        Me.ContextMenuStrip11.ResumeLayout(False)
        Me.Panel_Key.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
