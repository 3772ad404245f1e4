' Generates random note patterns for seven lanes, plus an optional scratch lane, and appends them
' to TextBox1 as one text line per lane per measure. Beats_4 reads the meter, grid, start measure,
' measure count and scratch settings from the form, then walks every grid step of every measure.
' At each step it places a chord whose size cycles through N1 to N4. After the first step, each
' chord avoids the lanes used by the step before it, which are carried in N05. Each lane gains one
' two-character cell per step, and the lane strings are written out and cleared at the end of each
' measure.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' N1 to N4 are chord sizes for four beats that repeat across all steps. Output is appended to
    ''' TextBox1 and never replaces earlier text.
    ''' </summary>
    Public Sub Beats_4(ByVal N1 As Integer, ByVal N2 As Integer, ByVal N3 As Integer, ByVal N4 As Integer)
        ' Step_Notes(0) repeats N4 so beat 1 reads beat 4's chord size at Step_Notes(Index_X - 1).
        Dim Step_Notes(4) As Integer
        Step_Notes(0) = N4
        Step_Notes(1) = N1
        Step_Notes(2) = N2
        Step_Notes(3) = N3
        Step_Notes(4) = N4
        ' NumericUpDown values are Decimal and are converted to Integer when assigned.
        Dim Measure_Beats As Integer = NumericUpDown1.Value
        ' Beat_Unit comes from ComboBox1's text. Text that is not a number makes this conversion
        ' throw before anything is written.
        Dim Beat_Unit As Integer = ComboBox1.Text
        Dim Start As Integer = NumericUpDown2.Value 'Start Measure
        Dim Measure_Count As Integer = NumericUpDown3.Value
        Dim Grid As Integer
        ' The first checked button wins. Grid is scaled by Measure_Beats / Beat_Unit in
        ' Step_Count, so with 4 and 4 it is the step count itself.
        If RadioButton5.Checked = True Then
            Grid = 4
        ElseIf RadioButton6.Checked = True Then
            Grid = 8
        ElseIf RadioButton7.Checked = True Then
            Grid = 12
        ElseIf RadioButton8.Checked = True Then
            Grid = 16
        ElseIf RadioButton9.Checked = True Then
            Grid = 24
        ElseIf RadioButton10.Checked = True Then
            Grid = 32
        End If
        Dim Index_Measure As Integer = Start
        ' "{0:000}" pads to at least three digits. Start 7 gives "007"; 1000 stays "1000".
        Dim Measure As String = String.Format("{0:000}", Start) '001 002 003 .... 
        ' Notes(0) is never used. Notes(1) to Notes(7) each collect one lane's cells.
        Dim Notes(7) As String
        For i As Integer = 1 To 7
            Notes(i) = ""
        Next
        Dim Index_X As Integer
        Dim Scratch As Decimal
        Dim Scratch_Time As String = TextBox3.Text
        ' Cells are two characters wide. "5" becomes "05"; text already two or more characters
        ' long is kept as it is.
        Scratch_Time = Scratch_Time.PadLeft(2, "0"c)
        Dim Key_Note As String = X0
        ' Key_Note is the cell written for every note when X_State is 0.
        Key_Note = Key_Note.PadLeft(2, "0"c)
        ' An unmatched scratch label exits here, before any measure is written.
        If CheckBox4.Checked = True Then
            ' Values of 2 and up give Scratch * Measure_Beats / Beat_Unit scratch cells per
            ' measure. Values below 2 mean one hit every 1 / Scratch measures, for example 0.25
            ' gives one every four.
            Select Case ComboBox2.Text
                Case "8小節"
                    Scratch = 0.125
                Case "4小節"
                    Scratch = 0.25
                Case "2小節"
                    Scratch = 0.5
                Case "1小節"
                    Scratch = 1
                Case "2分"
                    Scratch = 2
                Case "3分"
                    Scratch = 3
                Case "4分"
                    Scratch = 4
                Case "6分"
                    Scratch = 6
                Case "8分"
                    Scratch = 8
                Case "12分"
                    Scratch = 12
                Case "16分"
                    Scratch = 16
                Case "24分"
                    Scratch = 24
                Case "32分"
                    Scratch = 32
                Case Else
                    MsgBox("スクラッチの間隔を選んでください。")
                    Exit Sub
            End Select
        Else
            Scratch = 0
        End If
        ' Starts at 1 so the first cell of the fractional-spacing path is a hit.
        Dim Scratch_Count As Integer = 1
        ' Seeds Rnd from the system timer, so each run draws different lanes.
        Randomize()
        ' Steps per measure, truncated. Example: Measure_Beats 4, Grid 16, Beat_Unit 4 gives 16; 3,
        ' 12, 8 gives 4.5, then 4. No radio button checked leaves Grid 0 and the lane lines empty. A
        ' Beat_Unit of 0 makes the quotient infinite or NaN and the conversion to Integer throws.
        Dim Step_Count As Integer = Int(Measure_Beats * Grid / Beat_Unit)
        Dim i1 As Decimal = 1
        Dim n0, Pick As Integer
        ' The first step records its lanes from N01(1) upward. The copy at the end of that branch
        ' shifts them into N05.
        Dim N01(6) As Integer
        N01(0) = 0
        N01(1) = 0
        N01(2) = 0
        N01(3) = 0
        N01(4) = 0
        N01(5) = 0
        N01(6) = 0
        ' N05 holds the lanes used by the previous step, with 0 for an empty slot. Those lanes are
        ' excluded at the next step.
        Dim N05(5) As Integer
        Dim Max_Beats As Integer
        ' N06 holds the drawn positions; N07 collects the real lane numbers they map to.
        Dim N06(5) As Integer
        Dim N07(5) As Integer
        ' Note_Index(0, 1..4) is one slot per beat, passed to C. Note_Index(1, 0) holds the upper
        ' bound for Pick.
        Dim Note_Index(1, 4) As Integer
        Dim Lane_Index, Pick_Count As Integer
        ' The largest chord size minus one is the last N05 slot refreshed each step. For example,
        ' sizes 1, 2, 3, 2 give 2.
        Max_Beats = Math.Max(Math.Max(N1, N2), Math.Max(N3, N4)) - 1
        Note_Index(0, 1) = 0
        Note_Index(0, 2) = 0
        Note_Index(0, 3) = 0
        Note_Index(0, 4) = 0
        For i = 1 To Measure_Count
            ' The branches below add one cell per lane per step, which keeps the seven lane lines
            ' the same length. With X_State outside 0 to 2, or N1 above 6 on the first step, a
            ' step adds nothing.
            For j = 1 To Step_Count
                ' i1 counts every step of every measure and is never reset per measure, so the
                ' beat cycle carries across measure boundaries. With 6 steps per measure, the
                ' second measure starts on beat 3. Only the very first step, when it has notes,
                ' gets Index_X = 0.
                If i1 <> 1 OrElse N1 = 0 Then
                    ' Maps the running step count onto beats 1 to 4. For example, i1 = 6 gives 6
                    ' Mod 4 = 2, so beat 2.
                    If i1 Mod 4 = 1 Then
                        Index_X = 1
                    ElseIf i1 Mod 4 = 2 Then
                        Index_X = 2
                    ElseIf i1 Mod 4 = 3 Then
                        Index_X = 3
                    ElseIf i1 Mod 4 = 0 Then
                        Index_X = 4
                    End If
                Else
                    Index_X = 0
                End If
                If Index_X = 1 Or Index_X = 2 Or Index_X = 3 Or Index_X = 4 Then
                    ' The number of lanes left free by the previous beat's chord. Example: N4 = 2
                    ' and N1 = 3 gives n0 = 5, so beat 1 chooses 3 lanes from 5.
                    n0 = 7 - Step_Notes(Index_X - 1)
                    ' A nonzero slot is used directly as the bound. Otherwise C supplies it,
                    ' receiving that same slot as its third argument.
                    If Note_Index(0, Index_X) <> 0 Then
                        Note_Index(1, 0) = Note_Index(0, Index_X)
                    Else
                        Note_Index(1, 0) = C(n0, Step_Notes(Index_X), Note_Index(0, Index_X))
                    End If
                    ' Rnd is in [0, 1) and Int truncates, so Pick is a whole number from 1 to the
                    ' bound. A bound of 10 gives 1 to 10.
                    Pick = Int(Rnd() * Note_Index(1, 0) + 1)
                    ' Ret is given the free lane count, the chord size and Pick. The loop below
                    ' then reads N06 as positions among the free lanes.
                    Ret(n0, Step_Notes(Index_X), Pick, N06(0), N06(1), N06(2), N06(3), N06(4), N06(5))
                    Lane_Index = 1
                    Pick_Count = 0
                    ' Lane_Index numbers only the lanes not used last step, and a position in N06
                    ' selects the lane at that number. Example: with N05 holding 2 and 5, lanes 1,
                    ' 3, 4, 6 and 7 are numbered 1 to 5, so N06 holding 1 and 3 picks lanes 1 and
                    ' 4.
                    For Lane = 1 To 7
                        If N05(0) <> Lane AndAlso N05(1) <> Lane AndAlso N05(2) <> Lane AndAlso N05(3) <> Lane AndAlso N05(4) <> Lane AndAlso N05(5) <> Lane Then
                            If N06(0) = Lane_Index OrElse N06(1) = Lane_Index OrElse N06(2) = Lane_Index OrElse N06(3) = Lane_Index OrElse N06(4) = Lane_Index OrElse N06(5) = Lane_Index Then
                                N07(Pick_Count) = Lane
                                Pick_Count += 1
                            End If
                            Lane_Index += 1
                        End If
                    Next
                    ' N07 is zero past Pick_Count, so this also clears stale lanes left by a
                    ' larger earlier chord.
                    For f1 As Integer = 0 To Max_Beats
                        N05(f1) = N07(f1)
                    Next

                    ' X_State picks the cell source: one fixed Key_Note, X1 by beat and note
                    ' order, or X2 by lane.
                    If X_State = 0 Then
                        For n As Integer = 1 To 7
                            If N05(0) = n OrElse N05(1) = n OrElse N05(2) = n OrElse N05(3) = n OrElse N05(4) = n OrElse N05(5) = n Then
                                Notes(n) += Key_Note
                            Else
                                Notes(n) += "00"
                            End If
                        Next
                    ElseIf X_State = 1 Then
                        Dim u0 As Integer = 0
                        For n As Integer = 1 To 7
                            If N05(0) = n OrElse N05(1) = n OrElse N05(2) = n OrElse N05(3) = n OrElse N05(4) = n OrElse N05(5) = n Then
                                ' u0 counts notes placed so far in this step, in lane order. The
                                ' second chosen lane reads X1(Index_X, 1).
                                Notes(n) += X1(Index_X, u0)
                                u0 += 1
                            Else
                                Notes(n) += "00"
                            End If
                        Next
                    ElseIf X_State = 2 Then
                        For n As Integer = 1 To 7
                            If N05(0) = n OrElse N05(1) = n OrElse N05(2) = n OrElse N05(3) = n OrElse N05(4) = n OrElse N05(5) = n Then
                                ' X2 is indexed by lane number, so a lane gets the same value
                                ' whenever it is chosen.
                                Notes(n) += X2(n)
                            Else
                                Notes(n) += "00"
                            End If
                        Next
                    End If
                    ' Clears N06 and N07 so the next step starts from zeros. The copy into N05
                    ' relies on the zeros in N07.
                    For z As Integer = 0 To 5
                        N06(z) = 0
                        N07(z) = 0
                    Next
                ElseIf Index_X = 0 Then
                    If N1 = 1 Then
                        ' Pick is a lane from 1 to 7, and that lane alone gets a note.
                        Pick = Int(Rnd() * 7 + 1)
                        If X_State = 0 Then
                            Notes(Pick) += Key_Note
                        ElseIf X_State = 1 Then
                            ' Row 1 of X1 is used because the first step is beat 1.
                            Notes(Pick) += X1(1, 0)
                        ElseIf X_State = 2 Then
                            Notes(Pick) += X2(Pick)
                        End If
                        N01(1) = Pick
                        For Lane = 1 To 7
                            If Pick <> Lane Then
                                Notes(Lane) += "00"
                            End If
                        Next
                    ElseIf N1 = 6 Then
                        ' For six notes, one random lane stays empty and the other six are filled.
                        Pick = Int(Rnd() * 7 + 1)
                        Notes(Pick) += "00"
                        If X_State = 0 Then
                            For Lane = 1 To 7
                                If Pick <> Lane Then
                                    Notes(Lane) += Key_Note
                                End If
                            Next
                        ElseIf X_State = 1 Then
                            Dim S0 As Integer = 0
                            For Lane = 1 To 7
                                If Pick <> Lane Then
                                    Notes(Lane) += X1(1, S0)
                                    S0 += 1
                                End If
                            Next
                        ElseIf X_State = 2 Then
                            For Lane = 1 To 7
                                If Pick <> Lane Then
                                    Notes(Lane) += X2(Lane)
                                End If
                            Next
                        End If
                        ' n0 is reused here as the next write position in N01, starting at 1.
                        n0 = 1
                        For Lane = 1 To 7
                            If Pick <> Lane Then
                                N01(n0) = Lane
                                n0 += 1
                            End If
                        Next
                    ElseIf N1 = 2 OrElse N1 = 5 Then
                        ' Pick 1 to 21 enumerates every pair of lanes in order, with N06(0) the
                        ' lower lane. Example: Pick 9 falls in 7 to 11, so N06(0) = 2, and the
                        ' case list gives N06(1) = 5.
                        Pick = Int(Rnd() * 21 + 1)
                        If Pick >= 1 AndAlso Pick <= 6 Then
                            N06(0) = 1
                        ElseIf Pick >= 7 AndAlso Pick <= 11 Then
                            N06(0) = 2
                        ElseIf Pick >= 12 AndAlso Pick <= 15 Then
                            N06(0) = 3
                        ElseIf Pick >= 16 AndAlso Pick <= 18 Then
                            N06(0) = 4
                        ElseIf Pick = 19 OrElse Pick = 20 Then
                            N06(0) = 5
                        ElseIf Pick = 21 Then
                            N06(0) = 6
                        End If
                        Select Case Pick
                            Case 1
                                N06(1) = 2
                            Case 2, 7
                                N06(1) = 3
                            Case 3, 8, 12
                                N06(1) = 4
                            Case 4, 9, 13, 16
                                N06(1) = 5
                            Case 5, 10, 14, 17, 19
                                N06(1) = 6
                            Case 6, 11, 15, 18, 20, 21
                                N06(1) = 7
                        End Select
                        ' n0 is the next N01 slot, and n0 - 1 is the X1 column, so notes are
                        ' numbered in lane order.
                        n0 = 1
                        If N1 = 2 Then
                            If X_State = 0 Then
                                For Lane = 1 To 7
                                    If N06(0) = Lane OrElse N06(1) = Lane Then
                                        Notes(Lane) += Key_Note
                                        N01(n0) = Lane
                                        n0 += 1
                                    Else
                                        Notes(Lane) += "00"
                                    End If
                                Next
                            ElseIf X_State = 1 Then
                                For Lane = 1 To 7
                                    If N06(0) = Lane OrElse N06(1) = Lane Then
                                        Notes(Lane) += X1(1, n0 - 1)
                                        N01(n0) = Lane
                                        n0 += 1
                                    Else
                                        Notes(Lane) += "00"
                                    End If
                                Next
                            ElseIf X_State = 2 Then
                                For Lane = 1 To 7
                                    If N06(0) = Lane OrElse N06(1) = Lane Then
                                        Notes(Lane) += X2(Lane)
                                        N01(n0) = Lane
                                        n0 += 1
                                    Else
                                        Notes(Lane) += "00"
                                    End If
                                Next
                            End If
                        ElseIf N1 = 5 Then
                            If X_State = 0 Then
                                For Lane = 1 To 7
                                    If N06(0) = Lane OrElse N06(1) = Lane Then
                                        Notes(Lane) += "00"
                                    Else
                                        Notes(Lane) += Key_Note
                                        N01(n0) = Lane
                                        n0 += 1
                                    End If
                                Next
                            ElseIf X_State = 1 Then
                                For Lane = 1 To 7
                                    If N06(0) = Lane OrElse N06(1) = Lane Then
                                        Notes(Lane) += "00"
                                    Else
                                        Notes(Lane) += X1(1, n0 - 1)
                                        N01(n0) = Lane
                                        n0 += 1
                                    End If
                                Next
                            ElseIf X_State = 2 Then
                                For Lane = 1 To 7
                                    If N06(0) = Lane OrElse N06(1) = Lane Then
                                        Notes(Lane) += "00"
                                    Else
                                        Notes(Lane) += X2(Lane)
                                        N01(n0) = Lane
                                        n0 += 1
                                    End If
                                Next
                            End If
                        End If
                    ElseIf N1 = 3 OrElse N1 = 4 Then
                        ' Pick 1 to 35 enumerates every triple of lanes in ascending order.
                        ' Example: Pick 20 gives N06(0) = 2 from the 16 to 25 range, N06(1) = 4
                        ' and N06(2) = 5.
                        Pick = Int(Rnd() * 35 + 1)
                        If Pick >= 1 AndAlso Pick <= 15 Then
                            N06(0) = 1
                        ElseIf Pick >= 16 AndAlso Pick <= 25 Then
                            N06(0) = 2
                        ElseIf Pick >= 26 AndAlso Pick <= 31 Then
                            N06(0) = 3
                        ElseIf Pick >= 32 AndAlso Pick <= 34 Then
                            N06(0) = 4
                        ElseIf Pick = 35 Then
                            N06(0) = 5
                        End If
                        Select Case Pick
                            Case 1, 2, 3, 4, 5
                                N06(1) = 2
                            Case 6, 7, 8, 9, 16, 17, 18, 19
                                N06(1) = 3
                            Case 10, 11, 12, 20, 21, 22, 26, 27, 28
                                N06(1) = 4
                            Case 13, 14, 23, 24, 29, 30, 32, 33
                                N06(1) = 5
                            Case 15, 25, 31, 34, 35
                                N06(1) = 6
                        End Select

                        Select Case Pick
                            Case 1
                                N06(2) = 3
                            Case 2, 6, 16
                                N06(2) = 4
                            Case 3, 7, 10, 17, 20, 26
                                N06(2) = 5
                            Case 4, 8, 11, 13, 18, 21, 23, 27, 29, 32
                                N06(2) = 6
                            Case 5, 9, 12, 14, 15, 19, 22, 24, 25, 28, 30, 31, 33, 34, 35
                                N06(2) = 7
                        End Select

                        n0 = 1
                        If N1 = 3 Then
                            If X_State = 0 Then
                                For Lane = 1 To 7
                                    If N06(0) = Lane OrElse N06(1) = Lane OrElse N06(2) = Lane Then
                                        Notes(Lane) += Key_Note
                                        N01(n0) = Lane
                                        n0 += 1
                                    Else
                                        Notes(Lane) += "00"
                                    End If
                                Next
                            ElseIf X_State = 1 Then
                                For Lane = 1 To 7
                                    If N06(0) = Lane OrElse N06(1) = Lane OrElse N06(2) = Lane Then
                                        Notes(Lane) += X1(1, n0 - 1)
                                        N01(n0) = Lane
                                        n0 += 1
                                    Else
                                        Notes(Lane) += "00"
                                    End If
                                Next
                            ElseIf X_State = 2 Then
                                For Lane = 1 To 7
                                    If N06(0) = Lane OrElse N06(1) = Lane OrElse N06(2) = Lane Then
                                        Notes(Lane) += X2(Lane)
                                        N01(n0) = Lane
                                        n0 += 1
                                    Else
                                        Notes(Lane) += "00"
                                    End If
                                Next
                            End If
                        ElseIf N1 = 4 Then
                            If X_State = 0 Then
                                For Lane = 1 To 7
                                    If N06(0) = Lane OrElse N06(1) = Lane OrElse N06(2) = Lane Then
                                        Notes(Lane) += "00"
                                    Else
                                        Notes(Lane) += Key_Note
                                        N01(n0) = Lane
                                        n0 += 1
                                    End If
                                Next
                            ElseIf X_State = 1 Then
                                For Lane = 1 To 7
                                    If N06(0) = Lane OrElse N06(1) = Lane OrElse N06(2) = Lane Then
                                        Notes(Lane) += "00"
                                    Else
                                        Notes(Lane) += X1(1, n0 - 1)
                                        N01(n0) = Lane
                                        n0 += 1
                                    End If
                                Next
                            ElseIf X_State = 2 Then
                                For Lane = 1 To 7
                                    If N06(0) = Lane OrElse N06(1) = Lane OrElse N06(2) = Lane Then
                                        Notes(Lane) += "00"
                                    Else
                                        Notes(Lane) += X2(Lane)
                                        N01(n0) = Lane
                                        n0 += 1
                                    End If
                                Next
                            End If
                        End If
                    End If
                    ' N01 is read from index 1 and N05 from index 0, hence the shift. N06 held the
                    ' draw and is cleared, so the next step finds no stale ranks in it.
                    For z As Integer = 0 To 5
                        N05(z) = N01(z + 1)
                        N06(z) = 0
                    Next
                End If
                ' Advances even on steps that added nothing, so the beat cycle keeps its position.
                i1 += 1
            Next
            ' Each line reads "#", the measure, a two-digit channel, ":" and then the cells. Lanes
            ' 1 to 5 use channels 11 to 15, lanes 6 and 7 use 18 and 19, and channel 16 is left
            ' for scratch.
            TextBox1.Text = TextBox1.Text & "#" & Measure & "11:" & Notes(1) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure & "12:" & Notes(2) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure & "13:" & Notes(3) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure & "14:" & Notes(4) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure & "15:" & Notes(5) & vbCrLf
            If CheckBox4.Checked = True Then
                TextBox1.Text = TextBox1.Text & "#" & Measure & "16:"
                ' ScrN(0) is the cell count and ScrN(1) the hit spacing on the fractional path.
                Dim ScrN(1) As Decimal
                ' Scratch cells per measure. Example: 8分 with Measure_Beats 4 and Beat_Unit 4 gives 8
                ' cells, each a hit. Decimal keeps the Mod 1 whole-number test exact.
                Dim F6 As Decimal = Scratch * Measure_Beats / Beat_Unit
                ' Mod 1 is zero only when F6 is a whole number.
                If Scratch >= 2 AndAlso F6 Mod 1 = 0 Then
                    For F1 As Decimal = 1 To F6
                        TextBox1.Text = TextBox1.Text & Scratch_Time
                    Next
                ElseIf Scratch >= 2 Then
                    ' When F6 is fractional, the line has Scratch * Measure_Beats cells with a hit
                    ' every Beat_Unit cells. Scratch_Count lives outside the measure loop, so the
                    ' spacing runs on into the next measure. Example: 3分, Measure_Beats 4, Beat_Unit 8
                    ' gives 12 cells with hits at 1 and 9, and the next measure hits at cell 5.
                    ScrN(0) = Scratch * Measure_Beats
                    ScrN(1) = Beat_Unit
                    For F1 As Decimal = 1 To ScrN(0)
                        If Scratch_Count = 1 Then
                            TextBox1.Text = TextBox1.Text & Scratch_Time
                        Else
                            TextBox1.Text = TextBox1.Text & "00"
                        End If
                        Scratch_Count += 1
                        If Scratch_Count > ScrN(1) Then
                            Scratch_Count = 1
                        End If
                    Next
                ElseIf Scratch = 1 Then
                    ' Below 2, a measure's scratch line is one cell whatever Measure_Beats and
                    ' Beat_Unit are.
                    TextBox1.Text = TextBox1.Text & Scratch_Time
                ElseIf Scratch = 0.5 Then
                    ' i counts measures from 1 within this run, not the measure number. Hits land
                    ' on the 1st, 3rd, 5th measures of the run whatever Start is.
                    If i Mod 2 = 1 Then
                        TextBox1.Text = TextBox1.Text & Scratch_Time
                    Else
                        TextBox1.Text = TextBox1.Text & "00"
                    End If
                ElseIf Scratch = 0.25 Then
                    ' With 0.25, runs of measures 1, 5, 9 get the hit, and the others get "00".
                    If i Mod 4 = 1 Then
                        TextBox1.Text = TextBox1.Text & Scratch_Time
                    Else
                        TextBox1.Text = TextBox1.Text & "00"
                    End If
                ElseIf Scratch = 0.125 Then
                    ' With 0.125, runs of measures 1, 9, 17 get the hit.
                    If i Mod 8 = 1 Then
                        TextBox1.Text = TextBox1.Text & Scratch_Time
                    Else
                        TextBox1.Text = TextBox1.Text & "00"
                    End If
                End If
                ' Every scratch path ends its line here, so the 16 line always precedes 18 and 19.
                TextBox1.Text = TextBox1.Text & vbCrLf
            End If
            TextBox1.Text = TextBox1.Text & "#" & Measure & "18:" & Notes(6) & vbCrLf
            ' The extra blank line separates one measure's block from the next.
            TextBox1.Text = TextBox1.Text & "#" & Measure & "19:" & Notes(7) & vbCrLf & vbCrLf
            Index_Measure += 1
            ' The measure label advances by one per block. For example, Start 5 with three
            ' measures writes 005, 006 and 007.
            Measure = String.Format("{0:000}", Index_Measure)
            ' Lane strings are cleared so each measure's lines hold only that measure's Step_Count
            ' cells.
            For x As Integer = 1 To 7
                Notes(x) = ""
            Next
        Next
    End Sub
End Class
