' Generates a randomised note chart for seven lanes and an optional scratch lane, and appends it
' to TextBox1 as one text line per channel per measure, in the form #MMMCC:data with two
' characters per slot. Beats_Uniform reads the measure count, slot resolution and scratch settings
' from the form, then walks every slot of every measure. The run's first slot places N1 notes
' through fixed combination tables. Each later slot draws notes from a weighted distribution,
' taking its note count from the first Opt of N1..N4 in turn, and the per-lane weights in
' AverageBPM drop for lanes just used. Lane strings build up in Beats and are written and cleared
' after each measure, while the weights, LoopCount and the scratch Flag carry over from one
' measure to the next.
Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Opt is expected to be 1 to 4 and sets how many of N1..N4 are cycled through slot by slot.
    ''' Each N is the number of simultaneous notes, up to six, for its slots, and N1 also fixes the
    ''' pattern of the very first slot. On a failed draw a message is shown and the sub exits, but
    ''' lines already written for earlier measures stay in TextBox1.
    ''' </summary>
    Sub Beats_Uniform(ByVal Opt As Integer, ByVal N1 As Integer, Optional ByVal N2 As Integer = 0, Optional ByVal N3 As Integer = 0, Optional ByVal N4 As Integer = 0)
        Dim BitPerBeat, Stop_On As Integer, Interval As Integer, Beat As String
        Dim Flag As Integer, SeedString As String
        Dim Beats() As String
        Dim RandomValue As Single

        ' Data(1..4) hold N1..N4 so that Data(Interval) gives the note count of the current slot;
        ' Data(0) is filled only for Opt 2 to 4.
        Dim Data(0 To 4) As Integer
        Select Case Opt
            Case 2
                Data(0) = N2
            Case 3
                Data(0) = N3
            Case 4
                Data(0) = N4
        End Select
        Data(1) = N1 : Data(2) = N2 : Data(3) = N3 : Data(4) = N4

        Dim Counter As Integer, m As Decimal, ArrayLength As Integer, Counter2 As Integer, Counter3 As Integer
        Dim TryCount2, TryCount3, TryCount4, TryCount5, TryCount6 As Integer
        Dim MaxBPM As Integer, MinBPM As Integer, BPMInterval As Integer, BeatsPerMeasure As Integer

        Dim NowBPM As Integer, NowBPMString As String
        Dim ScratchInterval As Decimal, ScratchTimes As Decimal

        ' Despite the names, MinBPM is the first measure number written and BPMInterval is the
        ' number of measures generated. MaxBPM divides the slot count and comes from ComboBox1
        ' text converted implicitly to Integer, so it must be a nonzero number.
        BeatsPerMeasure = NumericUpDown1.Value
        MaxBPM = ComboBox1.Text
        MinBPM = NumericUpDown2.Value
        BPMInterval = NumericUpDown3.Value
        ' The checked radio button sets the base resolution. If none is checked, BitPerBeat stays
        ' 0, Stop_On becomes 0 and every measure is written with empty lane data.
        If RadioButton5.Checked = True Then
            BitPerBeat = 4
        ElseIf RadioButton6.Checked = True Then
            BitPerBeat = 8
        ElseIf RadioButton7.Checked = True Then
            BitPerBeat = 12
        ElseIf RadioButton8.Checked = True Then
            BitPerBeat = 16
        ElseIf RadioButton9.Checked = True Then
            BitPerBeat = 24
        ElseIf RadioButton10.Checked = True Then
            BitPerBeat = 32
        End If

        ' NowBPMString is the three-digit measure prefix of every output line, e.g. MinBPM 7 gives
        ' "007".
        NowBPM = MinBPM : NowBPMString = String.Format("{0:000}", MinBPM)
        ' Index 0 is never used. Beats(1) to Beats(7) collect the two-character slot codes of
        ' lanes 1 to 7 for the current measure.
        ReDim Beats(0 To 7)
        Beats(1) = "" : Beats(2) = "" : Beats(3) = "" : Beats(4) = "" : Beats(5) = "" : Beats(6) = "" : Beats(7) = "" 'Reset

        ' This is the note code written when X_State is 0. A one-character value such as "5"
        ' becomes "05", so every slot stays two characters wide.
        SeedString = X0 : SeedString = SeedString.PadLeft(2, "0")

        ' ScratchInterval is expressed per measure. Values below 1 mean one hit every 1 /
        ' ScratchInterval measures ("8小節" gives 0.125, a hit every eighth measure), and whole
        ' values from 2 up are hits spread over the measure.
        If CheckBox4.Checked = True Then 'Scratch assignment selection box
            Select Case ComboBox2.Text
                Case "8小節"
                    ScratchInterval = 125 / 1000
                Case "4小節"
                    ScratchInterval = 25 / 100
                Case "2小節"
                    ScratchInterval = 5 / 10
                Case "1小節"
                    ScratchInterval = 1
                Case "2分"
                    ScratchInterval = 1 * 2
                Case "3分"
                    ScratchInterval = 1 * 3
                Case "4分"
                    ScratchInterval = 1 * 4
                Case "6分"
                    ScratchInterval = 1 * 6
                Case "8分"
                    ScratchInterval = 1 * 8
                Case "12分"
                    ScratchInterval = 1 * 12
                Case "16分"
                    ScratchInterval = 4 / 4 * 16
                Case "24分"
                    ScratchInterval = 1 * 24
                Case "32分"
                    ScratchInterval = 1 * 32
                Case Else
                    ' Unrecognised combo text shows a message asking for a scratch interval and
                    ' stops before anything is written.
                    MsgBox("スクラッチの間隔を選んでください。")
                    Exit Sub
            End Select
        Else
            ScratchInterval = 0 'Zero if not checked
        End If

        ' Flag is the position counter for the uneven scratch pattern. It is set once here, not
        ' per measure, so that pattern continues across measure boundaries.
        Flag = 1

        ' Scratch hits use the TextBox3 text, padded to two characters like the lane codes.
        Beat = TextBox3.Text : Beat = Beat.PadLeft(2, "0")

        ' Seeds Rnd from the system timer, so each run produces a different chart.
        Randomize()

        ' Slots per measure. E.g. BitPerBeat 16, BeatsPerMeasure 4 and MaxBPM 4 give 16, while
        ' MaxBPM 3 gives Int(64 / 3) = 21. Each slot appends two characters to every lane.
        Stop_On = Int((BitPerBeat * BeatsPerMeasure) / MaxBPM)

        ' LoopCount numbers every slot of the run from 1 and is never reset per measure. The
        ' N1..N4 cycle therefore runs straight across measures, and only the run's first slot
        ' takes the Interval 0 path.
        Dim LoopCount As Decimal = 1
        ' BeatArray2(1..6) records the lanes used in the first slot. It is filled only once, and
        ' entries left unset stay 0, meaning no lane.
        Dim BeatArray2(6) As Integer : BeatArray2(0) = 0 : BeatArray2(1) = 0 : BeatArray2(2) = 0 : BeatArray2(3) = 0 : BeatArray2(4) = 0 : BeatArray2(5) = 0 : BeatArray2(6) = 0
        ' NotesAssignment holds the lanes of the previous slot (1 to 7, or 0 for none) and is
        ' passed to FullRange with every new draw. ExpectedBeat collects the lanes of the slot
        ' being built.
        Dim NotesAssignment(0 To 5) As Integer, ExpectedBeat(0 To 5) As Integer : RandomValue = 0 : Dim Exception(1, 4) As Integer
        Dim MinimumNoteArray() As Integer = {0, 0, 0, 0, 0, 0}
        Dim ScratchAssignment() As Integer = {0, 0, 0, 0, 0, 0}
        ' BeatArray(k - 1) tallies how many notes lane k has received across the run.
        Dim BeatArray() As Integer = {0, 0, 0, 0, 0, 0, 0}
        Dim RangeOfRnd() As Double = {-100000, 100000}
        ' AverageBPM(k) is the selection weight of lane k + 1. The weights start at zero and are
        ' first set to m / 7 in the opening slot, and every later update keeps their sum equal to
        ' m.
        Dim AverageBPM(0 To 6) As Single
        ' m is the total weight shared by the seven lanes and is derived from NumericUpDown11. For
        ' positive inputs, a larger setting gives a larger denominator and so a smaller m. A hit
        ' always lowers a lane's weight by 1, so a smaller m makes a lane just used relatively
        ' less likely to be drawn again.
        m = (1060870041 / (87616 * NumericUpDown11.Value + 879416)) - 103.03716216216216216216216216D
        'Assign NoteAssignment
        Select Case Opt
            Case 1
                ArrayLength = N1
            Case 2
                ArrayLength = Math.Max(N1, N2) - 1
            Case 3
                ArrayLength = Math.Max(Math.Max(N1, N2), N3) - 1
            Case 4
                ArrayLength = Math.Max(Math.Max(N1, N2), Math.Max(N3, N4)) - 1
        End Select

        'Calculate the accuracy-improved beat array 
        'If you want the difficulty to be easier
        'Replace Rnd() in the argument with something like (Rnd()+Rnd())/2
        'However, be careful with the mean score.

        Exception(0, 1) = 0 : Exception(0, 2) = 0 : Exception(0, 3) = 0 : Exception(0, 4) = 0

        ' Outer loop: one measure per i. Inner loop: one slot per j.
        For i As Integer = 1 To BPMInterval
            For j As Integer = 1 To Stop_On
                ' Maps the slot number to an index into Data. With Opt 3, slots 2, 3, 4 and 5 give
                ' Mod 2, 0, 1 and 2, and so Interval 2, 3, 1 and 2. With Opt 1, every Mod is 0 and
                ' Interval is always 1.
                If LoopCount <> 1 Then
                    If LoopCount Mod Opt = 1 Then
                        Interval = 1
                    ElseIf LoopCount Mod Opt = 0 Then
                        Interval = Opt
                    ElseIf LoopCount Mod Opt = 2 Then
                        Interval = 2
                    ElseIf LoopCount Mod Opt = 3 Then
                        Interval = 3
                    End If
                Else

                    ' The very first slot of the run goes to the fixed-pattern branch instead of
                    ' the weighted draw.
                    Interval = 0
                End If
                ' Every slot after the first takes this branch. Up to six notes are drawn one at a
                ' time, and Data(Interval) decides how many are kept.
                If Interval = 1 OrElse Interval = 2 OrElse Interval = 3 OrElse Interval = 4 Then

                    ' Turns the weights into cumulative bounds over 0 to 1. RangeArray(k) is the
                    ' summed weight of lanes 1 to k + 1 divided by m, and the last bound is fixed
                    ' at 1. E.g. with m 70 and equal weights of 10, the bounds are 1/7, 2/7 … 6/7
                    ' and 1.
                    Dim RangeArray() As Single = {AverageBPM(0) / CSng(m), 0, 0, 0, 0, 0, 1}
                    For AverageCounter As Integer = 1 To 5
                        RangeArray(AverageCounter) = RangeArray(AverageCounter - 1) + (AverageBPM(AverageCounter) / CSng(m))
                    Next

                    Counter = 0

                    ' Redraws while FullRange returns True for the value against the previous
                    ' slot's lanes, and gives up after 1000 draws.
                    Do
                        RandomValue = Rnd() : Counter += 1
                    Loop While Counter <> 1000 AndAlso FullRange(RandomValue, RangeArray, NotesAssignment)
                    ' The message reports the slot number LoopCount and which note failed. The sub
                    ' then exits without writing the current measure.
                    If Counter = 1000 Then
                        MsgBox("エラーがポイント" & LoopCount & "、1ノーツ目で発生しました。")
                        Exit Sub
                    End If
                    For k As Integer = 0 To 6
                        ' The first bound above the draw selects the lane, e.g. a draw from
                        ' RangeArray(1) up to RangeArray(2) gives lane 3.
                        If RandomValue < RangeArray(k) Then ExpectedBeat(0) = k + 1 : Exit For 'The beat that plans to put a correspondence
                    Next 'correspondence plan
                    ' A count of 0 still uses up a draw but discards the lane, leaving the slot
                    ' empty.
                    If Data(Interval) = 0 Then ExpectedBeat(0) = 0

                    '2つ目以降のノーツ
                    If Data(Interval) >= 2 Then
                        ' A second-note draw is also rejected while Range returns True for the
                        ' first note's entry in ExpectedBeat.
                        TryCount2 = 0
                        Do
                            RandomValue = Rnd() : TryCount2 += 1
                        Loop While TryCount2 <> 1000 AndAlso (FullRange(RandomValue, RangeArray, NotesAssignment) OrElse Range(RandomValue, RangeArray, ExpectedBeat, 0))
                        If TryCount2 = 1000 Then
                            MsgBox("エラーがポイント" & LoopCount & "、2ノーツ目で発生しました。")
                            Exit Sub
                        End If
                        For k As Integer = 0 To 6
                            If RandomValue < RangeArray(k) Then ExpectedBeat(1) = k + 1 : Exit For
                        Next
                    Else
                        ExpectedBeat(1) = 0
                    End If

                    If Data(Interval) >= 3 Then
                        TryCount3 = 0
                        ' Notes three to six repeat the same test against each earlier note of the
                        ' slot. An empty ElseIf branch means the draw was rejected and the loop
                        ' draws again, and only the final Else accepts it.
                        Do
                            RandomValue = Rnd() : TryCount3 += 1
                            If TryCount3 = 1000 Then
                                Exit Do
                            ElseIf FullRange(RandomValue, RangeArray, NotesAssignment) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 0) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 1) Then

                            Else
                                Exit Do
                            End If
                        Loop
                        If TryCount3 = 1000 Then
                            MsgBox("エラーがポイント" & LoopCount & "、3ノーツ目で発生しました。")
                            Exit Sub
                        End If
                        For k As Integer = 0 To 6
                            If RandomValue < RangeArray(k) Then ExpectedBeat(2) = k + 1 : Exit For
                        Next
                    Else
                        ExpectedBeat(2) = 0
                    End If

                    If Data(Interval) >= 4 Then
                        TryCount4 = 0
                        Do
                            RandomValue = Rnd() : TryCount4 += 1
                            If TryCount4 = 1000 Then
                                Exit Do
                            ElseIf FullRange(RandomValue, RangeArray, NotesAssignment) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 0) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 1) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 2) Then

                            Else
                                Exit Do
                            End If
                        Loop
                        If TryCount4 = 1000 Then
                            MsgBox("エラーがポイント" & LoopCount & "、4ノーツ目で発生しました。")
                            Exit Sub
                        End If
                        For k As Integer = 0 To 6
                            If RandomValue < RangeArray(k) Then ExpectedBeat(3) = k + 1 : Exit For
                        Next
                    Else
                        ExpectedBeat(3) = 0
                    End If

                    If Data(Interval) >= 5 Then
                        TryCount5 = 0
                        Do
                            RandomValue = Rnd() : TryCount5 += 1
                            If TryCount5 = 1000 Then
                                Exit Do
                            ElseIf FullRange(RandomValue, RangeArray, NotesAssignment) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 0) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 1) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 2) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 3) Then

                            Else
                                Exit Do
                            End If
                        Loop
                        If TryCount5 = 1000 Then
                            MsgBox("エラーがポイント" & LoopCount & "、5ノーツ目で発生しました。")
                            Exit Sub
                        End If
                        For k As Integer = 0 To 6
                            If RandomValue < RangeArray(k) Then ExpectedBeat(4) = k + 1 : Exit For
                        Next
                    Else
                        ExpectedBeat(4) = 0
                    End If

                    If Data(Interval) >= 6 Then
                        ' Sixth and last note. ExpectedBeat has six entries, so a count above 6
                        ' still yields at most six notes.
                        TryCount6 = 0
                        Do
                            RandomValue = Rnd() : TryCount6 += 1
                            If TryCount6 = 1000 Then
                                Exit Do
                            ElseIf FullRange(RandomValue, RangeArray, NotesAssignment) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 0) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 1) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 2) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 3) Then

                            ElseIf Range(RandomValue, RangeArray, ExpectedBeat, 4) Then

                            Else
                                Exit Do
                            End If
                        Loop
                        If TryCount6 = 1000 Then
                            MsgBox("エラーがポイント" & LoopCount & "、6ノーツ目で発生しました。")
                            Exit Sub
                        End If
                        For k As Integer = 0 To 6
                            If RandomValue < RangeArray(k) Then ExpectedBeat(5) = k + 1 : Exit For
                        Next
                    Else
                        ExpectedBeat(5) = 0
                    End If

                    ' The finished slot becomes the previous slot for the next FullRange test, and
                    ' ExpectedBeat is cleared for reuse.
                    For k As Integer = 0 To 5
                        NotesAssignment(k) = ExpectedBeat(k)
                        ExpectedBeat(k) = 0
                    Next

                    ' Writes the slot to all seven lanes: each hit lane gets a two-character code
                    ' and every other lane gets "00". X_State picks the code: the padded X0 value,
                    ' X1 indexed by Interval and the hit's left-to-right order, or X2 indexed by
                    ' lane.
                    If X_State = 0 Then
                        For k As Integer = 1 To 7
                            If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) OrElse (NotesAssignment(3) = k) OrElse (NotesAssignment(4) = k) OrElse (NotesAssignment(5) = k) Then
                                Beats(k) = Beats(k) & SeedString
                            Else
                                Beats(k) = Beats(k) & "00"
                            End If
                        Next
                    ElseIf X_State = 1 Then
                        ' ch counts hit lanes in lane order, so the lowest hit lane uses
                        ' X1(Interval, 0).
                        Dim ch As Integer = 0
                        For k As Integer = 1 To 7
                            If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) OrElse (NotesAssignment(3) = k) OrElse (NotesAssignment(4) = k) OrElse (NotesAssignment(5) = k) Then
                                Beats(k) = Beats(k) & X1(Interval, ch)
                                ch = ch + 1
                            Else
                                Beats(k) = Beats(k) & "00"
                            End If
                        Next
                    ElseIf X_State = 2 Then
                        For k As Integer = 1 To 7
                            If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) OrElse (NotesAssignment(3) = k) OrElse (NotesAssignment(4) = k) OrElse (NotesAssignment(5) = k) Then
                                Beats(k) = Beats(k) & X2(k)
                            Else
                                Beats(k) = Beats(k) & "00"
                            End If
                        Next
                    End If

                    ' Weight update: each hit lane loses 1, then every lane gains hits / 7, so the
                    ' total stays m. E.g. with all weights at 10 and hits on lanes 2 and 5, those
                    ' two become 9 + 2/7 ≈ 9.29 and the other five become ≈ 10.29.
                    Counter2 = 0
                    For k As Integer = 1 To 7
                        If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) OrElse (NotesAssignment(3) = k) OrElse (NotesAssignment(4) = k) OrElse (NotesAssignment(5) = k) Then
                            AverageBPM(k - 1) -= 1
                            Counter2 += 1 'Number of notes assigned
                        End If
                    Next
                    For k As Integer = 0 To 6
                        AverageBPM(k) += Counter2 / 7 'AverageBPM for the number of remaining notes
                    Next

                    For k As Integer = 1 To 7
                        If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) OrElse (NotesAssignment(3) = k) OrElse (NotesAssignment(4) = k) OrElse (NotesAssignment(5) = k) Then
                            BeatArray(k - 1) += 1
                        End If
                    Next
                    For AverageCounter As Integer = 0 To 6
                        If AverageBPM(AverageCounter) > RangeOfRnd(0) Then
                            RangeOfRnd(0) = AverageBPM(AverageCounter)
                        ElseIf AverageBPM(AverageCounter) < RangeOfRnd(1) Then
                            RangeOfRnd(1) = AverageBPM(AverageCounter)
                        End If
                    Next

                ElseIf Interval = 0 Then

                    ' First-slot patterns depend on N1 alone. N1 of 1 or 6 picks one random lane
                    ' to fill or to leave empty, 2 or 5 picks a pair, 3 or 4 picks a triple, and 0
                    ' leaves the slot empty.
                    If N1 = 1 Then

                        ' Uniform lane number from 1 to 7, recorded in BeatArray2(1) below.
                        RandomValue = Int(Rnd() * 7 + 1)
                        If X_State = 0 Then
                            Beats(RandomValue) = Beats(RandomValue) & SeedString
                        ElseIf X_State = 1 Then
                            Beats(RandomValue) = Beats(RandomValue) & X1(1, 0)
                        ElseIf X_State = 2 Then
                            Beats(RandomValue) = Beats(RandomValue) & X2(RandomValue)
                        End If
                        BeatArray2(1) = RandomValue
                        For k As Integer = 1 To 7
                            If RandomValue <> k Then Beats(k) = Beats(k) & "00"
                        Next

                    ElseIf N1 = 6 Then

                        ' N1 of 6 fills every lane except one random lane and records the six
                        ' filled lanes in BeatArray2(1..6).
                        RandomValue = Int(Rnd() * 7 + 1)
                        Beats(RandomValue) = Beats(RandomValue) & "00"

                        If X_State = 0 Then
                            For k As Integer = 1 To 7
                                If RandomValue <> k Then Beats(k) = Beats(k) & SeedString
                            Next
                        ElseIf X_State = 1 Then
                            Dim ch As Integer = 0
                            For k As Integer = 1 To 7
                                If RandomValue <> k Then
                                    Beats(k) = Beats(k) & X1(1, ch)
                                    ch = ch + 1
                                End If
                            Next
                        ElseIf X_State = 2 Then
                            For k As Integer = 1 To 7
                                If RandomValue <> k Then Beats(k) = Beats(k) & X2(k)
                            Next
                        End If
                        Dim ch2 As Integer = 1
                        For k As Integer = 1 To 7
                            If RandomValue <> k Then
                                BeatArray2(ch2) = k
                                ch2 += 1
                            End If
                        Next

                    ElseIf N1 = 2 OrElse N1 = 5 Then

                        ' Maps 1..21 one-to-one onto the 21 unordered lane pairs. Values 1-6 start
                        ' at lane 1, 7-11 at lane 2, and so on, and the Select below gives the
                        ' second lane: 1 gives lanes 1 and 2, 11 gives lanes 2 and 7, and 21 gives
                        ' lanes 6 and 7.
                        RandomValue = Int(Rnd() * 21 + 1)
                        If RandomValue >= 1 AndAlso RandomValue <= 6 Then
                            NotesAssignment(0) = 1
                        ElseIf RandomValue >= 7 AndAlso RandomValue <= 11 Then
                            NotesAssignment(0) = 2
                        ElseIf RandomValue >= 12 AndAlso RandomValue <= 15 Then
                            NotesAssignment(0) = 3
                        ElseIf RandomValue >= 16 AndAlso RandomValue <= 18 Then
                            NotesAssignment(0) = 4
                        ElseIf RandomValue = 19 OrElse RandomValue = 20 Then
                            NotesAssignment(0) = 5
                        ElseIf RandomValue = 21 Then
                            NotesAssignment(0) = 6
                        End If
                        Select Case RandomValue
                            Case 1
                                NotesAssignment(1) = 2
                            Case 2, 7
                                NotesAssignment(1) = 3
                            Case 3, 8, 12
                                NotesAssignment(1) = 4
                            Case 4, 9, 13, 16
                                NotesAssignment(1) = 5
                            Case 5, 10, 14, 17, 19
                                NotesAssignment(1) = 6
                            Case 6, 11, 15, 18, 20, 21
                                NotesAssignment(1) = 7
                        End Select
                        ' ch starts at 1 to fill BeatArray2 from index 1, and X1 is read with ch -
                        ' 1 so its codes start at column 0.
                        Dim ch As Integer = 1
                        ' N1 of 2 places notes on the chosen pair; N1 of 5 places them on the
                        ' other five lanes.
                        If N1 = 2 Then
                            If X_State = 0 Then
                                For k As Integer = 1 To 7
                                    If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) Then
                                        Beats(k) = Beats(k) & SeedString
                                        BeatArray2(ch) = k
                                        ch = ch + 1
                                    Else
                                        Beats(k) = Beats(k) & "00"
                                    End If
                                Next
                            ElseIf X_State = 1 Then
                                For k As Integer = 1 To 7
                                    If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) Then
                                        Beats(k) = Beats(k) & X1(1, ch - 1)
                                        BeatArray2(ch) = k
                                        ch = ch + 1
                                    Else
                                        Beats(k) = Beats(k) & "00"
                                    End If
                                Next
                            ElseIf X_State = 2 Then
                                For k As Integer = 1 To 7
                                    If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) Then
                                        Beats(k) = Beats(k) & X2(k)
                                        BeatArray2(ch) = k
                                        ch = ch + 1
                                    Else
                                        Beats(k) = Beats(k) & "00"
                                    End If
                                Next
                            End If
                        ElseIf N1 = 5 Then
                            If X_State = 0 Then
                                For k As Integer = 1 To 7
                                    If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) Then
                                        Beats(k) = Beats(k) & "00"
                                    Else
                                        Beats(k) = Beats(k) & SeedString
                                        BeatArray2(ch) = k
                                        ch = ch + 1
                                    End If
                                Next
                            ElseIf X_State = 1 Then
                                For k As Integer = 1 To 7
                                    If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) Then
                                        Beats(k) = Beats(k) & "00"
                                    Else
                                        Beats(k) = Beats(k) & X1(1, ch - 1)
                                        BeatArray2(ch) = k
                                        ch = ch + 1
                                    End If
                                Next
                            ElseIf X_State = 2 Then
                                For k As Integer = 1 To 7
                                    If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) Then
                                        Beats(k) = Beats(k) & "00"
                                    Else
                                        Beats(k) = Beats(k) & X2(k)
                                        BeatArray2(ch) = k
                                        ch = ch + 1
                                    End If
                                Next
                            End If
                        End If

                    ElseIf N1 = 3 OrElse N1 = 4 Then

                        ' Maps 1..35 one-to-one onto the 35 unordered lane triples in
                        ' lexicographic order. E.g. 1 gives lanes 1, 2, 3; 15 gives 1, 6, 7; 16
                        ' gives 2, 3, 4; and 35 gives 5, 6, 7.
                        RandomValue = Int(Rnd() * 35 + 1)
                        If RandomValue >= 1 AndAlso RandomValue <= 15 Then
                            NotesAssignment(0) = 1
                        ElseIf RandomValue >= 16 AndAlso RandomValue <= 25 Then
                            NotesAssignment(0) = 2
                        ElseIf RandomValue >= 26 AndAlso RandomValue <= 31 Then
                            NotesAssignment(0) = 3
                        ElseIf RandomValue >= 32 AndAlso RandomValue <= 34 Then
                            NotesAssignment(0) = 4
                        ElseIf RandomValue = 35 Then
                            NotesAssignment(0) = 5
                        End If
                        Select Case RandomValue
                            Case 1 To 5
                                NotesAssignment(1) = 2
                            Case 6 To 9, 16 To 19
                                NotesAssignment(1) = 3
                            Case 10 To 12, 20 To 22, 26 To 28
                                NotesAssignment(1) = 4
                            Case 13, 14, 23, 24, 29, 30, 32, 33
                                NotesAssignment(1) = 5
                            Case 15, 25, 31, 34, 35
                                NotesAssignment(1) = 6
                        End Select
                        Select Case RandomValue
                            Case 1
                                NotesAssignment(2) = 3
                            Case 2, 6, 16
                                NotesAssignment(2) = 4
                            Case 3, 7, 10, 17, 20, 26
                                NotesAssignment(2) = 5
                            Case 4, 8, 11, 13, 18, 21, 23, 27, 29, 32
                                NotesAssignment(2) = 6
                            Case 5, 9, 12, 14, 15, 19, 22, 24, 25, 28, 30, 31, 33, 34, 35
                                NotesAssignment(2) = 7
                        End Select
                        Dim ch As Integer = 1
                        ' N1 of 3 uses the triple; N1 of 4 uses the four lanes outside it.
                        If N1 = 3 Then
                            If X_State = 0 Then
                                For k As Integer = 1 To 7
                                    If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) Then
                                        Beats(k) = Beats(k) & SeedString
                                        BeatArray2(ch) = k
                                        ch = ch + 1
                                    Else
                                        Beats(k) = Beats(k) & "00"
                                    End If
                                Next
                            ElseIf X_State = 1 Then
                                For k As Integer = 1 To 7
                                    If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) Then
                                        Beats(k) = Beats(k) & X1(1, ch - 1)
                                        BeatArray2(ch) = k
                                        ch = ch + 1
                                    Else
                                        Beats(k) = Beats(k) & "00"
                                    End If
                                Next
                            ElseIf X_State = 2 Then
                                For k As Integer = 1 To 7
                                    If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) Then
                                        Beats(k) = Beats(k) & X2(k)
                                        BeatArray2(ch) = k
                                        ch = ch + 1
                                    Else
                                        Beats(k) = Beats(k) & "00"
                                    End If
                                Next
                            End If
                        ElseIf N1 = 4 Then
                            If X_State = 0 Then
                                For k As Integer = 1 To 7
                                    If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) Then
                                        Beats(k) = Beats(k) & "00"
                                    Else
                                        Beats(k) = Beats(k) & SeedString
                                        BeatArray2(ch) = k
                                        ch = ch + 1
                                    End If
                                Next
                            ElseIf X_State = 1 Then
                                For k As Integer = 1 To 7
                                    If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) Then
                                        Beats(k) = Beats(k) & "00"
                                    Else
                                        Beats(k) = Beats(k) & X1(1, ch - 1)
                                        BeatArray2(ch) = k
                                        ch = ch + 1
                                    End If
                                Next
                            ElseIf X_State = 2 Then
                                For k As Integer = 1 To 7
                                    If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) Then
                                        Beats(k) = Beats(k) & "00"
                                    Else
                                        Beats(k) = Beats(k) & X2(k)
                                        BeatArray2(ch) = k
                                        ch = ch + 1
                                    End If
                                Next
                            End If
                        End If
                    ElseIf N1 = 0 Then
                        ' N1 of 0 writes an empty first slot and leaves BeatArray2 all zero.
                        For k As Integer = 1 To 7
                            Beats(k) = Beats(k) & "00"
                        Next
                    End If

                    ' Copies the first slot's lanes into NotesAssignment so the next draw's
                    ' FullRange test sees them.
                    NotesAssignment(0) = BeatArray2(1)
                    NotesAssignment(1) = BeatArray2(2)
                    NotesAssignment(2) = BeatArray2(3)
                    NotesAssignment(3) = BeatArray2(4)
                    NotesAssignment(4) = BeatArray2(5)
                    NotesAssignment(5) = BeatArray2(6)

                    ' Seeds every weight at m / 7, then applies the same hit adjustment as the
                    ' weighted branch. From here on AverageBPM sums to m.
                    For k As Integer = 0 To 6
                        AverageBPM(k) = CSng(m / 7)
                    Next

                    Counter3 = 0
                    For k As Integer = 1 To 7
                        If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) OrElse (NotesAssignment(3) = k) OrElse (NotesAssignment(4) = k) OrElse (NotesAssignment(5) = k) Then
                            AverageBPM(k - 1) -= 1
                            Counter3 += 1
                        End If
                    Next
                    For k As Integer = 0 To 6
                        AverageBPM(k) += Counter3 / 7
                    Next
                    For k As Integer = 1 To 7
                        If (NotesAssignment(0) = k) OrElse (NotesAssignment(1) = k) OrElse (NotesAssignment(2) = k) OrElse (NotesAssignment(3) = k) OrElse (NotesAssignment(4) = k) OrElse (NotesAssignment(5) = k) Then
                            BeatArray(k - 1) += 1
                        End If
                    Next

                End If
                LoopCount = LoopCount + 1
            Next

            ' After the last slot the measure is written out. Lanes 1-5 go to channels 11-15 and
            ' lanes 6 and 7 to 18 and 19; e.g. measure 1, lane 1 gives "#00111:" followed by that
            ' lane's slot codes.
            TextBox1.Text = TextBox1.Text & "#" & NowBPMString & "11:" & Beats(1) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & NowBPMString & "12:" & Beats(2) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & NowBPMString & "13:" & Beats(3) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & NowBPMString & "14:" & Beats(4) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & NowBPMString & "15:" & Beats(5) & vbCrLf

            'Scratch lane
            If CheckBox4.Checked = True Then

                ' Scratch goes to channel 16 and is built independently of the random lanes.
                TextBox1.Text = TextBox1.Text & "#" & NowBPMString & "16:"

                Dim Array(1) As Decimal

                ' Scratch hits per measure. E.g. "4分" with BeatsPerMeasure 4 and MaxBPM 4 gives 4,
                ' written as four back-to-back codes.
                ScratchTimes = (ScratchInterval * BeatsPerMeasure) / MaxBPM

                If ScratchInterval >= 2 AndAlso ScratchTimes Mod 1 = 0 Then
                    For k1 As Decimal = 1 To ScratchTimes
                        TextBox1.Text = TextBox1.Text & Beat
                    Next
                ElseIf ScratchInterval >= 2 Then
                    ' When the hit count is fractional, the line gets ScratchInterval ×
                    ' BeatsPerMeasure slots with a hit every MaxBPM slots. E.g. "3分" with
                    ' BeatsPerMeasure 4 and MaxBPM 8 gives 12 slots with hits at slots 1 and 9.
                    ' Flag ends at 5, so the next measure's first hit falls on its slot 5.
                    Array(0) = ScratchInterval * BeatsPerMeasure
                    Array(1) = MaxBPM
                    For k1 As Decimal = 1 To Array(0)
                        If Flag = 1 Then TextBox1.Text = TextBox1.Text & Beat Else TextBox1.Text = TextBox1.Text & "00"
                        Flag = Flag + 1
                        If Flag > Array(1) Then Flag = 1
                    Next
                ElseIf ScratchInterval = 1 Then
                    ' Intervals below 2 write a one-slot line. A value of 1 hits every measure.
                    ' Values 0.5, 0.25 and 0.125 hit only when i is one more than a multiple of 2,
                    ' 4 or 8, counted from the first generated measure, e.g. i = 1, 5, 9 for 0.25.
                    TextBox1.Text = TextBox1.Text & Beat
                ElseIf ScratchInterval = 0.5 Then
                    If i Mod 2 = 1 Then TextBox1.Text = TextBox1.Text & Beat Else TextBox1.Text = TextBox1.Text & "00"
                ElseIf ScratchInterval = 0.25 Then
                    If i Mod 4 = 1 Then TextBox1.Text = TextBox1.Text & Beat Else TextBox1.Text = TextBox1.Text & "00"
                ElseIf ScratchInterval = 0.125 Then
                    If i Mod 8 = 1 Then TextBox1.Text = TextBox1.Text & Beat Else TextBox1.Text = TextBox1.Text & "00"
                End If
                TextBox1.Text = TextBox1.Text & vbCrLf
            End If
            ' Lanes 6 and 7 are written after the scratch line, and a blank line separates one
            ' measure from the next.
            TextBox1.Text = TextBox1.Text & "#" & NowBPMString & "18:" & Beats(6) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & NowBPMString & "19:" & Beats(7) & vbCrLf & vbCrLf

            ' Advances the measure number and clears the lane strings for the next measure. The
            ' weights, NotesAssignment, LoopCount and Flag are kept.
            NowBPM = NowBPM + 1
            NowBPMString = String.Format("{0:000}", NowBPM)
            For k As Integer = 1 To 7
                Beats(k) = ""
            Next
        Next
    End Sub
End Class
