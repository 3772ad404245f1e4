' Event handlers for the main generator window. ComboBox3 lays out and relabels the option
' controls for the chosen mode, and the check boxes keep Button1's 生成/開発中 state consistent with
' that mode. Button1 reads the spinners and radio buttons, then either calls one generator routine
' or writes a notice into TextBox1. Button2 copies that text to the clipboard and Button4 shows it
' in the single Form3 window. Load has to run first: it reads the saved numbers through Rv and
' creates DrawForm, which Button1 and Button4 both use. Many of the value-change handlers end by
' calling Ck().
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The one Form3 instance, created in Form1_Load and reused by Button1 and Button4 for the rest
    ''' of the session.
    ''' </summary>
    Dim DrawForm As Form3
    ''' <summary>
    ''' Stays 0 until Button4 first calls Show, so that first click shows the window and later
    ''' clicks only make it visible and refresh it.
    ''' </summary>
    Dim Form3_Open As Integer
    ''' <summary>
    ''' 0 while the form is being built and loaded, 1 after Load; Ck() acts only at 1.
    ''' </summary>
    Dim Formload As Integer
    ''' <summary>
    ''' Binds the ANSI entry point. The value is written into the StringBuilder, and nSize caps how
    ''' many characters it may receive.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Int32, ByVal lpFileName As String) As Int32

    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown10 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents Label23 As System.Windows.Forms.Label

    ''' <summary>
    ''' Reads the note numbers back from the [Number] section that Form2 writes; a missing file or
    ''' key gives State 0 and "01". The rows are split every two characters.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Each Rv call returns its default when the file or key is absent, so every variable below
        ' always gets a string.
        X_State = Rv("State", "0")
        X0 = Rv("Num0", "01")
        ' Only indices 1 to 4 of the first dimension are filled here, so index 0 is left untouched
        ' by this loop.
        For i As Integer = 1 To 4
            Dim Row1 As String = Rv("Num1-" & i, "010101010101")
            Dim Row3 As String = Rv("Num3-" & i, "010101")
            For j As Integer = 0 To 5
                ' Mid takes the pair that starts at character 2j+1. For "010203040506", j=0 gives
                ' "01" and j=5 gives "06". If a stored row is only eight characters long, j=4 and
                ' j=5 return "".
                X1(i, j) = Mid(Row1, 2 * j + 1, 2)
            Next
            ' Same slicing as above but only three pairs, so a Num3 row needs six characters to
            ' fill every slot.
            For j As Integer = 0 To 2
                X3(i, j) = Mid(Row3, 2 * j + 1, 2)
            Next
        Next
        For i As Integer = 1 To 7
            X2(i) = Rv("Num2-" & i, "01")
        Next

        ComboBox1.SelectedItem = "4"
        ' This runs while Formload is still 0, so the mode layout it triggers through
        ' ComboBox3_SelectedIndexChanged does not yet start Ck() work.
        ComboBox3.SelectedIndex = 0
        DrawForm = New Form3
        ' The flag is raised only after DrawForm exists and all values are read, and the explicit
        ' Ck() that follows makes one full run with that state in place.
        Formload = 1
        Ck()
    End Sub

    ''' <summary>
    ''' Reads one key of the [Number] section of RandomBMS.ini next to the executable.
    ''' </summary>
    Public Function Rv(ByVal KEY As String, ByVal DEF As String) As String 'iniファイル読み込み
        ' StartupPath is the executable's folder, so the file is found regardless of the current
        ' working directory.
        Dim ininame As String = Application.StartupPath + "\RandomBMS.ini"
        Dim V As New System.Text.StringBuilder(256)
        ' V.Capacity passes 256, so a longer stored value comes back cut off. The return count is
        ' ignored and the text is read straight from the buffer.
        GetPrivateProfileString("Number", KEY, DEF, V, V.Capacity, ininame)
        Rv = V.ToString
    End Function

    ''' <summary>
    ''' The preview cancels its own closing while The_End is 0, and that would cancel this one too.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Set before the preview's own closing handler sees it. Forcing Cancel to False lets the
        ' whole close go ahead.
        The_End = 1
        e.Cancel = False
    End Sub

    ''' <summary>
    ''' Index 0 is 通常モード, 1 is 階段モード and 2 is 交互モード. Each branch moves, resizes and relabels the
    ''' same shared spinners and labels, so every branch must reset everything the others change.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        If ComboBox3.SelectedIndex = 0 Then
            Button1.Text = "生成"
            Button1.Enabled = True
            Label12.Text = "通常モード"
            Label12.ForeColor = Color.Black
            ' Enables one more spinner per beat in the group. RadioButton1 leaves only
            ' NumericUpDown4 active.
            If RadioButton1.Checked Then
                NumericUpDown5.Enabled = False
                NumericUpDown6.Enabled = False
                NumericUpDown7.Enabled = False
            ElseIf RadioButton2.Checked Then
                NumericUpDown5.Enabled = True
                NumericUpDown6.Enabled = False
                NumericUpDown7.Enabled = False
            ElseIf RadioButton3.Checked Then
                NumericUpDown5.Enabled = True
                NumericUpDown6.Enabled = True
                NumericUpDown7.Enabled = False
            Else
                NumericUpDown5.Enabled = True
                NumericUpDown6.Enabled = True
                NumericUpDown7.Enabled = True
            End If
            GroupBox3.Text = "1グループのビート数"
            RadioButton11.Visible = False
            RadioButton12.Visible = False
            RadioButton13.Visible = False
            ' Checking RadioButton1 raises the shared radio handler. With index 0 already set,
            ' that handler disables NumericUpDown5 to 7 again, whatever the block above enabled.
            RadioButton1.Checked = True
            GroupBox5.Text = "1グループのノーツ数"
            NumericUpDown4.Location = New Point(26, 48)
            NumericUpDown5.Location = New Point(138, 48)
            NumericUpDown6.Location = New Point(250, 48)
            NumericUpDown7.Location = New Point(362, 48)
            NumericUpDown4.Size = New Size(78, 23)
            NumericUpDown5.Size = New Size(78, 23)
            NumericUpDown6.Size = New Size(78, 23)
            NumericUpDown7.Size = New Size(78, 23)
            Label5.Location = New Point(55, 26)
            Label6.Location = New Point(166, 26)
            Label7.Location = New Point(277, 26)
            Label8.Location = New Point(388, 26)
            Label5.Visible = True
            Label6.Visible = True
            Label7.Visible = True
            Label8.Visible = True
            CheckBox1.Text = "縦連許可"
            CheckBox1.Location = New Point(388, 86)
            GroupBox5.Size = New Size(466, 108)
            GroupBox8.Visible = False
            Label16.Visible = False
            Label17.Visible = False
            Label18.Visible = False
            Label19.Visible = False
            Label20.Visible = False
            Label21.Visible = False
            ' The ranges are set before the values are reset, so a value of 0 lies inside the
            ' range when it is written.
            NumericUpDown4.Minimum = 0
            NumericUpDown4.Maximum = 3
            NumericUpDown5.Minimum = 0
            NumericUpDown5.Maximum = 6
            NumericUpDown7.Minimum = 0
            NumericUpDown7.Maximum = 6
            NumericUpDown5.Value = 0
            NumericUpDown6.Value = 0
            NumericUpDown7.Value = 0
        ElseIf ComboBox3.SelectedIndex = 1 Then
            ' This uses CheckBox1's state from before it is cleared further down. Clearing it
            ' raises CheckBox1_CheckedChanged, which recomputes Button1 from CheckBox5 alone.
            If CheckBox1.Checked = True Then
                Button1.Text = "開発中"
                Button1.Enabled = False
            ElseIf CheckBox5.Checked Then
                Button1.Text = "開発中"
                Button1.Enabled = False
            Else
                Button1.Text = "生成"
                Button1.Enabled = True
            End If
            Label12.Text = "階段モード"
            Label12.ForeColor = Color.Red
            GroupBox3.Text = "スタートするレーン"
            RadioButton11.Visible = True
            RadioButton12.Visible = True
            RadioButton13.Visible = True
            GroupBox5.Text = "1ビートのノーツ数・間隔・最低連続数・(ノーツ番号の)ビート数"
            NumericUpDown4.Location = New Point(21, 25)
            NumericUpDown4.Size = New Size(68, 23)
            NumericUpDown5.Enabled = True
            NumericUpDown5.Location = New Point(21, 61)
            NumericUpDown5.Size = New Size(68, 23)
            NumericUpDown6.Enabled = True
            NumericUpDown6.Location = New Point(211, 25)
            NumericUpDown6.Size = New Size(58, 23)
            NumericUpDown7.Enabled = True
            NumericUpDown7.Location = New Point(211, 55)
            NumericUpDown7.Size = New Size(58, 23)
            Label5.Visible = False
            Label6.Visible = False
            Label7.Visible = False
            Label8.Visible = False
            CheckBox1.Checked = False
            CheckBox1.Text = "転回する"
            CheckBox1.Location = New Point(236, 86)
            GroupBox5.Size = New Size(316, 108)
            GroupBox8.Visible = True
            ' Raising the minimum to 1 lifts a value of 0 left over from normal mode, so the test
            ' below then reads 1.
            NumericUpDown4.Minimum = 1
            NumericUpDown4.Maximum = 3
            Label16.Visible = True
            Label16.Text = "ノーツ"
            Label16.Location = New Point(95, 34)
            NumericUpDown5.Minimum = 0
            ' The cap on NumericUpDown5 depends on NumericUpDown4 at the moment of the switch. A
            ' value of 1 allows only 0 and disables the spinner, 2 allows 0 to 4, and 3 allows 0
            ' to 1.
            If NumericUpDown4.Value = 1 Then
                NumericUpDown5.Enabled = False
                NumericUpDown5.Maximum = 0
            ElseIf NumericUpDown4.Value = 2 Then
                NumericUpDown5.Enabled = True
                NumericUpDown5.Maximum = 4
            Else
                NumericUpDown5.Enabled = True
                NumericUpDown5.Maximum = 1
            End If
            NumericUpDown5.Value = 0
            Label17.Visible = True
            Label17.Text = "レーンおき"
            Label17.Location = New Point(95, 70)
            Label18.Visible = True
            Label18.Text = "最低"
            Label18.Location = New Point(177, 34)
            Label19.Visible = True
            Label19.Text = "連続"
            Label19.Location = New Point(275, 34)
            NumericUpDown7.Minimum = 1
            NumericUpDown7.Maximum = 4
            Label20.Visible = True
            Label20.Text = "1グループ"
            Label20.Location = New Point(157, 64)
            Label21.Visible = True
            Label21.Text = "ビート"
            Label21.Location = New Point(275, 64)
        ElseIf ComboBox3.SelectedIndex = 2 Then
            ' Button1 is always disabled in this mode, whatever the check boxes show.
            Button1.Text = "開発中"
            Button1.Enabled = False
            Label12.Text = "交互モード"
            Label12.ForeColor = Color.Blue
            GroupBox3.Text = "1グループのビート数"
            RadioButton11.Visible = False
            RadioButton12.Visible = False
            RadioButton13.Visible = False
            ' With index 2 the radio handler leaves the spinners alone, so the lines below disable
            ' them explicitly.
            RadioButton1.Checked = True
            NumericUpDown5.Enabled = False
            NumericUpDown6.Enabled = False
            NumericUpDown7.Enabled = False
            GroupBox5.Text = "1グループのノーツ数"
            NumericUpDown4.Location = New Point(14, 48)
            NumericUpDown5.Location = New Point(88, 48)
            NumericUpDown6.Location = New Point(162, 48)
            NumericUpDown7.Location = New Point(236, 48)
            NumericUpDown4.Size = New Size(68, 23)
            NumericUpDown5.Size = New Size(68, 23)
            NumericUpDown6.Size = New Size(68, 23)
            NumericUpDown7.Size = New Size(68, 23)
            Label5.Location = New Point(39, 26)
            Label6.Location = New Point(113, 26)
            Label7.Location = New Point(187, 26)
            Label8.Location = New Point(261, 26)
            Label5.Visible = True
            Label6.Visible = True
            Label7.Visible = True
            Label8.Visible = True
            CheckBox1.Text = "縦連許可"
            CheckBox1.Location = New Point(236, 86)
            GroupBox8.Visible = True
            Label16.Visible = False
            Label17.Visible = False
            Label18.Visible = False
            Label19.Visible = False
            Label20.Visible = False
            Label21.Visible = False
            NumericUpDown4.Minimum = 0
            NumericUpDown4.Maximum = 3
            NumericUpDown5.Minimum = 0
            NumericUpDown5.Maximum = 6
            NumericUpDown7.Minimum = 0
            NumericUpDown7.Maximum = 6
            NumericUpDown5.Value = 0
            NumericUpDown6.Value = 0
            NumericUpDown7.Value = 0
        End If

        ' This applies the same rule as CheckBox6_CheckedChanged. After a switch back to normal
        ' mode, having both CheckBox1 and CheckBox6 ticked still blocks generation.
        If ComboBox3.SelectedIndex = 0 Then
            If CheckBox1.Checked And CheckBox6.Checked Then
                Button1.Text = "開発中"
                Button1.Enabled = False
            End If
        End If

        Ck()

    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            Label11.ForeColor = System.Drawing.Color.Black
            TextBox3.Enabled = True
        Else
            Label11.ForeColor = System.Drawing.Color.Silver
            TextBox3.Enabled = False
        End If
        Ck()
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Ck()
    End Sub

    ''' <summary>
    ''' When ticked, generation is blocked outside normal mode. When cleared in normal mode, Button1
    ''' is re-enabled.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            CheckBox7.Enabled = True
            CheckBox7.ForeColor = Color.Black
            TextBox4.Enabled = True
            If ComboBox3.SelectedIndex <> 0 Then
                Button1.Text = "開発中"
                Button1.Enabled = False
            End If
        Else
            CheckBox7.Enabled = False
            CheckBox7.ForeColor = Color.Silver
            TextBox4.Enabled = False
            If ComboBox3.SelectedIndex = 0 Then
                Button1.Text = "生成"
                Button1.Enabled = True
            End If
        End If

        Ck()

    End Sub

    Private Sub NumericUpDown8_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown8.ValueChanged
        Ck()
    End Sub

    Private Sub NumericUpDown9_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown9.ValueChanged
        Ck()
    End Sub

    Private Sub NumericUpDown10_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown10.ValueChanged
        ' Shows the complement of the spinner, so a value of 30 displays 70. Ck() is not called
        ' here.
        Label15.Text = 100 - NumericUpDown10.Value
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim NP1 As Integer = Convert.ToInt32(NumericUpDown4.Value)
        Dim NP2 As Integer = Convert.ToInt32(NumericUpDown5.Value)
        Dim NP3 As Integer = Convert.ToInt32(NumericUpDown6.Value)
        Dim NP4 As Integer = Convert.ToInt32(NumericUpDown7.Value)
        ' PP stays 0 if no radio button is checked. In that case no branch below writes anything
        ' and TextBox1 stays empty.
        Dim PP As Integer
        If RadioButton1.Checked Then
            PP = 1
        ElseIf RadioButton2.Checked Then
            PP = 2
        ElseIf RadioButton3.Checked Then
            PP = 3
        ElseIf RadioButton4.Checked Then
            PP = 4
        End If

        ' Zeroes the counts for beats beyond the group size, so values left in disabled spinners
        ' never reach a generator.
        If PP = 1 Then
            NP2 = 0
            NP3 = 0
            NP4 = 0
        ElseIf PP = 2 Then
            NP3 = 0
            NP4 = 0
        ElseIf PP = 3 Then
            NP4 = 0
        End If

        ' Cleared first, so any branch that produces nothing leaves it empty. Button2 and Button4
        ' then do nothing.
        TextBox1.Text = ""
        If ComboBox3.SelectedIndex = 0 Then
            ' CheckBox5, CheckBox1 and CheckBox6 select the generator family. Each of the six
            ' branches checks the full combination, and any mix that includes CheckBox6 with
            ' another box falls through to the notice in Else.
            If CheckBox5.Checked = False And CheckBox1.Checked = False And CheckBox6.Checked = False Then
                If PP = 1 Then
                    Beats_1(NP1)
                ElseIf PP = 2 Then
                    Beats_2(NP1, NP2)
                ElseIf PP = 3 Then
                    Beats_3(NP1, NP2, NP3)
                ElseIf PP = 4 Then
                    Beats_4(NP1, NP2, NP3, NP4)
                End If
            ElseIf CheckBox5.Checked = True And CheckBox1.Checked = False And CheckBox6.Checked = False Then
                If PP = 1 Then
                    Beats_1_Bass(NP1)
                ElseIf PP = 2 Then
                    ' Unused beat counts are passed as 0, and the third argument carries the group
                    ' size.
                    Beats_2_andover_Bass(NP1, NP2, 2, 0, 0)
                ElseIf PP = 3 Then
                    Beats_2_andover_Bass(NP1, NP2, 3, NP3, 0)
                ElseIf PP = 4 Then
                    Beats_2_andover_Bass(NP1, NP2, 4, NP3, NP4)
                End If
            ElseIf CheckBox5.Checked = False And CheckBox1.Checked = True And CheckBox6.Checked = False Then
                If PP = 1 Then
                    Beats_1_Tateren(NP1)
                ElseIf PP = 2 Then
                    Beats_2_Tateren(NP1, NP2)
                ElseIf PP = 3 Then
                    Beats_3_Tateren(NP1, NP2, NP3)
                ElseIf PP = 4 Then
                    Beats_4_Tateren(NP1, NP2, NP3, NP4)
                End If
            ElseIf CheckBox5.Checked = True And CheckBox1.Checked = True And CheckBox6.Checked = False Then
                If PP = 1 Then
                    TextBox1.Text = "開発中です..."
                ElseIf PP = 2 Then
                    TextBox1.Text = "開発中です..."
                ElseIf PP = 3 Then
                    TextBox1.Text = "開発中です..."
                ElseIf PP = 4 Then
                    TextBox1.Text = "開発中です..."
                End If
            ElseIf CheckBox5.Checked = False And CheckBox1.Checked = False And CheckBox6.Checked = True Then
                If PP = 1 Then
                    ' The group size goes first, followed by all four counts, with 0 for beats
                    ' beyond it.
                    Beats_Uniform(1, NP1, 0, 0, 0)
                ElseIf PP = 2 Then
                    Beats_Uniform(2, NP1, NP2, 0, 0)
                ElseIf PP = 3 Then
                    Beats_Uniform(3, NP1, NP2, NP3, 0)
                ElseIf PP = 4 Then
                    Beats_Uniform(4, NP1, NP2, NP3, NP4)
                End If
            Else
                If PP = 1 Then
                    TextBox1.Text = "開発中です..."
                ElseIf PP = 2 Then
                    TextBox1.Text = "開発中です..."
                ElseIf PP = 3 Then
                    TextBox1.Text = "開発中です..."
                ElseIf PP = 4 Then
                    TextBox1.Text = "開発中です..."
                End If
            End If
        ElseIf ComboBox3.SelectedIndex = 1 Then

            If CheckBox5.Checked = False And CheckBox6.Checked = False Then
                ' The spinners are read again here rather than taking NP2 and NP3, so the
                ' radio-based zeroing above does not affect this mode.
                Staircase(NP1, Convert.ToInt32(NumericUpDown5.Value), Convert.ToInt32(NumericUpDown6.Value))
            ElseIf CheckBox5.Checked = True And CheckBox6.Checked = False Then
                TextBox1.Text = "開発中です..."
            Else
                TextBox1.Text = "※階段は均等化できません"
            End If

        End If

        Dim Form3_Real As Integer = 0
        Dim fm As Form
        ' Checks whether a Form3 is open, rather than relying on Form3_Open, so nothing is pushed
        ' to the preview unless it is open now.
        For Each fm In Application.OpenForms
            If TypeName(fm) = "Form3" Then Form3_Real = 1
        Next
        If Form3_Real = 1 Then
            DrawForm.Owner = Me
            NT = TextBox1.Text
            Bar_Start_Integer = Convert.ToInt32(NumericUpDown2.Value)
            ' The range is inclusive: a start of 5 and a count of 4 give bars 5 to 8.
            Bar_End_Integer = Convert.ToInt32(NumericUpDown2.Value) + Convert.ToInt32(NumericUpDown3.Value) - 1
            DrawForm.Refreshing()
        End If

    End Sub

    ''' <summary>
    ''' Returns n choose r and also stores it in l. Using r = n - r when r is the larger part
    ''' shortens both loops. For C(5,3), r becomes 2, a = 4·5 = 20, b = 1·2 = 2, and the result is
    ''' 10. With r = 0 neither loop runs, so the result is 1.
    ''' </summary>
    Public Function C(ByVal n As Integer, ByVal r As Integer, ByRef l As Integer) As Integer
        If r > n - r Then
            r = n - r
        End If
        Dim i As Integer
        ' The Decimal accumulators let the partial products exceed the Integer range before the
        ' division brings the result back down.
        Dim a As Decimal = 1
        Dim b As Decimal = 1
        For i = n - r + 1 To n
            a *= i
        Next
        For i = 1 To r
            b *= i
        Next
        C = CInt(a / b)
        l = C
    End Function

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If TextBox1.Text = "" Then Exit Sub

        TextBox1.Focus()
        Clipboard.SetText(TextBox1.Text)
        ' i counts every retry on both paths. Odd values retry with SetText and even values with
        ' TextBox1.Copy, and each failed check adds one.
        Dim i As Integer = 1
        Do
            Try
                If Clipboard.GetText = TextBox1.Text Then
                    MsgBox("コピーしました")
                    Exit Do
                Else
                    If i Mod 2 = 1 Then
                        Clipboard.SetText(TextBox1.Text)
                    Else
                        TextBox1.Copy()
                    End If
                    i += 1
                End If
            Catch ex As Exception
                ' An exception also adds one to i. Once exceptions and failed checks together push
                ' i past 3 inside this block, the エラー1 message ends the loop.
                TextBox1.Copy()
                i += 1
                If i > 3 Then
                    MsgBox("コピーできませんでした (エラー1)")
                    Exit Do
                End If
            End Try
            ' With no exceptions, the tenth failed check brings i to 11 and ends the loop with
            ' エラー2.
            If i > 10 Then
                MsgBox("コピーできませんでした (エラー2)")
                Exit Do
            End If
        Loop
        Button2.Focus()
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim f2 As New Form2
        ' ShowDialog blocks until Form2 closes, with this form as its owner.
        f2.ShowDialog(Me)
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        If TextBox1.Text = "" Then Exit Sub
        If Form3_Open = 0 Then
            ' Show(Me) makes this form the owner of the preview on first use.
            DrawForm.Show(Me)
            Form3_Open = 1
        Else
            DrawForm.Owner = Me
            DrawForm.Visible = True
            DrawForm.Refreshing()
        End If
    End Sub

    Private Sub CheckBox6_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox6.CheckedChanged
        If CheckBox6.Checked = True Then
            Label23.ForeColor = Color.Black
        Else
            Label23.ForeColor = Color.Silver
        End If
        ' Only normal mode is affected: ticking CheckBox1 and CheckBox6 together blocks
        ' generation, matching the Else branch in Button1_Click.
        If ComboBox3.SelectedIndex = 0 Then
            If CheckBox1.Checked = True And CheckBox6.Checked = True Then
                Button1.Text = "開発中"
                Button1.Enabled = False
            Else
                Button1.Text = "生成"
                Button1.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' In staircase mode CheckBox1 is 転回する, which has no generator; elsewhere this applies the
    ''' CheckBox6 rule.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If ComboBox3.SelectedIndex = 1 Then
            If CheckBox1.Checked Or CheckBox5.Checked Then
                Button1.Text = "開発中"
                Button1.Enabled = False
            Else
                Button1.Text = "生成"
                Button1.Enabled = True
            End If
        Else
            ' In 交互モード the called handler leaves Button1 unchanged, since it acts only at index 0,
            ' so the button stays disabled there.
            CheckBox6_CheckedChanged(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' In normal mode the group size enables the spinners of its beats, as the mode change does.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged, RadioButton4.CheckedChanged
        If ComboBox3.SelectedIndex = 0 Then
            ' Same enabling rule as the normal-mode layout, e.g. RadioButton3 enables
            ' NumericUpDown5 and 6 and disables 7. In other modes the spinners keep whatever the
            ' mode layout set.
            NumericUpDown5.Enabled = RadioButton2.Checked Or RadioButton3.Checked Or RadioButton4.Checked
            NumericUpDown6.Enabled = RadioButton3.Checked Or RadioButton4.Checked
            NumericUpDown7.Enabled = RadioButton4.Checked
        End If
        Ck()
    End Sub

    ''' <summary>
    ''' A single shared handler for all these controls, whose only job is to rerun Ck() after any of
    ''' them changes.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown1.ValueChanged, NumericUpDown2.ValueChanged, NumericUpDown3.ValueChanged, NumericUpDown4.ValueChanged, NumericUpDown5.ValueChanged, NumericUpDown6.ValueChanged, NumericUpDown7.ValueChanged, ComboBox1.SelectedIndexChanged, RadioButton5.CheckedChanged, RadioButton6.CheckedChanged, RadioButton7.CheckedChanged, RadioButton8.CheckedChanged, RadioButton9.CheckedChanged, RadioButton10.CheckedChanged
        Ck()
    End Sub

End Class
