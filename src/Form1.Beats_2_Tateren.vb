' Builds random seven-lane key patterns bar by bar from the form's meter, grid and scratch
' settings and appends them to TextBox1 as "#", three-digit bar, two-digit channel, colon, then
' two-character cells. Each step takes its count of struck keys from N1 or N2 by step parity and
' picks which lanes sound with one random index over all lane combinations of that size. Sounding
' cells come from Module1.X0, X1 or X2, chosen by Module1.X_State, and silent cells are "00". An
' optional channel 16 line carries the scratch value from TextBox3 at the interval picked in
' ComboBox2. When CheckBox4 is checked, that interval must be one of the listed texts, or nothing
' is appended.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends measure_count bars of seven key lanes to TextBox1, keeping its existing text.
    ''' Steps alternate between N1 (even steps) and N2 (odd steps) as the number of keys struck,
    ''' from 1 to 6.
    ''' </summary>
    Public Sub Beats_2_Tateren(ByVal N1 As Integer, ByVal N2 As Integer)

        ' N is indexed by step parity, so N(0) drives even steps and N(1) drives odd ones.
        Dim N(1) As Integer
        N(0) = N1
        N(1) = N2


        '白鍵連打
        Dim i As Integer

        ' measure_beats over beat_unit is the time signature, so 3 and 4 mean 3/4.
        Dim measure_beats, beat_unit, i_sum, start_measure, measure_count As Integer


        measure_beats = NumericUpDown1.Value
        ' CType from the combo text throws if the text is not a number.
        beat_unit = CType(ComboBox1.Text, Integer)
        start_measure = NumericUpDown2.Value
        measure_count = NumericUpDown3.Value

        ' grid is the number of steps in a 4/4 bar, which is scaled to the meter below.
        Dim grid As Integer
        If RadioButton5.Checked = True Then
            grid = 4
        ElseIf RadioButton6.Checked = True Then
            grid = 8
        ElseIf RadioButton7.Checked = True Then
            grid = 12
        ElseIf RadioButton8.Checked = True Then
            grid = 16
        ElseIf RadioButton9.Checked = True Then
            grid = 24
        ElseIf RadioButton10.Checked = True Then
            grid = 32
        End If

        Dim bar_count As Integer
        ' For values of 2 and up, scratch_interval2 is scratches per 4/4 bar, and a fraction means
        ' one scratch every 1/value bars, so 0.25 gives every fourth bar. A value of 0 means no
        ' scratch line.
        Dim scratch_interval2 As Decimal


        ' time_index is the bar number written into every line, formatted to three digits, so a
        ' start of 5 gives "005".
        Dim time_index As Integer = start_measure
        Dim time As String = String.Format("{0:000}", time_index)


        ' strs(1) to strs(7) each collect one lane's cells for the current bar, and index 0 is
        ' never used.
        Dim strs(7) As String
        For i = 1 To 7
            strs(i) = ""
        Next

        Dim j_X0 As Integer

        ' PadLeft widens only shorter values, so "5" becomes "05" and every cell keeps a width of
        ' two.
        Dim X0 As String = Module1.X0
        X0 = X0.PadLeft(2, "0")

        If CheckBox4.Checked = True Then

            ' Text that is not in the list shows a message and leaves the method before anything
            ' is written to TextBox1.
            Select Case ComboBox2.Text

                Case "8小節"
                    scratch_interval2 = 0.125

                Case "4小節"
                    scratch_interval2 = 0.25

                Case "2小節"
                    scratch_interval2 = 0.5

                Case "1小節"
                    scratch_interval2 = 1

                Case "2分"
                    scratch_interval2 = 2

                Case "3分"
                    scratch_interval2 = 3

                Case "4分"
                    scratch_interval2 = 4

                Case "6分"
                    scratch_interval2 = 6

                Case "8分"
                    scratch_interval2 = 8

                Case "12分"
                    scratch_interval2 = 12

                Case "16分"
                    scratch_interval2 = 16

                Case "24分"
                    scratch_interval2 = 24

                Case "32分"
                    scratch_interval2 = 32

                Case Else
                    MsgBox("スクラッチの間隔を選んでください。")

                    Exit Sub

            End Select
        Else
            scratch_interval2 = 0
        End If

        ' bar_count is the position in the uneven scratch cycle below. It is set once, outside the
        ' bar loop, so that cycle carries on across bars.
        bar_count = 1

        ' Z is the scratch cell and is padded to two characters like X0.
        Dim Z As String = TextBox3.Text
        Z = Z.PadLeft(2, "0")

        ' Randomize seeds Rnd from the system timer, so each run yields a different pattern.
        Randomize()

        ' Steps per bar, truncated. grid 16 in 3/4 gives 12, and 12 in 5/8 gives 7.5, which
        ' becomes 7. With no radio checked, grid stays 0 and every lane line is empty.
        i_sum = Int(grid * measure_beats / beat_unit)

        Dim k As Integer = 0

        ' j counts steps over the whole run and is never reset per bar, so parity carries over
        ' between bars. With i_sum 7, bar 2 begins on an odd step and so begins with N2.
        Dim j As Decimal = 0

        Dim rem_j As Integer
        Dim s As Integer

        ' R holds the chosen lanes in ascending order. For counts 5 and 4 these are the lanes left
        ' silent.
        Dim R(2) As Integer

        For bar = 1 To measure_count '小節(scratch_interval回増える)

            For i = 1 To i_sum 'resolve*timeの数字が1刻み増えていく

                rem_j = CInt(j Mod 2)

                ' One key: Rnd is below 1, so Int(Rnd() * 7 + 1) yields a lane from 1 to 7. That
                ' lane gets a note and the rest get "00".
                If N(rem_j) = 1 Then

                    s = Int(Rnd() * 7 + 1)

                    If Module1.X_State = 0 Then

                        strs(s) &= X0

                    ElseIf Module1.X_State = 1 Then

                        ' In X_State 1 the single note always takes the first entry, X1(1, 0).
                        strs(s) &= Module1.X1(1, 0)

                    ElseIf Module1.X_State = 2 Then

                        strs(s) &= Module1.X2(s)

                    End If

                    For j_X0 = 1 To 7

                        If s <> j_X0 Then
                            strs(j_X0) &= "00"
                        End If

                    Next

                ElseIf N(rem_j) = 6 Then

                    ' Six keys: one random lane stays silent and the other six sound. In X_State
                    ' 1, k1 numbers the sounding lanes left to right, so they take X1(1, 0)
                    ' through X1(1, 5).
                    s = Int(Rnd() * 7 + 1)

                    strs(s) &= "00"

                    If Module1.X_State = 0 Then

                        For j_X0 = 1 To 7

                            If s <> j_X0 Then
                                strs(j_X0) &= X0
                            End If

                        Next

                    ElseIf Module1.X_State = 1 Then

                        Dim k1 As Integer = 0

                        For j_X0 = 1 To 7

                            If s <> j_X0 Then
                                strs(j_X0) &= Module1.X1(1, k1)
                                k1 += 1
                            End If

                        Next

                    ElseIf Module1.X_State = 2 Then

                        For j_X0 = 1 To 7

                            If s <> j_X0 Then
                                strs(j_X0) &= Module1.X2(j_X0)
                            End If

                        Next

                    End If

                ElseIf N(rem_j) = 2 OrElse N(rem_j) = 5 Then

                    ' Two or five keys: s picks one of the 21 pairs of seven lanes, each equally
                    ' likely. The two tables give the pair in lexicographic order: s 1 to 6 are
                    ' (1,2) to (1,7), s 7 to 11 are (2,3) to (2,7), and so on to s 21, which is
                    ' (6,7). For example, s 9 gives (2,5).
                    s = Int(Rnd() * 21 + 1)

                    If s >= 1 AndAlso s <= 6 Then
                        R(0) = 1
                    ElseIf s >= 7 AndAlso s <= 11 Then
                        R(0) = 2
                    ElseIf s >= 12 AndAlso s <= 15 Then
                        R(0) = 3
                    ElseIf s >= 16 AndAlso s <= 18 Then
                        R(0) = 4
                    ElseIf s = 19 OrElse s = 20 Then
                        R(0) = 5
                    ElseIf s = 21 Then
                        R(0) = 6
                    End If

                    Select Case s

                        Case 1
                            R(1) = 2
                        Case 2, 7
                            R(1) = 3
                        Case 3, 8, 12
                            R(1) = 4
                        Case 4, 9, 13, 16
                            R(1) = 5
                        Case 5, 10, 14, 17, 19
                            R(1) = 6
                        Case 6, 11, 15, 18, 20, 21
                            R(1) = 7

                    End Select

                    ' A count of 2 sounds the pair, while 5 silences the pair and sounds the other
                    ' five, so one table serves both.
                    If N(rem_j) = 2 Then

                        If Module1.X_State = 0 Then

                            For j_X0 = 1 To 7
                                If R(0) = j_X0 OrElse R(1) = j_X0 Then
                                    strs(j_X0) &= X0
                                Else
                                    strs(j_X0) &= "00"
                                End If
                            Next

                        ElseIf Module1.X_State = 1 Then

                            ' k restarts at 0 on each step, so X1 entries go to the struck lanes
                            ' in left-to-right order.
                            k = 0

                            For j_X0 = 1 To 7
                                If R(0) = j_X0 OrElse R(1) = j_X0 Then
                                    strs(j_X0) &= Module1.X1(1, k)
                                    k += 1
                                Else
                                    strs(j_X0) &= "00"
                                End If
                            Next

                        ElseIf Module1.X_State = 2 Then

                            For j_X0 = 1 To 7
                                If R(0) = j_X0 OrElse R(1) = j_X0 Then
                                    strs(j_X0) &= Module1.X2(j_X0)
                                Else
                                    strs(j_X0) &= "00"
                                End If
                            Next
                        End If

                    ElseIf N(rem_j) = 5 Then

                        If Module1.X_State = 0 Then

                            For j_X0 = 1 To 7
                                If R(0) = j_X0 OrElse R(1) = j_X0 Then
                                    strs(j_X0) &= "00"
                                Else
                                    strs(j_X0) &= X0
                                End If
                            Next

                        ElseIf Module1.X_State = 1 Then

                            k = 0

                            For j_X0 = 1 To 7
                                If R(0) = j_X0 OrElse R(1) = j_X0 Then
                                    strs(j_X0) &= "00"
                                Else
                                    strs(j_X0) &= Module1.X1(1, k)
                                    k += 1
                                End If

                            Next
                        ElseIf Module1.X_State = 2 Then

                            For j_X0 = 1 To 7
                                If R(0) = j_X0 OrElse R(1) = j_X0 Then
                                    strs(j_X0) &= "00"
                                Else
                                    strs(j_X0) &= Module1.X2(j_X0)
                                End If

                            Next

                        End If

                    End If

                ElseIf N(rem_j) = 3 OrElse N(rem_j) = 4 Then

                    ' Three or four keys: s picks one of the 35 three-lane sets, and R(0) < R(1) <
                    ' R(2) in lexicographic order. For example, s 1 gives 1,2,3, s 20 gives 2,4,5
                    ' and s 35 gives 5,6,7.
                    s = Int(Rnd() * 35 + 1)

                    If s >= 1 AndAlso s <= 15 Then
                        R(0) = 1
                    ElseIf s >= 16 AndAlso s <= 25 Then
                        R(0) = 2
                    ElseIf s >= 26 AndAlso s <= 31 Then
                        R(0) = 3
                    ElseIf s >= 32 AndAlso s <= 34 Then
                        R(0) = 4
                    ElseIf s = 35 Then
                        R(0) = 5
                    End If

                    Select Case s

                        Case 1, 2, 3, 4, 5
                            R(1) = 2
                        Case 6, 7, 8, 9, 16, 17, 18, 19
                            R(1) = 3
                        Case 10, 11, 12, 20, 21, 22, 26, 27, 28
                            R(1) = 4
                        Case 13, 14, 23, 24, 29, 30, 32, 33
                            R(1) = 5
                        Case 15, 25, 31, 34, 35
                            R(1) = 6

                    End Select

                    Select Case s

                        Case 1
                            R(2) = 3
                        Case 2, 6, 16
                            R(2) = 4
                        Case 3, 7, 10, 17, 20, 26
                            R(2) = 5
                        Case 4, 8, 11, 13, 18, 21, 23, 27, 29, 32
                            R(2) = 6
                        Case 5, 9, 12, 14, 15, 19, 22, 24, 25, 28, 30, 31, 33, 34, 35
                            R(2) = 7

                    End Select

                    ' A count of 3 sounds the trio, while 4 silences it and sounds the other four.
                    If N(rem_j) = 3 Then

                        If Module1.X_State = 0 Then

                            For j_X0 = 1 To 7
                                If R(0) = j_X0 OrElse R(1) = j_X0 OrElse R(2) = j_X0 Then
                                    strs(j_X0) &= X0
                                Else
                                    strs(j_X0) &= "00"
                                End If
                            Next
                        ElseIf Module1.X_State = 1 Then

                            k = 0

                            For j_X0 = 1 To 7

                                If R(0) = j_X0 OrElse R(1) = j_X0 OrElse R(2) = j_X0 Then
                                    strs(j_X0) &= Module1.X1(1, k)
                                    k += 1
                                Else
                                    strs(j_X0) &= "00"
                                End If

                            Next

                        ElseIf Module1.X_State = 2 Then

                            For j_X0 = 1 To 7
                                If R(0) = j_X0 OrElse R(1) = j_X0 OrElse R(2) = j_X0 Then
                                    strs(j_X0) &= Module1.X2(j_X0)
                                Else
                                    strs(j_X0) &= "00"
                                End If
                            Next
                        End If

                    ElseIf N(rem_j) = 4 Then

                        If Module1.X_State = 0 Then

                            For j_X0 = 1 To 7
                                If R(0) = j_X0 OrElse R(1) = j_X0 OrElse R(2) = j_X0 Then
                                    strs(j_X0) &= "00"
                                Else
                                    strs(j_X0) &= X0
                                End If
                            Next
                        ElseIf Module1.X_State = 1 Then

                            k = 0
                            For j_X0 = 1 To 7
                                If R(0) = j_X0 OrElse R(1) = j_X0 OrElse R(2) = j_X0 Then
                                    strs(j_X0) &= "00"
                                Else
                                    strs(j_X0) &= Module1.X1(1, k)
                                    k += 1
                                End If
                            Next

                        ElseIf Module1.X_State = 2 Then

                            For j_X0 = 1 To 7
                                If R(0) = j_X0 OrElse R(1) = j_X0 OrElse R(2) = j_X0 Then
                                    strs(j_X0) &= "00"
                                Else
                                    strs(j_X0) &= Module1.X2(j_X0)
                                End If
                            Next
                        End If

                    End If

                End If

                ' A count outside 1 to 6 matches no branch and adds no cell to any lane, but j
                ' still advances.
                j += 1

            Next

            ' Lanes 1 to 5 are written to channels 11 to 15, and lanes 6 and 7 go to 18 and 19
            ' after the optional 16 line.
            TextBox1.Text &= "#" & time & "11:" & strs(1) & vbCrLf
            TextBox1.Text &= "#" & time & "12:" & strs(2) & vbCrLf
            TextBox1.Text &= "#" & time & "13:" & strs(3) & vbCrLf
            TextBox1.Text &= "#" & time & "14:" & strs(4) & vbCrLf
            TextBox1.Text &= "#" & time & "15:" & strs(5) & vbCrLf

            If CheckBox4.Checked = True Then
                TextBox1.Text &= "#" & time & "16:"

                Dim R2(1), RR As Decimal
                ' RR is the scratch count in this bar: interval × beats / unit. For example, 16 in
                ' 4/4 gives 16 and 8 in 3/4 gives 6.
                RR = scratch_interval2 * measure_beats / beat_unit

                ' For a Decimal, Mod 1 = 0 holds only when RR is whole, and in that case every one
                ' of the RR cells is Z.
                If scratch_interval2 >= 2 AndAlso RR Mod 1 = 0 Then

                    For i2 = 1 To RR
                        TextBox1.Text &= Z
                    Next


                ElseIf scratch_interval2 >= 2 Then

                    ' Otherwise the bar gets interval × beats cells, with Z in every beat_unit-th
                    ' cell counted by bar_count across bars. For example, 3 in 3/8 gives 9 cells
                    ' with Z at cells 1 and 9. bar_count then ends at 2, so the next bar's Z lands
                    ' on its cell 8.
                    R2(0) = scratch_interval2 * measure_beats
                    R2(1) = beat_unit
                    For i2 = 1 To R2(0)

                        If bar_count = 1 Then
                            TextBox1.Text &= Z
                        Else
                            TextBox1.Text &= "00"
                        End If

                        bar_count += 1
                        If bar_count > R2(1) Then
                            bar_count = 1
                        End If

                    Next

                ElseIf scratch_interval2 = 1 Then    '全て1小節とする
                    ' A bar with a single cell puts the scratch at the start of that bar.
                    TextBox1.Text &= Z

                ElseIf scratch_interval2 = 0.5 Then
                    ' bar counts from 1 at the first generated bar rather than from start_measure.
                    ' So the scratch falls on the run's bars 1, 3, 5 and so on, whatever bar
                    ' number is written.
                    If bar Mod 2 = 1 Then
                        TextBox1.Text &= Z
                    Else
                        TextBox1.Text &= "00"
                    End If

                ElseIf scratch_interval2 = 0.25 Then
                    ' The scratch falls on every fourth generated bar, starting with the first.
                    If bar Mod 4 = 1 Then
                        TextBox1.Text &= Z
                    Else
                        TextBox1.Text &= "00"
                    End If

                ElseIf scratch_interval2 = 0.125 Then
                    If bar Mod 8 = 1 Then
                        TextBox1.Text &= Z
                    Else
                        TextBox1.Text &= "00"
                    End If

                End If

                TextBox1.Text &= vbCrLf
            End If

            TextBox1.Text &= "#" & time & "18:" & strs(6) & vbCrLf
            ' The second vbCrLf leaves a blank line between bars.
            TextBox1.Text &= "#" & time & "19:" & strs(7) & vbCrLf & vbCrLf

            ' Past 999, the format widens the bar number to four digits.
            time_index += 1
            time = String.Format("{0:000}", time_index)

            ' The lanes are cleared so that each bar's lines hold only that bar's cells.
            For i = 1 To 7
                strs(i) = ""
            Next

        Next

    End Sub
End Class
