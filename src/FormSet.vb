''' <summary>
''' Settings window that reads the main form FormNumber's current font, colours, opacity, topmost,
''' keypad, word-wrap, history and highlight state into its controls on Load, then writes each
''' change straight back to FormNumber as the user edits it, with no OK or Cancel step. Load first
''' sets Me.Left to -1 as a flag so that SetFont ignores the SelectedIndexChanged events raised
''' while the combo boxes are filled. The final centring moves Left off -1 and turns SetFont on.
''' Several colour buttons use their own BackColor as the stored value that the next ColorDialog
''' starts from.
''' </summary>
Public Class FormSet
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' The base handler must run first so that m.Result holds its answer before it is checked
        ' and possibly swapped.
        MyBase.WndProc(m)
        If (m.Msg = 132) And (m.Result = 1) Then
            m.Result = 2
        End If
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        ' FormNumber is told before Dispose, while this form is still a live object it can use.
        FormNumber.CloseForm2(Me)
        Me.Dispose()
    End Sub

    Private Sub Button_Min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Min.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub FormSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Makes this window match the main form's background colour before any controls are read.
        FormNumber.SetApplicationBackColorCall(Me, FormNumber.BackColor)
        ' Any value other than -1 makes SetFont apply fonts, so this must come before the combo
        ' boxes get their SelectedIndex.
        Me.Left = -1

        Dim font1 As Font = FormNumber.RichTextBox_math1.Font
        Dim i As Integer = 0
        Dim ff As FontFamily

        ' The combo gets every installed family in enumeration order, so the counter i equals the
        ' item index and the current family is selected by position.
        For Each ff In FontFamily.Families
            ComboBox_Font.Items.Add(ff.Name)
            If font1.FontFamily.Name = ff.Name Then
                ComboBox_Font.SelectedIndex = i
            End If
            i += 1
        Next
        ' Items are "1" to "72" in order, so an entry's index is its size minus one, and SetFont
        ' relies on that.
        For i = 1 To 72
            ComboBox_FontSize.Items.Add(i.ToString())
        Next
        ' Size is a Single; its whole part picks the entry, so 10.5pt shows as "10". Sizes above
        ' 72 show as "72".
        ComboBox_FontSize.SelectedIndex = Math.Min(CInt(Math.Floor(font1.Size)), 72) - 1

        ' Shape indices are 0 regular, 1 italic, 2 bold, 3 bold italic, the same mapping SetFont
        ' turns back into a FontStyle.
        If font1.Italic Then
            If font1.Bold Then
                ComboBox_FontShape.SelectedIndex = 3
            Else
                ComboBox_FontShape.SelectedIndex = 1
            End If
        ElseIf font1.Bold Then
            ComboBox_FontShape.SelectedIndex = 2
        Else
            ComboBox_FontShape.SelectedIndex = 0
        End If


        Button_FontColor.BackColor = FormNumber.RichTextBox_math1.ForeColor
        Label_Show.ForeColor = Button_FontColor.BackColor
        Label_Show.Font = font1
        ' Keeps the preview label centred on the point (100, 100) of its container whatever the
        ' font size.
        Label_Show.Left = 100 - Label_Show.Width / 2
        Label_Show.Top = 100 - Label_Show.Height / 2

        'TabPage2
        Button_ApplicationBack.BackColor = FormNumber.RichTextBox_express.BackColor
        Button_LeftBack.BackColor = FormNumber.Label_Jiantou.BackColor
        Button_Label_JianTou.BackColor = FormNumber.Label_Jiantou.ForeColor
        'TabPage3
        Me.TopMost = FormNumber.TopMost
        CheckBox_WindowTopMax.Checked = Me.TopMost
        If FormNumber.History <> "" Then
            ' CheckBox_History_CheckedChanged is detached meanwhile, so opening this form while
            ' logging is on leaves the history files and their paths as they are.
            RemoveHandler CheckBox_History.CheckedChanged, AddressOf CheckBox_History_CheckedChanged
            CheckBox_History.Checked = True
            AddHandler CheckBox_History.CheckedChanged, AddressOf CheckBox_History_CheckedChanged
        End If
        CheckBox_Key.Checked = FormNumber.Panel_Key.Visible
        CheckBox_Wordwap.Checked = FormNumber.RichTextBox_math1.WordWrap


        '设置位置及大小
        Me.Left = FormNumber.Left + (FormNumber.Width - Me.Width) \ 2
        Me.Top = FormNumber.Top + (FormNumber.Height - Me.Height) \ 2
        If Me.Left < 0 Then
            Me.Left = 0
        End If
        If Me.Top < 0 Then
            Me.Top = 0

        ElseIf Me.Top > Screen.PrimaryScreen().WorkingArea.Height - 200 Then
            Me.Top = 0
        End If
        ' Maps opacity 0..1 onto track values 0..25; for example, 0.8 gives 80 \ 4 = 20, and
        ' TrackBar1_Scroll turns 20 back into 20 / 25 = 0.8.
        TrackBar1.Value = FormNumber.Opacity * 100 \ 4
        Button_ApplactionBackColor.BackColor = FormNumber.BackColor

        ''''''''''颜色控件

        CheckBox_IsHighlightF.Checked = FormNumber.IsHighlightF
        ' CheckedChanged fires only when the value actually changes, so the handler is called
        ' directly to enable and colour the three highlight buttons even when the box already held
        ' this value.
        CheckBox_IsHighlightF_CheckedChanged(Nothing, Nothing)

        ' Setting Value raises ValueChanged, which writes the same value back to FormNumber.
        NumericUpDown_LoadTime.Value = FormNumber.LoadOrCloseTime

        'Load结束
        FormNumber.OpenForm(Me, 1.0)
    End Sub

    Private Sub Button_FunctionColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_FunctionColor.Click
        ' Only the F colour is kept in FormNumber.HighlightF; the dialog starts from it instead of
        ' from the button colour.
        Dim ColorDialogg As New ColorDialog()
        ColorDialogg.Color = FormNumber.HighlightF
        If ColorDialogg.ShowDialog() = DialogResult.OK Then
            FormNumber.HighlightF = ColorDialogg.Color
            Button_FunctionColor.BackColor = ColorDialogg.Color
        End If
    End Sub
    Private Sub Button_ApplicationBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ApplicationBack.Click

        Dim Dialog As New ColorDialog()
        Dialog.Color = Button_ApplicationBack.BackColor
        If Dialog.ShowDialog = DialogResult.OK Then
            Button_ApplicationBack.BackColor = Dialog.Color
            ' One background colour is shared by both rich text boxes and both list boxes on the
            ' main form.
            FormNumber.RichTextBox_math1.BackColor = Dialog.Color
            FormNumber.RichTextBox_express.BackColor = Dialog.Color
            FormNumber.ListBox1.BackColor = Dialog.Color
            FormNumber.ListBox2.BackColor = Dialog.Color
        End If
    End Sub

    Private Sub Button_FontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_FontColor.Click
        Dim Dialog As New ColorDialog()
        Dialog.Color = Button_FontColor.BackColor
        If Dialog.ShowDialog = DialogResult.OK Then
            Button_FontColor.BackColor = Dialog.Color
            FormNumber.RichTextBox_math1.ForeColor = Dialog.Color
            FormNumber.RichTextBox_express.ForeColor = Dialog.Color
            FormNumber.ListBox1.ForeColor = Dialog.Color
            FormNumber.ListBox2.ForeColor = Dialog.Color
            ' The preview label follows the text colour so it shows what the main boxes will look
            ' like.
            Label_Show.ForeColor = Dialog.Color
        End If
    End Sub

    Private Sub SetFont() Handles ComboBox_FontSize.SelectedIndexChanged, ComboBox_Font.SelectedIndexChanged, ComboBox_FontShape.SelectedIndexChanged
        ' Skipped while Load is filling the combo boxes, so opening the form does not re-apply the
        ' current font.
        If Me.Left <> -1 Then
            Try
                Dim ff As FontFamily = Me.Font.FontFamily
                ' Walks the families until one's name equals the selected combo text, and ff keeps
                ' that family.
                For Each ff In FontFamily.Families
                    If ff.Name = ComboBox_Font.SelectedItem Then
                        Exit For
                    End If
                Next
                Dim FS As FontStyle = FontStyle.Regular
                If ComboBox_FontShape.SelectedIndex = 1 Then
                    FS = FontStyle.Italic
                ElseIf ComboBox_FontShape.SelectedIndex = 2 Then
                    FS = FontStyle.Bold
                ElseIf ComboBox_FontShape.SelectedIndex = 3 Then
                    FS = FontStyle.Bold Or FontStyle.Italic
                End If

                ' The size in points is SelectedIndex + 1, so index 9 gives a 10pt font.
                Dim FontNew As New Font(ff, ComboBox_FontSize.SelectedIndex + 1, FS)
                ' The arrow label is hidden and the message queue is pumped around the font
                ' change, then the label is shown again afterwards.
                FormNumber.Label_Jiantou.Hide()
                Application.DoEvents()
                FormNumber.SetFont(FontNew)
                Label_Show.Font = FontNew
                Label_Show.Left = 100 - Label_Show.Width / 2
                Label_Show.Top = 100 - Label_Show.Height / 2
                Application.DoEvents()
                FormNumber.Label_Jiantou.Show()
            Catch ex As Exception
                ' Any failure while building or applying the font ends up here, and the user only
                ' sees a message.
                MessageBox.Show("设置失败")
            End Try
        End If
        ' Runs even when the font step is skipped, so focus comes back to this window after a
        ' combo selection.
        Me.Focus()
    End Sub

    Private Sub CheckBox_WindowTopMax_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_WindowTopMax.CheckedChanged
        FormNumber.TopMost = CheckBox_WindowTopMax.Checked
        ' This window follows the same topmost setting so it does not fall behind the main form.
        Me.TopMost = CheckBox_WindowTopMax.Checked

    End Sub

    Private Sub CheckBox_History_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_History.CheckedChanged
        If CheckBox_History.Checked = True Then
            ' The file names are added without a separator; for a directory string d, the files
            ' are d & "HistoryMatrix.sk" and d & "HistoryPlural.sk".
            Dim path As String = FormNumber.ApplicationDirectoryName
            If My.Computer.FileSystem.DirectoryExists(path) = False Then
                My.Computer.FileSystem.CreateDirectory(path)
            End If
            FormNumber.HistoryPlural = path & "HistoryPlural.sk"
            path = path & "History"
            FormNumber.History = path & "Matrix.sk"
            Dim s As String = FormNumber.HistoryMark()
            ' Appends the text from HistoryMark to both files each time logging is switched on.
            ' Existing contents are kept.
            My.Computer.FileSystem.WriteAllText(FormNumber.History, s, True)
            My.Computer.FileSystem.WriteAllText(FormNumber.HistoryPlural, s, True)
        Else
            ' Clearing the paths turns logging off. Files that were already written stay on disk.
            FormNumber.History = ""
            FormNumber.HistoryPlural = ""
        End If
    End Sub

    Private Sub CheckBox_Wordwap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Wordwap.CheckedChanged
        FormNumber.RichTextBox_math1.WordWrap = CheckBox_Wordwap.Checked
        FormNumber.RichTextBox_express.WordWrap = CheckBox_Wordwap.Checked

        ' Changing word wrap moves the last character, so the arrow label is lined up again with
        ' the end of the text. Button_Matrix.Enabled decides which box is used as the reference.
        If FormNumber.Button_Matrix.Enabled Then
            FormNumber.Label_Jiantou.Top = FormNumber.RichTextBox_math1.GetPositionFromCharIndex(FormNumber.RichTextBox_math1.TextLength).Y + FormNumber.ArrowTop
        Else
            FormNumber.Label_Jiantou.Top = FormNumber.RichTextBox_express.GetPositionFromCharIndex(FormNumber.RichTextBox_express.TextLength).Y + FormNumber.ArrowTop
        End If


        ' Keeps the arrow at Top 40 or below that value's position, whatever the text height.
        If FormNumber.Label_Jiantou.Top < 40 Then
            FormNumber.Label_Jiantou.Top = 40
        End If
    End Sub

    Private Sub CheckBox_Key_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Key.CheckedChanged
        FormNumber.Panel_Key.Visible = CheckBox_Key.Checked
    End Sub

    Private Sub Button_LeftBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_LeftBack.Click
        Dim Dialog As New ColorDialog()
        Dialog.Color = Button_LeftBack.BackColor
        If Dialog.ShowDialog = DialogResult.OK Then
            Button_LeftBack.BackColor = Dialog.Color
            FormNumber.Label_Jiantou.BackColor = Dialog.Color
            ' The arrow label's background and RichTextBox3 always share one colour.
            FormNumber.RichTextBox3.BackColor = Dialog.Color
        End If
    End Sub

    Private Sub Button_Label_JianTou_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Label_JianTou.Click
        Dim Dialog As New ColorDialog()
        Dialog.Color = Button_Label_JianTou.BackColor
        If Dialog.ShowDialog = DialogResult.OK Then
            Button_Label_JianTou.BackColor = Dialog.Color
            FormNumber.Label_Jiantou.ForeColor = Dialog.Color
        End If
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        ' Track value 25 gives full opacity, and 0 makes the main form fully transparent.
        FormNumber.Opacity = TrackBar1.Value / 25
    End Sub

    Private Sub Button_ApplactionBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ApplactionBackColor.Click
        Dim Dialog As New ColorDialog()
        Dialog.Color = Button_ApplactionBackColor.BackColor
        If Dialog.ShowDialog = DialogResult.OK Then
            Button_ApplactionBackColor.BackColor = Dialog.Color
            ' The new colour also goes to this window and its close and minimise buttons, so they
            ' match the main form.
            FormNumber.SetApplicationBackColor(Dialog.Color)
            Me.BackColor = Dialog.Color
            Button_Close.BackColor = Dialog.Color
            Button_Min.BackColor = Dialog.Color
        End If
    End Sub

    Private Sub CheckBox_IsHighlightF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_IsHighlightF.CheckedChanged
        Button_FunctionColor.Enabled = CheckBox_IsHighlightF.Checked
        Button_FunctionN.Enabled = CheckBox_IsHighlightF.Checked
        Button_FunctionC.Enabled = CheckBox_IsHighlightF.Checked
        ' Stored straight away, including during Load, where it writes back the value just read.
        FormNumber.IsHighlightF = CheckBox_IsHighlightF.Checked
        If CheckBox_IsHighlightF.Checked Then
            Button_FunctionN.BackColor = FormNumber.HighlightN
            Button_FunctionC.BackColor = FormNumber.HighlightC
            Button_FunctionColor.BackColor = FormNumber.HighlightF
        Else
            ' When highlighting is off, the colour buttons blend into TabPage2, but FormNumber
            ' keeps the stored highlight colours.
            Button_FunctionN.BackColor = TabPage2.BackColor
            Button_FunctionC.BackColor = TabPage2.BackColor
            Button_FunctionColor.BackColor = TabPage2.BackColor
        End If


    End Sub

    Private Sub Button_FunctionN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_FunctionN.Click
        Dim Dialog As New ColorDialog()
        Dialog.Color = Button_FunctionN.BackColor
        If Dialog.ShowDialog = DialogResult.OK Then
            Button_FunctionN.BackColor = Dialog.Color
            FormNumber.HighlightN = Dialog.Color
        End If

    End Sub

    Private Sub Button_FunctionC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_FunctionC.Click
        Dim Dialog As New ColorDialog()
        Dialog.Color = Button_FunctionC.BackColor
        If Dialog.ShowDialog = DialogResult.OK Then
            Button_FunctionC.BackColor = Dialog.Color
            FormNumber.HighlightC = Dialog.Color
        End If
    End Sub

    Private Sub NumericUpDown_LoadTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown_LoadTime.ValueChanged
        ' Written back as soon as the value changes; the Load-time assignment passes through this
        ' handler too.
        FormNumber.LoadOrCloseTime = NumericUpDown_LoadTime.Value
    End Sub
End Class
