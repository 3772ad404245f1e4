' A dialog that edits the shared note-number settings X_State, X0, X1, X2 and X3, which live
' outside this class. Load copies them into text boxes, and OK copies the boxes back and saves
' them to RandomBMS.ini in the startup folder under section "Number". The owner Form1's ComboBox3
' picks the group table: index 0 or 2 uses X1 (four groups of six codes), and index 1 uses X3
' (four groups of three codes). Three radio buttons choose which number set is active, and their
' CheckedChanged handlers grey out and disable the other inputs using counts read from Form1's
' controls. The form must be shown with a Form1 as Owner, because Load and the handlers read
' Me.Owner as Form1 and use its controls directly.
Imports System.Runtime.InteropServices

Public Class Form2
    'このプロファイルに書き込みを行う (なお、ここでのini名の変更は機能しないらしい)
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32

    ''' <summary>
    ''' Set to 1–4 from the owner's RadioButton1–4 when RadioButton2 is checked while ComboBox3 is
    ''' at index 0.
    ''' </summary>
    Dim Beats_for_Form2 As Integer

    '初期化
    Private Sub Form2_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        '大きさの設定
        Me.Size = New Size(377, 427)

        '初期状態をX_stateに応じて設定
        If X_State = 0 Then
            ' Checking the other two buttons first makes each of the three CheckedChanged handlers
            ' run at least once, so every input group gets its enabled or grey state. The button
            ' checked last stays selected, because radio buttons in one container uncheck each
            ' other.
            RadioButton2.Checked = True
            RadioButton3.Checked = True
            RadioButton1.Checked = True
        ElseIf X_State = 1 Then
            RadioButton1.Checked = True
            RadioButton3.Checked = True
            RadioButton2.Checked = True
        Else
            RadioButton1.Checked = True
            RadioButton2.Checked = True
            RadioButton3.Checked = True
        End If

        '設定
        Dim OWN As Form1 = Me.Owner
        ' This runs after the radio handlers, so it fills boxes that may already be disabled.
        TextBox1_0.Text = X0

        ' TextBox1..24 map row by row onto X1 rows 1–4 and columns 0–5: box n is X1((n-1)\6+1,
        ' (n-1) Mod 6). For example, TextBox14 gives 13\6+1 = 3 and 13 Mod 6 = 1, so it shows
        ' X1(3,1).
        If (OWN.ComboBox3.SelectedIndex = 0) OrElse (OWN.ComboBox3.SelectedIndex = 2) Then
            TextBox1.Text = X1(1, 0)
            TextBox2.Text = X1(1, 1)
            TextBox3.Text = X1(1, 2)
            TextBox4.Text = X1(1, 3)
            TextBox5.Text = X1(1, 4)
            TextBox6.Text = X1(1, 5)
            TextBox7.Text = X1(2, 0)
            TextBox8.Text = X1(2, 1)
            TextBox9.Text = X1(2, 2)
            TextBox10.Text = X1(2, 3)
            TextBox11.Text = X1(2, 4)
            TextBox12.Text = X1(2, 5)
            TextBox13.Text = X1(3, 0)
            TextBox14.Text = X1(3, 1)
            TextBox15.Text = X1(3, 2)
            TextBox16.Text = X1(3, 3)
            TextBox17.Text = X1(3, 4)
            TextBox18.Text = X1(3, 5)
            TextBox19.Text = X1(4, 0)
            TextBox20.Text = X1(4, 1)
            TextBox21.Text = X1(4, 2)
            TextBox22.Text = X1(4, 3)
            TextBox23.Text = X1(4, 4)
            TextBox24.Text = X1(4, 5)
        ElseIf OWN.ComboBox3.SelectedIndex = 1 Then
            ' X3 has only columns 0–2 per group, so boxes 4–6 of each group show the placeholder
            ' "00", and OK does not write them back in this mode.
            TextBox1.Text = X3(1, 0)
            TextBox2.Text = X3(1, 1)
            TextBox3.Text = X3(1, 2)
            TextBox4.Text = "00"
            TextBox5.Text = "00"
            TextBox6.Text = "00"
            TextBox7.Text = X3(2, 0)
            TextBox8.Text = X3(2, 1)
            TextBox9.Text = X3(2, 2)
            TextBox10.Text = "00"
            TextBox11.Text = "00"
            TextBox12.Text = "00"
            TextBox13.Text = X3(3, 0)
            TextBox14.Text = X3(3, 1)
            TextBox15.Text = X3(3, 2)
            TextBox16.Text = "00"
            TextBox17.Text = "00"
            TextBox18.Text = "00"
            TextBox19.Text = X3(4, 0)
            TextBox20.Text = X3(4, 1)
            TextBox21.Text = X3(4, 2)
            TextBox22.Text = "00"
            TextBox23.Text = "00"
            TextBox24.Text = "00"
        End If

        ' X2 is used from index 1 to 7 and is shown in every ComboBox3 mode.
        TextBox3_1.Text = X2(1)
        TextBox3_2.Text = X2(2)
        TextBox3_3.Text = X2(3)
        TextBox3_4.Text = X2(4)
        TextBox3_5.Text = X2(5)
        TextBox3_6.Text = X2(6)
        TextBox3_7.Text = X2(7)

        ' If none of the owner's four radio buttons is checked, Label10 keeps its designer text.
        If (OWN.ComboBox3.SelectedIndex = 0) OrElse (OWN.ComboBox3.SelectedIndex = 2) Then
            If OWN.RadioButton1.Checked = True Then
                Label10.Text = "( 1 ビート/グループ)"
            ElseIf OWN.RadioButton2.Checked = True Then
                Label10.Text = "( 2 ビート/グループ)"
            ElseIf OWN.RadioButton3.Checked = True Then
                Label10.Text = "( 3 ビート/グループ)"
            ElseIf OWN.RadioButton4.Checked = True Then
                Label10.Text = "( 4 ビート/グループ)"
            End If
        ElseIf OWN.ComboBox3.SelectedIndex = 1 Then
            ' Convert.ToInt32 turns the Decimal value into a whole number, so a value of 3 shows
            ' "( 3 ビート/グループ)".
            Label10.Text = "( " + CStr(Convert.ToInt32(OWN.NumericUpDown7.Value)) + " ビート/グループ)"
        End If
    End Sub

    'ノーツ番号の記録 (0 埋め2桁を推奨。2桁以外の場合、自動調整)
    Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOK.Click
        ' The Else branch gives 2 whenever neither RadioButton1 nor RadioButton2 is checked. This
        ' is the same mapping that Load reads back.
        If RadioButton1.Checked = True Then
            X_State = 0
        ElseIf RadioButton2.Checked = True Then
            X_State = 1
        Else
            X_State = 2
        End If
        ' PadLeft only lengthens shorter text. "5" becomes "05" and an empty box becomes "00", but
        ' "123" is kept as three characters and is not cut to two.
        X0 = TextBox1_0.Text.PadLeft(2, "0"c)
        Dim OWN As Form1 = Me.Owner
        ' Index 0 or 2 writes the group boxes to X1, as Load fills them, and index 1 writes them
        ' to X3.
        If (OWN.ComboBox3.SelectedIndex = 0) OrElse (OWN.ComboBox3.SelectedIndex = 2) Then
            X1(1, 0) = TextBox1.Text.PadLeft(2, "0"c)
            X1(1, 1) = TextBox2.Text.PadLeft(2, "0"c)
            X1(1, 2) = TextBox3.Text.PadLeft(2, "0"c)
            X1(1, 3) = TextBox4.Text.PadLeft(2, "0"c)
            X1(1, 4) = TextBox5.Text.PadLeft(2, "0"c)
            X1(1, 5) = TextBox6.Text.PadLeft(2, "0"c)
            X1(2, 0) = TextBox7.Text.PadLeft(2, "0"c)
            X1(2, 1) = TextBox8.Text.PadLeft(2, "0"c)
            X1(2, 2) = TextBox9.Text.PadLeft(2, "0"c)
            X1(2, 3) = TextBox10.Text.PadLeft(2, "0"c)
            X1(2, 4) = TextBox11.Text.PadLeft(2, "0"c)
            X1(2, 5) = TextBox12.Text.PadLeft(2, "0"c)
            X1(3, 0) = TextBox13.Text.PadLeft(2, "0"c)
            X1(3, 1) = TextBox14.Text.PadLeft(2, "0"c)
            X1(3, 2) = TextBox15.Text.PadLeft(2, "0"c)
            X1(3, 3) = TextBox16.Text.PadLeft(2, "0"c)
            X1(3, 4) = TextBox17.Text.PadLeft(2, "0"c)
            X1(3, 5) = TextBox18.Text.PadLeft(2, "0"c)
            X1(4, 0) = TextBox19.Text.PadLeft(2, "0"c)
            X1(4, 1) = TextBox20.Text.PadLeft(2, "0"c)
            X1(4, 2) = TextBox21.Text.PadLeft(2, "0"c)
            X1(4, 3) = TextBox22.Text.PadLeft(2, "0"c)
            X1(4, 4) = TextBox23.Text.PadLeft(2, "0"c)
            X1(4, 5) = TextBox24.Text.PadLeft(2, "0"c)
        ElseIf OWN.ComboBox3.SelectedIndex = 1 Then
            X3(1, 0) = TextBox1.Text.PadLeft(2, "0"c)
            X3(1, 1) = TextBox2.Text.PadLeft(2, "0"c)
            X3(1, 2) = TextBox3.Text.PadLeft(2, "0"c)
            X3(2, 0) = TextBox7.Text.PadLeft(2, "0"c)
            X3(2, 1) = TextBox8.Text.PadLeft(2, "0"c)
            X3(2, 2) = TextBox9.Text.PadLeft(2, "0"c)
            X3(3, 0) = TextBox13.Text.PadLeft(2, "0"c)
            X3(3, 1) = TextBox14.Text.PadLeft(2, "0"c)
            X3(3, 2) = TextBox15.Text.PadLeft(2, "0"c)
            X3(4, 0) = TextBox19.Text.PadLeft(2, "0"c)
            X3(4, 1) = TextBox20.Text.PadLeft(2, "0"c)
            X3(4, 2) = TextBox21.Text.PadLeft(2, "0"c)
        End If
        ' X2 is stored whatever ComboBox3 shows, because its seven boxes do not depend on the
        ' mode.
        X2(1) = TextBox3_1.Text.PadLeft(2, "0"c)
        X2(2) = TextBox3_2.Text.PadLeft(2, "0"c)
        X2(3) = TextBox3_3.Text.PadLeft(2, "0"c)
        X2(4) = TextBox3_4.Text.PadLeft(2, "0"c)
        X2(5) = TextBox3_5.Text.PadLeft(2, "0"c)
        X2(6) = TextBox3_6.Text.PadLeft(2, "0"c)
        X2(7) = TextBox3_7.Text.PadLeft(2, "0"c)

        'iniファイル書き込み
        Dim ininame As String = Application.StartupPath + "\RandomBMS.ini"
        ' The state is written straight through the API. It goes to the same section and file that
        ' Wv uses.
        WritePrivateProfileString("Number", "State", X_State.ToString, ininame)
        Wv("Num0", X0)
        ' Each group row is joined into one value. Six two-character codes "01".."06" give
        ' "010203040506", and a code longer than two characters makes the value longer by that
        ' much.
        Wv("Num1-1", X1(1, 0) + X1(1, 1) + X1(1, 2) + X1(1, 3) + X1(1, 4) + X1(1, 5))
        Wv("Num1-2", X1(2, 0) + X1(2, 1) + X1(2, 2) + X1(2, 3) + X1(2, 4) + X1(2, 5))
        Wv("Num1-3", X1(3, 0) + X1(3, 1) + X1(3, 2) + X1(3, 3) + X1(3, 4) + X1(3, 5))
        Wv("Num1-4", X1(4, 0) + X1(4, 1) + X1(4, 2) + X1(4, 3) + X1(4, 4) + X1(4, 5))
        Wv("Num2-1", X2(1))
        Wv("Num2-2", X2(2))
        Wv("Num2-3", X2(3))
        Wv("Num2-4", X2(4))
        Wv("Num2-5", X2(5))
        Wv("Num2-6", X2(6))
        Wv("Num2-7", X2(7))
        ' Both the X1 and the X3 rows are written in every mode, so the table not edited in this
        ' dialog is saved again with its current values. An X3 row of three codes gives a
        ' six-character value.
        Wv("Num3-1", X3(1, 0) + X3(1, 1) + X3(1, 2))
        Wv("Num3-2", X3(2, 0) + X3(2, 1) + X3(2, 2))
        Wv("Num3-3", X3(3, 0) + X3(3, 1) + X3(3, 2))
        Wv("Num3-4", X3(4, 0) + X3(4, 1) + X3(4, 2))

        ' Setting DialogResult lets a caller of ShowDialog see OK. Only this path changes the
        ' shared variables and the ini file.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes one key into section "Number" of RandomBMS.ini, rebuilding the path on every call.
    ''' </summary>
    Public Sub Wv(ByVal KEY As String, ByVal V As String) 'iniファイル書き込みサブルーチン
        Dim ininame As String = Application.StartupPath + "\RandomBMS.ini"
        WritePrivateProfileString("Number", KEY, V, ininame)
    End Sub

    ''' <summary>
    ''' Cancel leaves X_State, X0, X1, X2, X3 and the ini file unchanged, so all edits in the boxes
    ''' are discarded.
    ''' </summary>
    Private Sub ButtonCancel_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' TextBox1_0 also stays enabled when RadioButton1 is not selected, as long as the owner's
    ''' CheckBox5 is checked and CheckBox7 is not. Otherwise the box and Label1 are greyed out.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged
        Dim OWN As Form1 = Me.Owner
        If RadioButton1.Checked Then
            Label1.ForeColor = Color.Black
            TextBox1_0.Enabled = True
        ElseIf (OWN.CheckBox5.Checked = True) AndAlso (OWN.CheckBox7.Checked = False) Then
            Label1.ForeColor = Color.Black
            TextBox1_0.Enabled = True
        Else
            Label1.ForeColor = Color.DarkGray
            TextBox1_0.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This handler also runs when RadioButton2 loses its check because another button was picked,
    ''' and it then takes the final Else branch.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Dim OWN As Form1 = Me.Owner
        If RadioButton2.Checked Then
            ' Only indexes 0 and 1 are handled here. With index 2, a checked RadioButton2 changes
            ' no label or panel, so they keep their previous state.
            If OWN.ComboBox3.SelectedIndex = 0 Then

                Label2_1.ForeColor = Color.Black

                ' All six positions of every panel are disabled first, and then only the counted
                ' ones are switched back on. Indexing by position assumes each panel holds at
                ' least six controls, in Controls collection order.
                Dim i As Integer
                For i = 0 To 5
                    Me.Panel1.Controls(i).Enabled = False
                Next i
                For i = 0 To 5
                    Me.Panel2.Controls(i).Enabled = False
                Next i
                For i = 0 To 5
                    Me.Panel3.Controls(i).Enabled = False
                Next i
                For i = 0 To 5
                    Me.Panel4.Controls(i).Enabled = False
                Next i
                ' NumericUpDown4 gives how many of Panel1's controls are usable. A value of 3
                ' enables Controls(0..2), and 0 makes the range 0 To -1, which enables nothing.
                For i = 0 To (OWN.NumericUpDown4.Value - 1)
                    Me.Panel1.Controls(i).Enabled = True
                Next i

                ' The owner's RadioButton1..4 give the beats per group. Group panels beyond that
                ' count get grey labels and have all their controls disabled, not only the first
                ' six.
                If OWN.RadioButton1.Checked Then
                    Beats_for_Form2 = 1
                    Label2_2.ForeColor = Color.DarkGray
                    Label2_3.ForeColor = Color.DarkGray
                    Label2_4.ForeColor = Color.DarkGray
                    Dim test As Control
                    For Each test In Me.Panel2.Controls
                        test.Enabled = False
                    Next
                    For Each test In Me.Panel3.Controls
                        test.Enabled = False
                    Next
                    For Each test In Me.Panel4.Controls
                        test.Enabled = False
                    Next
                ElseIf OWN.RadioButton2.Checked Then
                    Beats_for_Form2 = 2
                    Label2_2.ForeColor = Color.Black
                    Label2_3.ForeColor = Color.DarkGray
                    Label2_4.ForeColor = Color.DarkGray
                    ' Panel2's count comes from NumericUpDown5, Panel3's from NumericUpDown6 and
                    ' Panel4's from NumericUpDown7, one counter per group.
                    For j As Integer = 0 To (OWN.NumericUpDown5.Value - 1)
                        Me.Panel2.Controls(j).Enabled = True
                    Next
                    Dim test As Control
                    For Each test In Me.Panel3.Controls
                        test.Enabled = False
                    Next
                    For Each test In Me.Panel4.Controls
                        test.Enabled = False
                    Next
                ElseIf OWN.RadioButton3.Checked Then
                    Beats_for_Form2 = 3
                    Label2_2.ForeColor = Color.Black
                    Label2_3.ForeColor = Color.Black
                    Label2_4.ForeColor = Color.DarkGray
                    For j As Integer = 0 To (OWN.NumericUpDown5.Value - 1)
                        Me.Panel2.Controls(j).Enabled = True
                    Next
                    For j As Integer = 0 To (OWN.NumericUpDown6.Value - 1)
                        Me.Panel3.Controls(j).Enabled = True
                    Next
                    Dim test As Control
                    For Each test In Me.Panel4.Controls
                        test.Enabled = False
                    Next
                Else
                    ' This branch is also taken when none of the owner's radio buttons is checked,
                    ' so Beats_for_Form2 becomes 4 then.
                    Beats_for_Form2 = 4
                    Label2_2.ForeColor = Color.Black
                    Label2_3.ForeColor = Color.Black
                    Label2_4.ForeColor = Color.Black
                    For j As Integer = 0 To (OWN.NumericUpDown5.Value - 1)
                        Me.Panel2.Controls(j).Enabled = True
                    Next
                    For j As Integer = 0 To (OWN.NumericUpDown6.Value - 1)
                        Me.Panel3.Controls(j).Enabled = True
                    Next
                    For j As Integer = 0 To (OWN.NumericUpDown7.Value - 1)
                        Me.Panel4.Controls(j).Enabled = True
                    Next
                End If
            ElseIf OWN.ComboBox3.SelectedIndex = 1 Then

                ' In mode 1, NumericUpDown7 gives the number of groups (1–4), and the single
                ' NumericUpDown4 count applies to every enabled group. For example, 2 and 3 enable
                ' positions 0–2 in Panel1 and Panel2 and leave Panel3 and Panel4 disabled.
                Label2_1.ForeColor = Color.Black
                Label2_2.ForeColor = Color.Black
                Label2_3.ForeColor = Color.Black
                Label2_4.ForeColor = Color.Black

                For k As Integer = 0 To 5
                    Me.Panel1.Controls(k).Enabled = False
                    Me.Panel2.Controls(k).Enabled = False
                    Me.Panel3.Controls(k).Enabled = False
                    Me.Panel4.Controls(k).Enabled = False
                Next

                ' If NumericUpDown7 holds any value other than 1–4, every panel stays disabled
                ' after the loop above.
                If OWN.NumericUpDown7.Value = 1 Then
                    For k As Integer = 0 To (OWN.NumericUpDown4.Value - 1)
                        Me.Panel1.Controls(k).Enabled = True
                    Next
                ElseIf OWN.NumericUpDown7.Value = 2 Then
                    For k As Integer = 0 To (OWN.NumericUpDown4.Value - 1)
                        Me.Panel1.Controls(k).Enabled = True
                        Me.Panel2.Controls(k).Enabled = True
                    Next
                ElseIf OWN.NumericUpDown7.Value = 3 Then
                    For k As Integer = 0 To (OWN.NumericUpDown4.Value - 1)
                        Me.Panel1.Controls(k).Enabled = True
                        Me.Panel2.Controls(k).Enabled = True
                        Me.Panel3.Controls(k).Enabled = True
                    Next
                ElseIf OWN.NumericUpDown7.Value = 4 Then
                    For k As Integer = 0 To (OWN.NumericUpDown4.Value - 1)
                        Me.Panel1.Controls(k).Enabled = True
                        Me.Panel2.Controls(k).Enabled = True
                        Me.Panel3.Controls(k).Enabled = True
                        Me.Panel4.Controls(k).Enabled = True
                    Next
                End If
            End If
        Else
            ' When this set is not selected, every control in all four panels is disabled,
            ' including any beyond the sixth.
            Label2_1.ForeColor = Color.DarkGray
            Label2_2.ForeColor = Color.DarkGray
            Label2_3.ForeColor = Color.DarkGray
            Label2_4.ForeColor = Color.DarkGray
            Dim test As Control
            For Each test In Me.Panel1.Controls
                test.Enabled = False
            Next
            For Each test In Me.Panel2.Controls
                test.Enabled = False
            Next
            For Each test In Me.Panel3.Controls
                test.Enabled = False
            Next
            For Each test In Me.Panel4.Controls
                test.Enabled = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Enabling restores the alternating black and MediumBlue label colours, and disabling greys
    ''' all seven labels and the seven X2 boxes.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            Label3.ForeColor = Color.Black
            Label4.ForeColor = Color.MediumBlue
            Label5.ForeColor = Color.Black
            Label6.ForeColor = Color.MediumBlue
            Label7.ForeColor = Color.Black
            Label8.ForeColor = Color.MediumBlue
            Label9.ForeColor = Color.Black
            TextBox3_1.Enabled = True
            TextBox3_2.Enabled = True
            TextBox3_3.Enabled = True
            TextBox3_4.Enabled = True
            TextBox3_5.Enabled = True
            TextBox3_6.Enabled = True
            TextBox3_7.Enabled = True
        Else
            Label3.ForeColor = Color.DarkGray
            Label4.ForeColor = Color.DarkGray
            Label5.ForeColor = Color.DarkGray
            Label6.ForeColor = Color.DarkGray
            Label7.ForeColor = Color.DarkGray
            Label8.ForeColor = Color.DarkGray
            Label9.ForeColor = Color.DarkGray
            TextBox3_1.Enabled = False
            TextBox3_2.Enabled = False
            TextBox3_3.Enabled = False
            TextBox3_4.Enabled = False
            TextBox3_5.Enabled = False
            TextBox3_6.Enabled = False
            TextBox3_7.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Resets every text box directly on the form and in Panel1–4 to "01", whether it is enabled or
    ''' not. In mode 1, boxes 4–6 of each group then show "01", but OK still saves only three codes
    ''' per group.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim x As Control
        ' Me.Controls lists only direct children, which is why the four panels are walked
        ' separately. The exact type test skips controls of classes derived from TextBox.
        For Each x In Me.Controls
            If x.GetType Is GetType(TextBox) Then
                x.Text = "01"
            End If
        Next

        For Each x In Me.Panel1.Controls
            If x.GetType Is GetType(TextBox) Then
                x.Text = "01"
            End If
        Next

        For Each x In Me.Panel2.Controls
            If x.GetType Is GetType(TextBox) Then
                x.Text = "01"
            End If
        Next

        For Each x In Me.Panel3.Controls
            If x.GetType Is GetType(TextBox) Then
                x.Text = "01"
            End If
        Next

        For Each x In Me.Panel4.Controls
            If x.GetType Is GetType(TextBox) Then
                x.Text = "01"
            End If
        Next
    End Sub

End Class
