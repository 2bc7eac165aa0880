' Declares the controls and shared settings of a calculator form: two context menus with edit
' items, a set of menu items, two rich text boxes and a matrix button, plus public state such as
' highlight colors, history text, zero thresholds, stored matrices, complex values and the last
' result Ans. Controls are declared Friend WithEvents so event handlers can attach through Handles
' clauses. The constructor builds the controls, and Dispose releases the component container
' before the base form tears down.
Imports System.Threading
Imports Calculator.Language
Imports Calculator.Form1
Imports Calculator.Function_Plural

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these are WithEvents fields, assigning a new object to one moves its Handles-bound
    ''' event handlers to that object.
    ''' </summary>
    Friend WithEvents ContextMenuStrip11 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 粘贴ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 复制ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 剪切ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全选ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 清空ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The menu is numbered 13 while its items carry the suffix 12; keep these names as they stand,
    ''' since handlers bind to them by name.
    ''' </summary>
    Friend WithEvents ContextMenuStrip13 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 粘贴ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 复制ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 剪切ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全选ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 清空ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 在线科学计算ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WolframToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 关于本程序ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 关于本程序ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 导入ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 导出ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 显示全部变量ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 清空全部变量ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 导入ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 导出ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 清空变量ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 显示全部变量ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tool_Plugin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 添加ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MathWorldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Two rich text boxes, so text colors can be applied to parts of the content rather than to
    ''' the whole control.
    ''' </summary>
    Friend WithEvents RichTextBox_math1 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox_express As System.Windows.Forms.RichTextBox
    Friend WithEvents Button_Matrix As System.Windows.Forms.Button

    '自动补齐后缀括号
    Private ObjForma As Form
    '是否使用补齐后缀括号
    Private IsUseCov As Boolean
    '箭头位置
    Public ArrowTop As Integer = 40
    '高亮颜色
    Public HighlightF As Color = Color.DarkRed
    ''' <summary>
    ''' Along with HighlightF and HighlightN, this color is a default that other code may replace at
    ''' run time, since all three are Public.
    ''' </summary>
    Public HighlightC As Color = Color.Red
    Public HighlightN As Color = Color.DarkGreen
    ''' <summary>
    ''' Starts True, so highlighting is on until it is switched off.
    ''' </summary>
    Public IsHighlightF As Boolean = True
    ''' <summary>
    ''' Both strings start as Nothing, not empty, until something is first assigned.
    ''' </summary>
    Public History, HistoryPlural As String  '历史运行记录
    Public RunCodeFunction As String
    Public ApplicationDirectoryName As String
    ''' <summary>
    ''' 0.0000000000000001 equals 1E-16; it is a threshold applied together with the
    ''' PluralZeroIsOpen switch.
    ''' </summary>
    Public PluralZero As Double = 0.0000000000000001  '复数计算器判定为0条件
    Public MatrixZero As Double = 0.0000000000000001  '矩阵计算器判定为0条件
    ''' <summary>
    ''' False by default, so the PluralZero threshold stays off until this is set; MatrixZeroIsOpen
    ''' does the same for MatrixZero.
    ''' </summary>
    Public PluralZeroIsOpen As Boolean = False  '复数计算器是否开启默认为0关闭
    Public MatrixZeroIsOpen As Boolean = False  '矩阵计算器是否开启默认为0关闭
    Public LoadOrCloseTime As Integer = 1664  '加载动画调用次数
    Friend IsDispConstant As Boolean '是否在命令行输出常数计算结果
    Private CodePath As String  '用户存储代码的文件路径(默认为桌面)
    ''' <summary>
    ''' In VB the bound is the upper index, so Math1(0) starts with exactly one element at index 0.
    ''' </summary>
    Public Math1(0) As Matrix '矩阵结构数组
    ''' <summary>
    ''' Bounds (1, 0) give a 2-by-1 array: rows 0 and 1, one column.
    ''' </summary>
    Public SymsMath(1, 0) As String  '符号变量矩阵
    ''' <summary>
    ''' Kept as a string, so before any calculation the previous result reads "0".
    ''' </summary>
    Public Ans As String = "0" '上一次的运算结果
    ''' <summary>
    ''' Late-bound Object that stays Nothing until something assigns it.
    ''' </summary>
    Private Matlab As Object = Nothing  'Matlab全局对象 
    Public PluralRunData(0) As Plural  '复数存储
    ''' <summary>
    ''' Created by the field initializer, which runs before the constructor body.
    ''' </summary>
    Public Run_Function As New ClassMatrix

    Private PopLength As Integer
    Private PopStart As Integer
    Private PopIsTrue As Boolean = False
    Private FunctionPlurlName As String
    Private FunctinoNameVar As String
    Private OldCursor As Cursor
    Private CursorPoint As Point

    ''' <summary>
    ''' InitializeComponent must run first; until then every control field above is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally ensures the base form is disposed even if disposing the components throws.
        Try
            ' components can be Nothing when no component was ever added to a container, so it is
            ' checked first.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
