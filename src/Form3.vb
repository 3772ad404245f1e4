' Previews the chart text held in Form1's TextBox1 one bar at a time, drawing each lane's notes as
' rectangles on a fixed grid in PictureBox1. Loading copies the text into NT and sets the bar
' range from Form1's NumericUpDown2 and NumericUpDown3. The navigation buttons move Now_Bar within
' that range, reread NT and call Refreshing. Refreshing has GiveNotesText slice each channel line
' of the current bar into NotePlace through Gyou, then repaints, and Paint draws a rectangle for
' each two-character cell that is not "00". The form must be shown with Form1 as its Owner, since
' Owner is cast back to Form1 on load, on each paint and in GiveNotesText.
Imports System.Runtime.InteropServices
Public Class Form3
    ''' <summary>
    ''' Bar currently shown; the navigation methods keep it between Bar_Start_Integer and
    ''' Bar_End_Integer.
    ''' </summary>
    Dim Now_Bar As Int32
    ''' <summary>
    ''' Data text of the current bar per lane: index 0 holds the scratch line (channel 16), and 1 to
    ''' 7 hold channels 11 to 15, 18 and 19, each as a run of two-character cells.
    ''' </summary>
    Dim NotePlace(7) As String
    Dim MainForm As Form1
    Private Sub Form3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ''初期化処理
        MainForm = Owner
        'Form1で表示中の譜面を選択中にプレビューを開いた場合は、選択中の譜面を読み込む
        'Form1上に文字列で持たせているから、extractFromNT()は不要。
        NT = MainForm.TextBox1.Text
        Bar_Start_Integer = MainForm.NumericUpDown2.Value
        ' The range is inclusive, so starting at bar 5 with a count of 3 gives bars 5 to 7.
        Bar_End_Integer = CInt(MainForm.NumericUpDown2.Value) + CInt(MainForm.NumericUpDown3.Value) - 1
        Label1.Text = String.Format("{0:000}", MainForm.NumericUpDown2.Value)
        Now_Bar = Bar_Start_Integer
        GiveNotesText()
    End Sub

    Private Sub Form3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' While The_End is 0, closing only hides the form, so the same instance and its Now_Bar
        ' are kept for the next showing.
        If The_End = 0 Then
            e.Cancel = True
            Me.Visible = False
        End If
    End Sub


    Private Sub ButtonD_Click()
        If Now_Bar > Bar_Start_Integer Then
            Now_Bar -= 1
            Label1.Text = String.Format("{0:000}", Now_Bar)
        End If
    End Sub
    Private Sub ButtonU_Click()
        If Now_Bar < Bar_End_Integer Then
            Now_Bar += 1
            Label1.Text = String.Format("{0:000}", Now_Bar)
        End If
    End Sub
    Private Sub ButtonD5_Click()
        ' Steps five only when that stays at or above the start bar and otherwise clamps; with
        ' start 1, bar 5 gives 1 > 1 false, so the bar becomes 1.
        If Now_Bar - 4 > Bar_Start_Integer Then
            Now_Bar -= 5
            Label1.Text = String.Format("{0:000}", Now_Bar)
        Else
            Now_Bar = Bar_Start_Integer
            Label1.Text = String.Format("{0:000}", Now_Bar)
        End If
    End Sub
    Private Sub ButtonU5_Click()
        ' Mirrors ButtonD5 against the end bar; with end 10, bar 5 steps to 10 and bar 6 clamps to
        ' 10.
        If Now_Bar + 4 < Bar_End_Integer Then
            Now_Bar += 5
            Label1.Text = String.Format("{0:000}", Now_Bar)
        Else
            Now_Bar = Bar_End_Integer
            Label1.Text = String.Format("{0:000}", Now_Bar)
        End If
    End Sub
    Private Sub Button_Bottom_Click()
        Now_Bar = Bar_Start_Integer
        Label1.Text = String.Format("{0:000}", Now_Bar)
    End Sub
    Private Sub Button_Top_Click()
        Now_Bar = Bar_End_Integer
        Label1.Text = String.Format("{0:000}", Now_Bar)
    End Sub
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles Button_Top.MouseClick, Button_Bottom.MouseClick, ButtonU.MouseClick, ButtonU5.MouseClick, ButtonD.MouseClick, ButtonD5.MouseClick
        ' Rereads the editor text on every click, so edits made in Form1 since the last view show
        ' up in the preview.
        NT = MainForm.TextBox1.Text
        If sender Is ButtonD Then
            ButtonD_Click()
        ElseIf sender Is ButtonU Then
            ButtonU_Click()
        ElseIf sender Is ButtonD5 Then
            ButtonD5_Click()
        ElseIf sender Is ButtonU5 Then
            ButtonU5_Click()
        ElseIf sender Is Button_Bottom Then
            Button_Bottom_Click()
        ElseIf sender Is Button_Top Then
            Button_Top_Click()
        End If
        Refreshing()
    End Sub

    ''' <summary>
    ''' Picks the side the scratch lane is drawn on: 0 puts it at x 2, and 1 puts it at 2 + 205 =
    ''' 207.
    ''' </summary>
    Dim Scratch_Place As Int32 = 0
    Public Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        'PictureBox座標（0,0）が、フォーム座標（8,49)
        e.Graphics.DrawLine(System.Drawing.Pens.Gray, 0 + 0, 0, 0, 500)
        e.Graphics.DrawLine(System.Drawing.Pens.Gray, 0 + 1, 0, 1, 500)
        Dim Y As Int32
        Dim LineX As Int32 'LineX=Line番号
        For LineX = 1 To 8
            ' Y is an x position here; lane lines fall at 44, 67, 90 … 205, with even lines nudged
            ' one pixel right (68, 114, 160, 206).
            Y = 21 + LineX * 23

            If LineX Mod 2 = 0 Then
                e.Graphics.DrawLine(System.Drawing.Pens.Gray, Y + 1, 0, Y + 1, 500)
            Else
                e.Graphics.DrawLine(System.Drawing.Pens.Gray, Y, 0, Y, 500)
            End If
        Next
        e.Graphics.DrawLine(System.Drawing.Pens.Gray, 0, 420, 249, 420)
        e.Graphics.DrawLine(System.Drawing.Pens.Gray, 0, 36, 249, 36)
        e.Graphics.DrawLine(System.Drawing.Pens.Gray, 0 + 249, 0, 249, 500)
        e.Graphics.DrawLine(System.Drawing.Pens.Gray, 0 + 250, 0, 250, 500)
        Dim I0 As Int32
        Dim j0 As Int32
        For j0 = 1 To 7
            ' A lane string shorter than two characters, such as the "0" that Gyou returns for a
            ' missing bar, skips this loop.
            For I0 = 1 To Len(NotePlace(j0)) - 1 Step 2 'なお、Ｉ0は単位がNotePlace(j0)の長さ/2
                If Mid(NotePlace(j0), I0, 2) = "00" Then Continue For
                ' With k = (I0 - 1) / 2 among n = Len / 2 cells, y = 416 - Ceiling(384 / n * k);
                ' four cells land at 416, 320, 224 and 128, so the first cell sits at the bottom.
                ' Odd lanes start at x 45, 91 …, and even lanes at 69, 115 ….
                If j0 Mod 2 = 1 Then
                    'タテ線白
                    e.Graphics.FillRectangle(System.Drawing.Brushes.White, 45 + 23 * (j0 - 1), 416 - CInt(Math.Ceiling(384 / (Len(NotePlace(j0)) / 2) * (I0 - 1) / 2)), 23, 4)
                Else
                    'タテ線青
                    e.Graphics.FillRectangle(System.Drawing.Brushes.Blue, 69 + 23 * (j0 - 2), 416 - CInt(Math.Ceiling(384 / (Len(NotePlace(j0)) / 2) * (I0 - 1) / 2)), 21, 4)
                End If
            Next
        Next
        'CheckBoxでの選択状況による処理
        'NotePlace(0)（皿の情報）を、Owner2(⊇プレビュー)で確認。
        MainForm = Owner
        ' The scratch lane is drawn only while Form1's CheckBox4 is checked, the same condition
        ' under which GiveNotesText fills NotePlace(0).
        If MainForm.CheckBox4.Checked = True Then
            For I0 = 1 To Len(NotePlace(0)) - 1 Step 2 'なお、Ｉ0は単位がNotePlace(0)の長さ/2
                If Mid(NotePlace(0), I0, 2) = "00" Then Continue For
                e.Graphics.FillRectangle(System.Drawing.Brushes.Red, 0 + 2 + Scratch_Place * (41 * 5), 416 - CInt(Math.Ceiling(384 / (Len(NotePlace(0)) / 2) * (I0 - 1) / 2)), 41 + 1, 4)
            Next
        End If

    End Sub
    Public Sub Refreshing()
        GiveNotesText()
        PictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Each lane ends where the named next channel's line starts, so the bar's lines must appear in
    ''' NT in the order 11, 12, 13, 14, 15, (16,) 18, 19, each after a line break.
    ''' </summary>
    Public Sub GiveNotesText()
        MainForm = Owner
        Dim AutoEnd As Int32 = -1  '-1で終点を自動取得。
        NotePlace(1) = Gyou("11", "12", 0)
        ' S is ByRef, so this -1 call overwrites AutoEnd with lane 12's span; the later lane 7
        ' calls that pass AutoEnd therefore read as many characters as lane 12's data.
        NotePlace(2) = Gyou("12", "13", AutoEnd)
        NotePlace(3) = Gyou("13", "14")
        NotePlace(4) = Gyou("14", "15")
        ' When checked, the channel 16 line is split into NotePlace(0), and lane 5 stops where
        ' that line begins instead of at the 18 line.
        If MainForm.CheckBox4.Checked = False Then
            NotePlace(5) = Gyou("15", "18")
        Else
            'SCにともなう、結合
            NotePlace(0) = Gyou("16", "18")
            NotePlace(5) = Gyou("15", "16")
        End If
        NotePlace(6) = Gyou("18", "19")
        If MainForm.CheckBox5.Checked = False Then
            NotePlace(7) = Gyou("19", "", AutoEnd)
        ElseIf MainForm.NumericUpDown8.Value = 7 Then
            ''7bass
            Dim T3L As Int32 = MainForm.NumericUpDown1.Value
            Dim pulsLenBar As Int32 = MainForm.ComboBox1.Text
            Dim pulsCountBar As Int32 = MainForm.NumericUpDown9.Value
            Dim quotient As Decimal = (pulsCountBar * T3L) / pulsLenBar
            ' Gyou drops the 7-character header and adds SevenBass back, so 2 × quotient
            ' characters are returned; for example, 4 × 16 / 8 = 8 gives 16 characters, or eight
            ' cells.
            If pulsCountBar >= 2 AndAlso (quotient Mod 1 = 0) Then
                NotePlace(7) = Gyou("19", "", 2 * quotient, 7)
            Else
                NotePlace(7) = Gyou("19", "", 2 * pulsCountBar * T3L, 7)
            End If
        Else
            NotePlace(7) = Gyou("19", "", AutoEnd)

        End If
    End Sub
    ''' <summary>
    ''' Returns channel T's data for Now_Bar; S picks the end: 0 searches for the next "#NNN"+U
    ''' line, -1 does the same and writes the span back into S, and any other value is used as the
    ''' span.
    ''' </summary>
    Public Function Gyou(ByVal T As String, ByVal U As String, Optional ByRef S As Int32 = 0, Optional ByVal SevenBass As Int32 = 0) As String
        Dim NowBar11 = "#" + String.Format("{0:000}", Now_Bar) + "11"
        ' A bar with no 11 line counts as absent, and the Integer 0 comes back as the string "0".
        If NT.IndexOf(NowBar11) = -1 Then
            Return 0
        End If
        '"　レーンが無いバグを生じさせた場合は、ここの不具合と思われる。
        Dim InStartNum As Int32 = InStr(NT, "#" + String.Format("{0:000}", Now_Bar) + T, 0)
        Dim InEndNum As Int32
        If S = 0 Then
            InEndNum = InStr(NT, ControlChars.NewLine + "#" + String.Format("{0:000}", Now_Bar) + U, 0)
        ElseIf S = -1 Then
            InEndNum = InStr(NT, ControlChars.NewLine + "#" + String.Format("{0:000}", Now_Bar) + U, 0)
            S = InEndNum - InStartNum
        Else
            InEndNum = InStartNum + S
        End If
        ' The header "#NNNTT:" is seven characters long; for example, "#00111:0010" at position 1
        ' with its line break at 12 gives Mid(NT, 8, 4) = "0010".
        Return Mid(NT, InStartNum + 7, InEndNum - InStartNum - 7 + SevenBass)
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Button1 and Button2 move the scratch lane to the left (0) or right (1) side and redraw.
        Scratch_Place = 0
        Refreshing()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Scratch_Place = 1
        Refreshing()
    End Sub
End Class
