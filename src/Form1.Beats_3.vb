' Builds a random chart of key-lane notes, plus an optional scratch lane, and appends it to
' TextBox1 as "#mmmcc:" data lines, one block per measure. Beats_3 reads the meter, grid, measure
' range and scratch settings from the form's controls. It then writes one chord per grid step, and
' the chord size cycles N1, N2, N3. After the first step, each chord is drawn only from lanes the
' step before left empty: C and Ret work from the free-lane count, the chord size and a random
' pick, and the values Ret leaves in LNs_return are mapped onto those free lanes. LNs_no carries
' the lanes used from one step to the next, and the shared X_State chooses which two-character
' values fill the chosen lanes.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' N1, N2 and N3 are chord sizes used in turn at every step. On the first step only, N1 also
    ''' picks a fixed table: sizes 1 to 6 each have a branch there, and an N1 of 0 sends even the
    ''' first step down the general path.
    ''' </summary>
    Public Sub Beats_3(ByVal N1 As Integer, ByVal N2 As Integer, ByVal N3 As Integer)
        ' Ns(0) repeats N3 so that Ns(Lastnote - 1) is always the previous chord's size, wrapping
        ' around. With Lastnote 1, the current size is Ns(1) = N1 and the previous one is Ns(0) =
        ' N3, the last chord of the cycle before.
        Dim Ns(3) As Integer
        Ns(0) = N3
        Ns(1) = N1
        Ns(2) = N2
        Ns(3) = N3
        Dim k As Integer
        Dim Ln As Integer
        Dim Step_Number As Decimal
        Dim N_high As Integer
        Dim Lastnote As Integer
        Dim i As Integer
        Dim Pick As Integer
        Dim LNs_count As Integer

        ' Measure_Beats / BeatUnit scales Grid. Grid is therefore the step count of a measure
        ' whose ratio is 1, and other meters get proportionally more or fewer steps.
        Dim Measure_Beats As Integer = NumericUpDown1.Value
        Dim BeatUnit As Integer
        Dim Start_Measure As Integer
        Dim Measure As Integer
        ' The combo text is converted implicitly to Integer, so it must hold a nonzero whole
        ' number. It divides both the step count and the scratch count below.
        BeatUnit = ComboBox1.Text
        Start_Measure = NumericUpDown2.Value
        Measure = NumericUpDown3.Value

        Dim Grid As Integer

        ' Exactly one grid button is expected to be checked. Its value becomes the step resolution
        ' that feeds Ln below.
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

        Dim Scratch_Interval As Decimal

        ' BMS0 counts the measure being written and BMS_No is its three-digit form. For example, a
        ' start measure of 7 gives "007", and each finished measure raises both by one.
        Dim BMS0 As Integer = Start_Measure
        Dim BMS_No As String = String.Format("{0:000}", Start_Measure)
        ' Slots 1 to 7 hold one text line per key lane and slot 0 is unused. Every lane gets
        ' exactly one two-character pair per step, either a note value or "00", so all seven lines
        ' stay the same length within a measure.
        Dim BMS_Array(7) As String
        For i = 1 To 7
            BMS_Array(i) = ""
        Next

        ' PadLeft only adds leading zeros and never shortens. A one-character value such as "5"
        ' becomes "05", while longer values pass through unchanged.
        Dim X0 As String = Module1.X0
        X0 = X0.PadLeft(2, "0"c)
        Dim Scc_Interval As Integer

        ' The "every N measures" entries map to 1/N, and the note-division entries map to N. When
        ' scratch is off the interval is 0, and the scratch block below is skipped entirely.
        If CheckBox4.Checked = True Then
            Select Case ComboBox2.Text
                Case Is = "8小節"
                    Scratch_Interval = 0.125
                Case Is = "4小節"
                    Scratch_Interval = 0.25
                Case Is = "2小節"
                    Scratch_Interval = 0.5
                Case Is = "1小節"
                    Scratch_Interval = 1
                Case Is = "2分"
                    Scratch_Interval = 2
                Case Is = "3分"
                    Scratch_Interval = 3
                Case Is = "4分"
                    Scratch_Interval = 4
                Case Is = "6分"
                    Scratch_Interval = 6
                Case Is = "8分"
                    Scratch_Interval = 8
                Case Is = "12分"
                    Scratch_Interval = 12
                Case Is = "16分"
                    Scratch_Interval = 16
                Case Is = "24分"
                    Scratch_Interval = 24
                Case Is = "32分"
                    Scratch_Interval = 32
                Case Else
                    ' With scratch on but no recognised interval, the method shows the prompt and
                    ' returns before anything is appended to TextBox1.
                    MsgBox("スクラッチの間隔を選んでください。")
                    Exit Sub
            End Select
        Else
            Scratch_Interval = 0
        End If

        ' Scc_Interval is set only once, so its phase carries over from one measure to the next in
        ' the uneven scratch case below.
        Scc_Interval = 1
        Dim X2 As String = TextBox3.Text
        X2 = X2.PadLeft(2, "0"c)

        ' Seeds Rnd from the system timer, so each run gives a different chart.
        Randomize()
        ' Steps per measure, floored. Example: Grid 16, Measure_Beats 3, BeatUnit 4 gives 12 steps,
        ' so each lane line gets 12 two-character pairs. If no grid button is checked, Grid stays 0
        ' and every lane line is empty.
        Ln = Int(Grid * Measure_Beats / BeatUnit)
        ' Step_Number counts steps from 1 across all measures. Its remainder mod 3 selects which
        ' of N1, N2, N3 sizes the current chord.
        Step_Number = 1
        ' First_Lanes(1) to First_Lanes(6) collect the lanes written on the first step. They are
        ' then copied into LNs_no so that the second step avoids them.
        Dim First_Lanes(6) As Integer
        First_Lanes(0) = 0
        First_Lanes(1) = 0
        First_Lanes(2) = 0
        First_Lanes(3) = 0
        First_Lanes(4) = 0
        First_Lanes(5) = 0
        First_Lanes(6) = 0
        ' LNs_no holds the lanes of the previous chord. A value of 0 means an empty slot and
        ' matches no lane.
        Dim LNs_no() As Integer
        ReDim LNs_no(5)
        Pick = 0
        ' LNs(1, 0) receives the number of possible choices for the current step. When LNs(0,
        ' Lastnote) is nonzero it is used directly; otherwise C supplies the count.
        Dim LNs(1, 3) As Integer
        ' LNs_return receives up to six values from Ret, which are read as 1-based positions among
        ' the free lanes. A value of 0 matches no position.
        Dim LNs_return(5) As Integer
        ' LNs_off gathers the actual lane numbers of the current chord, in lane order, before they
        ' replace LNs_no.
        Dim LNs_off() As Integer
        ReDim LNs_off(5)
        ' LNs_count is the largest chord size minus one. It sets how many LNs_off slots are copied
        ' into LNs_no on each step, so the copy always covers the biggest chord.
        LNs_count = Math.Max(N1, Math.Max(N2, N3)) - 1
        LNs(0, 1) = 0
        LNs(0, 2) = 0
        LNs(0, 3) = 0
        ' Each pass of k writes one measure: it fills Ln pairs per lane, emits the channel lines,
        ' and then clears the lane strings.
        For k = 1 To Measure
            For i = 1 To Ln
                ' Step_Number carries on across measures and is never reset, so chord sizes cycle
                ' N1, N2, N3 through the whole output. Only the very first step, when it has
                ' notes, takes the Lastnote = 0 path.
                If Step_Number <> 1 OrElse N1 = 0 Then
                    ' For example, Step_Number 5 gives 5 Mod 3 = 2, so Lastnote is 2 and the chord
                    ' size is N2.
                    If Step_Number Mod 3 = 1 Then
                        Lastnote = 1
                    ElseIf Step_Number Mod 3 = 2 Then
                        Lastnote = 2
                    ElseIf Step_Number Mod 3 = 0 Then
                        Lastnote = 3
                    End If
                Else
                    Lastnote = 0
                End If
                If Lastnote = 1 OrElse Lastnote = 2 OrElse Lastnote = 3 Then
                    ' N_high is the number of lanes the previous chord left free. With N1 = 2 and
                    ' Lastnote 2, it is 7 - 2 = 5 free lanes for a chord of N2 notes.
                    N_high = 7 - Ns(Lastnote - 1)
                    If LNs(0, Lastnote) <> 0 Then
                        LNs(1, 0) = LNs(0, Lastnote)
                    Else
                        LNs(1, 0) = C(N_high, Ns(Lastnote), LNs(0, Lastnote))
                    End If
                    ' Rnd returns a value from 0 up to but not including 1, so Pick is a whole
                    ' number from 1 to LNs(1, 0).
                    Pick = Int(Rnd() * LNs(1, 0) + 1)
                    Ret(N_high, Ns(Lastnote), Pick, LNs_return(0), LNs_return(1), LNs_return(2), LNs_return(3), LNs_return(4), LNs_return(5))
                    Dim LNs_high As Integer = 1
                    Dim LN_Searcher As Integer = 0
                    Dim j As Integer
                    ' Lanes 1 to 7 not used by the previous chord are numbered 1, 2, 3 and so on
                    ' by LNs_high, and a lane is selected when its number appears in LNs_return.
                    ' For example, if the previous lanes were {2, 5}, the free lanes 1, 3, 4, 6, 7
                    ' get numbers 1 to 5, so the returned values 2 and 4 select lanes 3 and 6.
                    For j = 1 To 7
                        If LNs_no(0) <> j AndAlso LNs_no(1) <> j AndAlso LNs_no(2) <> j AndAlso LNs_no(3) <> j AndAlso LNs_no(4) <> j AndAlso LNs_no(5) <> j Then
                            If LNs_return(0) = LNs_high OrElse LNs_return(1) = LNs_high OrElse LNs_return(2) = LNs_high OrElse LNs_return(3) = LNs_high OrElse LNs_return(4) = LNs_high OrElse LNs_return(5) = LNs_high Then
                                LNs_off(LN_Searcher) = j
                                LN_Searcher = LN_Searcher + 1
                            End If
                            LNs_high = LNs_high + 1
                        End If
                    Next
                    ' LNs_off slots beyond the chord stay 0 because of the reset at the end of
                    ' each step, so copying them also clears any leftover lanes from a larger
                    ' earlier chord.
                    For j = 0 To LNs_count
                        LNs_no(j) = LNs_off(j)
                    Next
                    ' X_State picks what a chosen lane gets. Mode 0 writes the same X0 in every
                    ' lane, mode 1 takes X1 by chord position and note order, and mode 2 takes
                    ' Module1.X2 by lane number.
                    If X_State = 0 Then
                        For j = 1 To 7
                            If LNs_no(0) = j OrElse LNs_no(1) = j OrElse LNs_no(2) = j OrElse LNs_no(3) = j OrElse LNs_no(4) = j OrElse LNs_no(5) = j Then
                                BMS_Array(j) = BMS_Array(j) & X0
                            Else
                                BMS_Array(j) = BMS_Array(j) & "00"
                            End If
                        Next
                    ElseIf X_State = 1 Then
                        Dim X_Scanner As Integer = 0
                        For j = 1 To 7
                            If LNs_no(0) = j OrElse LNs_no(1) = j OrElse LNs_no(2) = j OrElse LNs_no(3) = j OrElse LNs_no(4) = j OrElse LNs_no(5) = j Then
                                ' X_Scanner counts the notes already written in this step, in lane
                                ' order. The first chosen lane therefore uses X1(Lastnote, 0), the
                                ' next X1(Lastnote, 1), and so on.
                                BMS_Array(j) = BMS_Array(j) & X1(Lastnote, X_Scanner)
                                X_Scanner = X_Scanner + 1
                            Else
                                BMS_Array(j) = BMS_Array(j) & "00"
                            End If
                        Next
                    ElseIf X_State = 2 Then
                        For j = 1 To 7
                            If LNs_no(0) = j OrElse LNs_no(1) = j OrElse LNs_no(2) = j OrElse LNs_no(3) = j OrElse LNs_no(4) = j OrElse LNs_no(5) = j Then
                                BMS_Array(j) = BMS_Array(j) & Module1.X2(j)
                            Else
                                BMS_Array(j) = BMS_Array(j) & "00"
                            End If
                        Next
                    End If
                    ' Clears the working arrays so that the next step's mapping and copy start
                    ' from empty slots.
                    For j = 0 To 5
                        LNs_return(j) = 0
                        LNs_off(j) = 0
                    Next
                ElseIf Lastnote = 0 Then
                    ' The first step has no previous chord, so it picks lanes from fixed tables.
                    ' Each lane written is stored in First_Lanes(1) onward, and unused slots stay 0,
                    ' which matches no lane.
                    If N1 = 1 Then
                        ' With a single note, any of the 7 lanes is equally likely.
                        Pick = Int(Rnd() * 7 + 1)
                        If X_State = 0 Then
                            BMS_Array(Pick) = BMS_Array(Pick) & X0
                        ElseIf X_State = 1 Then
                            BMS_Array(Pick) = BMS_Array(Pick) & X1(1, 0)
                        ElseIf X_State = 2 Then
                            BMS_Array(Pick) = BMS_Array(Pick) & Module1.X2(Pick)
                        End If
                        Dim j As Integer
                        First_Lanes(1) = Pick
                        For j = 1 To 7
                            If Pick <> j Then
                                BMS_Array(j) = BMS_Array(j) & "00"
                            End If
                        Next
                    ElseIf N1 = 6 Then
                        Dim j As Integer
                        Pick = Int(Rnd() * 7 + 1)
                        ' For six notes, the one randomly picked lane gets "00" and the other six
                        ' get notes. The lanes written are then recorded in First_Lanes.
                        BMS_Array(Pick) = BMS_Array(Pick) & "00"
                        If X_State = 0 Then
                            For j = 1 To 7
                                If Pick <> j Then
                                    BMS_Array(j) = BMS_Array(j) & X0
                                End If
                            Next
                        ElseIf X_State = 1 Then
                            Dim X_Scanner As Integer = 0
                            For j = 1 To 7
                                If Pick <> j Then
                                    BMS_Array(j) = BMS_Array(j) & X1(1, X_Scanner)
                                    X_Scanner = X_Scanner + 1
                                End If
                            Next
                        ElseIf X_State = 2 Then
                            For j = 1 To 7
                                If Pick <> j Then
                                    BMS_Array(j) = BMS_Array(j) & Module1.X2(j)
                                End If
                            Next
                        End If
                        Dim F_Scanner As Integer = 1
                        For j = 1 To 7
                            If Pick <> j Then
                                First_Lanes(F_Scanner) = j
                                F_Scanner = F_Scanner + 1
                            End If
                        Next
                    ElseIf N1 = 2 OrElse N1 = 5 Then
                        ' Pick numbers the 21 unordered lane pairs in order: 1 to 6 are (1,2) to
                        ' (1,7), 7 to 11 are (2,3) to (2,7), and so on up to 21 = (6,7). Each pair
                        ' is therefore equally likely.
                        Pick = Int(Rnd() * 21 + 1)
                        If 1 <= Pick AndAlso Pick <= 6 Then
                            LNs_no(0) = 1
                        ElseIf 7 <= Pick AndAlso Pick <= 11 Then
                            LNs_no(0) = 2
                        ElseIf 12 <= Pick AndAlso Pick <= 15 Then
                            LNs_no(0) = 3
                        ElseIf 16 <= Pick AndAlso Pick <= 18 Then
                            LNs_no(0) = 4
                        ElseIf 19 = Pick OrElse Pick = 20 Then
                            LNs_no(0) = 5
                        ElseIf Pick = 21 Then
                            LNs_no(0) = 6
                        End If
                        Select Case Pick
                            Case 1
                                LNs_no(1) = 2
                            Case 2, 7
                                LNs_no(1) = 3
                            Case 3, 8, 12
                                LNs_no(1) = 4
                            Case 4, 9, 13, 16
                                LNs_no(1) = 5
                            Case 5, 10, 14, 17, 19
                                LNs_no(1) = 6
                            Case 6, 11, 15, 18, 20, 21
                                LNs_no(1) = 7
                        End Select
                        Dim j As Integer
                        Dim F_Scanner As Integer = 1
                        ' For two notes the chosen pair is played. For five notes it is the pair
                        ' left empty and the other five lanes are played.
                        If N1 = 2 Then
                            If X_State = 0 Then
                                For j = 1 To 7
                                    If LNs_no(0) = j OrElse LNs_no(1) = j Then
                                        BMS_Array(j) = BMS_Array(j) & X0
                                        First_Lanes(F_Scanner) = j
                                        F_Scanner = F_Scanner + 1
                                    Else
                                        BMS_Array(j) = BMS_Array(j) & "00"
                                    End If
                                Next
                            ElseIf X_State = 1 Then
                                For j = 1 To 7
                                    If LNs_no(0) = j OrElse LNs_no(1) = j Then
                                        ' X1 is indexed with first index 1 because the first chord
                                        ' is sized by N1, which also uses Lastnote 1 in the
                                        ' general path. F_Scanner - 1 counts the notes already
                                        ' written, starting from 0.
                                        BMS_Array(j) = BMS_Array(j) & X1(1, (F_Scanner - 1))
                                        First_Lanes(F_Scanner) = j
                                        F_Scanner = F_Scanner + 1
                                    Else
                                        BMS_Array(j) = BMS_Array(j) & "00"
                                    End If
                                Next
                            ElseIf X_State = 2 Then
                                For j = 1 To 7
                                    If LNs_no(0) = j OrElse LNs_no(1) = j Then
                                        BMS_Array(j) = BMS_Array(j) & Module1.X2(j)
                                        First_Lanes(F_Scanner) = j
                                        F_Scanner = F_Scanner + 1
                                    Else
                                        BMS_Array(j) = BMS_Array(j) & "00"
                                    End If
                                Next
                            End If
                        ElseIf N1 = 5 Then
                            If X_State = 0 Then
                                For j = 1 To 7
                                    If LNs_no(0) = j OrElse LNs_no(1) = j Then
                                        BMS_Array(j) = BMS_Array(j) & "00"
                                    Else
                                        BMS_Array(j) = BMS_Array(j) & X0
                                        First_Lanes(F_Scanner) = j
                                        F_Scanner = F_Scanner + 1
                                    End If
                                Next
                            ElseIf X_State = 1 Then
                                For j = 1 To 7
                                    If LNs_no(0) = j OrElse LNs_no(1) = j Then
                                        BMS_Array(j) = BMS_Array(j) & "00"
                                    Else
                                        BMS_Array(j) = BMS_Array(j) & X1(1, F_Scanner - 1)
                                        First_Lanes(F_Scanner) = j
                                        F_Scanner = F_Scanner + 1
                                    End If
                                Next
                            ElseIf X_State = 2 Then
                                For j = 1 To 7
                                    If LNs_no(0) = j OrElse LNs_no(1) = j Then
                                        BMS_Array(j) = BMS_Array(j) & "00"
                                    Else
                                        BMS_Array(j) = BMS_Array(j) & Module1.X2(j)
                                        First_Lanes(F_Scanner) = j
                                        F_Scanner = F_Scanner + 1
                                    End If
                                Next
                            End If
                        End If
                    ElseIf N1 = 3 OrElse N1 = 4 Then
                        ' Pick numbers the 35 lane triples in order. For example, 1 is (1,2,3), 15
                        ' is (1,6,7), 16 is (2,3,4) and 35 is (5,6,7). The three Select blocks
                        ' decode the first, second and third lane of that triple.
                        Pick = Int(Rnd() * 35 + 1)
                        Dim j As Integer
                        If 1 <= Pick AndAlso Pick <= 15 Then
                            LNs_no(0) = 1
                        ElseIf 16 <= Pick AndAlso Pick <= 25 Then
                            LNs_no(0) = 2
                        ElseIf 26 <= Pick AndAlso Pick <= 31 Then
                            LNs_no(0) = 3
                        ElseIf 32 <= Pick AndAlso Pick <= 34 Then
                            LNs_no(0) = 4
                        ElseIf Pick = 35 Then
                            LNs_no(0) = 5
                        End If
                        Select Case Pick
                            Case 1, 2, 3, 4, 5
                                LNs_no(1) = 2
                            Case 6, 7, 8, 9, 16, 17, 18, 19
                                LNs_no(1) = 3
                            Case 10, 11, 12, 20, 21, 22, 26, 27, 28
                                LNs_no(1) = 4
                            Case 13, 14, 23, 24, 29, 30, 32, 33
                                LNs_no(1) = 5
                            Case 15, 25, 31, 34, 35
                                LNs_no(1) = 6
                        End Select
                        Select Case Pick
                            Case 1
                                LNs_no(2) = 3
                            Case 2, 6, 16
                                LNs_no(2) = 4
                            Case 3, 7, 10, 17, 20, 26
                                LNs_no(2) = 5
                            Case 4, 8, 11, 13, 18, 21, 23, 27, 29, 32
                                LNs_no(2) = 6
                            Case 5, 9, 12, 14, 15, 19, 22, 24, 25, 28, 30, 31, 33, 34, 35
                                LNs_no(2) = 7
                        End Select
                        Dim F_Scanner As Integer = 1
                        ' For three notes the triple is played. For four notes it is the triple
                        ' left empty and the other four lanes are played.
                        If N1 = 3 Then
                            If X_State = 0 Then
                                For j = 1 To 7
                                    If LNs_no(0) = j OrElse LNs_no(1) = j OrElse LNs_no(2) = j Then
                                        BMS_Array(j) = BMS_Array(j) & X0
                                        First_Lanes(F_Scanner) = j
                                        F_Scanner = F_Scanner + 1
                                    Else
                                        BMS_Array(j) = BMS_Array(j) & "00"
                                    End If
                                Next
                            ElseIf X_State = 1 Then
                                For j = 1 To 7
                                    If LNs_no(0) = j OrElse LNs_no(1) = j OrElse LNs_no(2) = j Then
                                        BMS_Array(j) = BMS_Array(j) & X1(1, (F_Scanner - 1))
                                        First_Lanes(F_Scanner) = j
                                        F_Scanner = F_Scanner + 1
                                    Else
                                        BMS_Array(j) = BMS_Array(j) & "00"
                                    End If
                                Next
                            ElseIf X_State = 2 Then
                                For j = 1 To 7
                                    If LNs_no(0) = j OrElse LNs_no(1) = j OrElse LNs_no(2) = j Then
                                        BMS_Array(j) = BMS_Array(j) & Module1.X2(j)
                                        First_Lanes(F_Scanner) = j
                                        F_Scanner = F_Scanner + 1
                                    Else
                                        BMS_Array(j) = BMS_Array(j) & "00"
                                    End If
                                Next
                            End If
                        ElseIf N1 = 4 Then
                            If X_State = 0 Then
                                For j = 1 To 7
                                    If LNs_no(0) = j OrElse LNs_no(1) = j OrElse LNs_no(2) = j Then
                                        BMS_Array(j) = BMS_Array(j) & "00"
                                    Else
                                        BMS_Array(j) = BMS_Array(j) & X0
                                        First_Lanes(F_Scanner) = j
                                        F_Scanner = F_Scanner + 1
                                    End If
                                Next
                            ElseIf X_State = 1 Then
                                For j = 1 To 7
                                    If LNs_no(0) = j OrElse LNs_no(1) = j OrElse LNs_no(2) = j Then
                                        BMS_Array(j) = BMS_Array(j) & "00"
                                    Else
                                        BMS_Array(j) = BMS_Array(j) & X1(1, F_Scanner - 1)
                                        First_Lanes(F_Scanner) = j
                                        F_Scanner = F_Scanner + 1
                                    End If
                                Next
                            ElseIf X_State = 2 Then
                                For j = 1 To 7
                                    If LNs_no(0) = j OrElse LNs_no(1) = j OrElse LNs_no(2) = j Then
                                        BMS_Array(j) = BMS_Array(j) & "00"
                                    Else
                                        BMS_Array(j) = BMS_Array(j) & Module1.X2(j)
                                        First_Lanes(F_Scanner) = j
                                        F_Scanner = F_Scanner + 1
                                    End If
                                Next
                            End If
                        End If
                    End If
                    ' Whatever the table, the lanes just written become the previous chord for
                    ' step 2. Unfilled First_Lanes slots keep 0 and block no lane.
                    LNs_no(0) = First_Lanes(1)
                    LNs_no(1) = First_Lanes(2)
                    LNs_no(2) = First_Lanes(3)
                    LNs_no(3) = First_Lanes(4)
                    LNs_no(4) = First_Lanes(5)
                    LNs_no(5) = First_Lanes(6)
                End If
                ' Advancing here, after both paths, keeps the N1, N2, N3 cycle in step with the
                ' grid position.
                Step_Number = Step_Number + 1
            Next i
            TextBox1.Text = TextBox1.Text & "#" & BMS_No & "11:" & BMS_Array(1) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & BMS_No & "12:" & BMS_Array(2) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & BMS_No & "13:" & BMS_Array(3) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & BMS_No & "14:" & BMS_Array(4) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & BMS_No & "15:" & BMS_Array(5) & vbCrLf
            If CheckBox4.Checked = True Then
                TextBox1.Text = TextBox1.Text & "#" & BMS_No & "16:"
                Dim Scratch_Split As Decimal() = New Decimal(1) {}
                ' ToTalIntervalNum is how many scratch hits fit in this measure. A whole result
                ' lets every pair be a hit.
                Dim ToTalIntervalNum As Decimal = (Scratch_Interval * Measure_Beats) / BeatUnit
                ' When Scratch_Interval * Measure_Beats / BeatUnit is whole, every pair is a hit.
                ' Example: "8分" with Measure_Beats 4 and BeatUnit 4 gives 8 hits.
                If Scratch_Interval >= 2 AndAlso (ToTalIntervalNum Mod 1) = 0 Then
                    For Scc_Count As Decimal = 1 To ToTalIntervalNum
                        TextBox1.Text = TextBox1.Text & X2
                    Next
                ElseIf Scratch_Interval >= 2 Then
                    ' When the count is not whole, the measure is split into Scratch_Interval *
                    ' Measure_Beats pairs and a hit is written every BeatUnit-th pair. For
                    ' example, "4分" in a 3/8 measure gives 12 pairs with hits at pairs 1 and 9.
                    ' Scc_Interval then ends at 5, so the next measure's first hit lands at pair
                    ' 5, which keeps the spacing even across the bar line.
                    Scratch_Split(0) = Scratch_Interval * Measure_Beats
                    Scratch_Split(1) = BeatUnit
                    For Scc_Count As Decimal = 1 To Scratch_Split(0)
                        If Scc_Interval = 1 Then
                            TextBox1.Text = TextBox1.Text & X2
                        Else
                            TextBox1.Text = TextBox1.Text & "00"
                        End If
                        Scc_Interval = Scc_Interval + 1
                        If Scc_Interval > Scratch_Split(1) Then
                            Scc_Interval = 1
                        End If
                    Next
                ElseIf Scratch_Interval = 1 Then
                    ' At one scratch per measure, a single pair places the hit on the measure's
                    ' first beat.
                    TextBox1.Text = TextBox1.Text & X2
                ElseIf Scratch_Interval = 1 / 2 Then
                    ' For intervals longer than a measure, a single pair is written per measure,
                    ' and the hit falls on measures whose position k from the first written
                    ' measure is 1 more than a multiple of the span. For example, with every 4
                    ' measures, k = 1, 5, 9 get the hit.
                    If k Mod 2 = 1 Then
                        TextBox1.Text = TextBox1.Text & X2
                    Else
                        TextBox1.Text = TextBox1.Text & "00"
                    End If
                ElseIf Scratch_Interval = 1 / 4 Then
                    If k Mod 4 = 1 Then
                        TextBox1.Text = TextBox1.Text & X2
                    Else
                        TextBox1.Text = TextBox1.Text & "00"
                    End If
                ElseIf Scratch_Interval = 1 / 8 Then
                    If k Mod 8 = 1 Then
                        TextBox1.Text = TextBox1.Text & X2
                    Else
                        TextBox1.Text = TextBox1.Text & "00"
                    End If
                End If
                TextBox1.Text = TextBox1.Text & vbCrLf
            End If
            ' Lanes 6 and 7 are written after the scratch line. The extra blank line separates
            ' measure blocks.
            TextBox1.Text = TextBox1.Text & "#" & BMS_No & "18:" & BMS_Array(6) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & BMS_No & "19:" & BMS_Array(7) & vbCrLf & vbCrLf
            BMS0 = BMS0 + 1
            BMS_No = String.Format("{0:000}", BMS0)
            ' Clearing the lane strings lets the next measure start with empty lines, while LNs_no
            ' still carries the last chord into it.
            For i = 1 To 7
                BMS_Array(i) = ""
            Next
        Next k
    End Sub
End Class
