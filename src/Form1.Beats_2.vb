' Builds randomly placed notes for a run of measures and appends them to TextBox1 as text lines of
' the form "#", a three-digit measure number, a two-digit lane code, ":" and a string of
' two-character cells. Beats_2 reads the time signature, grid, start measure and measure count
' from the form controls. It then fills seven lane strings one grid step at a time, with steps
' alternating between N1 and N2 notes. After the first step, each step's lanes are drawn only from
' the lanes the previous step left empty. That previous-step lane set is carried in aiNoteCode
' across steps and measure boundaries, and the step counter dI is carried the same way. When
' CheckBox4 is set, an extra line of notes spaced by the ComboBox2 interval is written between the
' fifth and sixth lanes.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Output is appended to TextBox1, not replacing it. The first step of a call has its own lane
    ''' tables for N1 values 1 through 6. Every later step places N1 notes on odd steps and N2 notes
    ''' on even steps.
    ''' </summary>
    Public Sub Beats_2(ByVal N1 As Integer, ByVal N2 As Integer)

        Dim aiX As Integer
        Dim iMeasureLength As Integer
        Dim iMeasure As Integer
        ' Holds one string per lane, used at indexes 1 to 7. Each step adds one two-character cell
        ' to every lane, and the strings are emptied after each measure is written.
        Dim aasP As String()
        Dim aiNoteData As Integer = 0
        Dim TrackNum As Integer
        ' Row 0, columns 1 and 2, belongs to the odd and even step kinds and is handed to C. Cell
        ' (1, 0) holds the upper bound of the random draw for the current step.
        Dim iNoteCodeA(,) As Integer
        Dim aiMax As Integer
        ' The array is read as iStepNotes(aiNoteData - 1) for the chord size of the step before and
        ' iStepNotes(aiNoteData) for the current step's size. Chord sizes run N1, N2, N1, N2 across
        ' the whole run.
        Dim iStepNotes() As Integer = {N2, N1, N2}
        ' Counts steps across the whole call and is never reset per measure, so the odd/even
        ' alternation runs on across measure boundaries. For example, with 5 steps per measure,
        ' the first step of the second measure has dI = 6 and is an N2 step.
        Dim dI As Decimal
        Dim iGrid As Integer

        Dim Num As Integer

        ' Holds the lane numbers (1 to 7) used by the previous step, with 0 in unused slots. A 0
        ' never matches a lane, so unused slots exclude nothing.
        Dim aiNoteCode() As Integer
        Dim aiNum As Integer
        Dim aiNoteCodeN() As Integer
        ' Expected to hold 1-based positions among the free lanes once Ret has been called. Zero
        ' slots are ignored because the position counter starts at 1.
        Dim aiNoteCodeO() As Integer
        Dim aiB As Integer
        Dim aiXCount As Integer

        Dim iBeats As Integer
        Dim iBeatUnit As Integer

        Dim strSuCha As String
        Dim iSuChaCount As Integer

        ' These controls must hold integer values, or CInt throws before anything is written.
        iBeats = CInt(NumericUpDown1.Value)
        iBeatUnit = CInt(ComboBox1.Text)
        iMeasure = CInt(NumericUpDown2.Value)
        iMeasureLength = CInt(NumericUpDown3.Value)

        ' If no button is checked, iGrid stays 0 and iSteps is 0, so each measure is written with
        ' empty lane lines.
        If RadioButton5.Checked = True Then
            iGrid = 4
        ElseIf RadioButton6.Checked = True Then
            iGrid = 8
        ElseIf RadioButton7.Checked = True Then
            iGrid = 12
        ElseIf RadioButton8.Checked = True Then
            iGrid = 16
        ElseIf RadioButton9.Checked = True Then
            iGrid = 24
        ElseIf RadioButton10.Checked = True Then
            iGrid = 32
        End If

        ' Num is the measure number written to each line. It starts at iMeasure and goes up by one
        ' per measure.
        Num = iMeasure
        Dim MeasureS As String = String.Format("{0:000}", iMeasure)
        ' Size 8 so the lanes can be indexed 1 to 7 directly. Index 0 is never used.
        aasP = New String(7) {}

        For iLane = 1 To 7
            aasP(iLane) = ""
        Next

        Dim strKeyNote As String
        Dim iMeasureSu As Integer

        ' PadLeft gives a one-character value a leading zero. Each lane adds this value as its
        ' cell, so two characters keep the cells aligned with the "00" empty cells.
        strKeyNote = X0
        strKeyNote = strKeyNote.PadLeft(2, "0")

        Dim iSuChaGap As Decimal

        ' Entries below 2 give a note every 1, 2, 4 or 8 measures (gap 1, 0.5, 0.25, 0.125).
        ' Entries of 2 and above give notes per whole note, scaled later by the time signature.
        ' Any other text shows a message and leaves the sub before anything is appended.
        If CheckBox4.Checked = True Then
            Select Case ComboBox2.Text
                Case "8小節"
                    iSuChaGap = 0.125
                Case "4小節"
                    iSuChaGap = 0.25
                Case "2小節"
                    iSuChaGap = 0.5
                Case "1小節"
                    iSuChaGap = 1
                Case "2分"
                    iSuChaGap = 2
                Case "3分"
                    iSuChaGap = 3
                Case "4分"
                    iSuChaGap = 4
                Case "6分"
                    iSuChaGap = 6
                Case "8分"
                    iSuChaGap = 8
                Case "12分"
                    iSuChaGap = 12
                Case "16分"
                    iSuChaGap = 16
                Case "24分"
                    iSuChaGap = 24
                Case "32分"
                    iSuChaGap = 32
                Case Else
                    MsgBox("スクラッチの間隔を選んでください。")
                    Exit Sub
            End Select
        Else
            iSuChaGap = 0
        End If

        ' Set once per call and carried across measures, so fractional scratch spacing keeps its
        ' phase from one measure to the next.
        iSuChaCount = 1

        strSuCha = TextBox3.Text
        strSuCha = strSuCha.PadLeft(2, "0")


        ' Seeds Rnd from the system timer, so each call gives a different layout.
        Randomize()
        'notecode

        Dim iSteps As Integer = Int(iGrid * iBeats / iBeatUnit)

        ' iSteps above is the number of steps per measure: iGrid divisions of a whole note, scaled
        ' by iBeats/iBeatUnit. For example, 16 in 3/4 gives 12, and 12 in 3/8 gives 4.5, which
        ' Int cuts to 4.
        dI = 1
        ' Index 0 is unused. Slots 1 to 6 receive the first step's lanes in ascending order, and
        ' the rest stay 0.
        Dim iNoteGroup() As Integer = {0, 0, 0, 0, 0, 0, 0}

        ReDim aiNoteCode(5)

        aiX = 0
        ReDim iNoteCodeA(1, 2)
        aiNoteCodeO = New Integer() {0, 0, 0, 0, 0, 0}
        aiNoteCodeN = New Integer() {0, 0, 0, 0, 0, 0}
        ' Highest slot copied from aiNoteCodeN, sized for the larger chord. This lets zeros
        ' overwrite stale lanes left by a bigger step. For example, with N1 = 3 and N2 = 1, aiMax
        ' is 2, so after a one-note step, slots 1 and 2 become 0.
        aiMax = Math.Max(N1, N2) - 1

        iNoteCodeA(0, 1) = 0
        iNoteCodeA(0, 2) = 0


        ' Each pass builds one measure's lane strings step by step, then writes that measure's
        ' lines.
        For iMeasureSu = 1 To iMeasureLength

            For iBeat = 1 To iSteps

                ' dI equals 1 only on the very first step of the call. Only that step, when it has
                ' notes, draws lanes freely; every later step draws from the lanes the previous step
                ' left empty.
                If dI <> 1 OrElse N1 = 0 Then
                    ' Odd steps take aiNoteData 1 (N1 notes) and even steps take aiNoteData 2 (N2
                    ' notes). aiNoteData also picks the iNoteCodeA column.
                    If (dI Mod 2) = 1 Then
                        aiNoteData = 1
                    ElseIf (dI Mod 2) = 0 Then
                        aiNoteData = 2
                    End If
                Else
                    ' Marks the first step, which takes its lanes from the fixed tables below
                    ' instead of the free-lane draw.
                    aiNoteData = 0
                End If


                If aiNoteData = 1 Or aiNoteData = 2 Then

                    ' Number of lanes the previous step left empty. For example, a previous step
                    ' with 2 notes leaves 5 free lanes.
                    TrackNum = 7 - iStepNotes(aiNoteData - 1)

                    ' A nonzero value in iNoteCodeA(0, aiNoteData) is reused as the bound. While
                    ' that slot is still 0, the bound comes from C, which receives the free-lane
                    ' count, the current chord size and that slot.
                    If iNoteCodeA(0, aiNoteData) <> 0 Then
                        iNoteCodeA(1, 0) = iNoteCodeA(0, aiNoteData)
                    Else
                        iNoteCodeA(1, 0) = C(TrackNum, iStepNotes(aiNoteData), iNoteCodeA(0, aiNoteData))
                    End If

                    'NoteCode
                    aiX = Int(Rnd() * iNoteCodeA(1, 0) + 1)


                    ' aiX was drawn uniformly from 1 to the bound in iNoteCodeA(1, 0). Ret
                    ' receives the free-lane count, the chord size, aiX and the six aiNoteCodeO
                    ' slots, which the loop below reads as positions among the free lanes.
                    Ret(TrackNum, iStepNotes(aiNoteData), aiX, aiNoteCodeO(0), aiNoteCodeO(1), aiNoteCodeO(2), aiNoteCodeO(3), aiNoteCodeO(4), aiNoteCodeO(5))

                    aiNum = 1
                    aiB = 0
                    ' Walks the lanes in order, numbering only the free ones 1, 2, 3 and so on,
                    ' and keeps a lane when its number appears in aiNoteCodeO. For example, with
                    ' the previous lanes {2, 5}, the free lanes 1, 3, 4, 6, 7 are numbered 1 to 5,
                    ' and positions {2, 4} pick lanes 3 and 6.
                    For aiTr = 1 To 7
                        If aiNoteCode(0) <> aiTr And aiNoteCode(1) <> aiTr And aiNoteCode(2) <> aiTr And aiNoteCode(3) <> aiTr And aiNoteCode(4) <> aiTr And aiNoteCode(5) <> aiTr Then
                            If aiNoteCodeO(0) = aiNum Or aiNoteCodeO(1) = aiNum Or aiNoteCodeO(2) = aiNum Or aiNoteCodeO(3) = aiNum Or aiNoteCodeO(4) = aiNum Or aiNoteCodeO(5) = aiNum Then
                                aiNoteCodeN(aiB) = aiTr
                                aiB = aiB + 1
                            End If
                            aiNum = aiNum + 1
                        End If
                    Next

                    ' Replaces the previous-step lanes with this step's lanes, so the next step
                    ' excludes them.
                    For aiTrg = 0 To aiMax
                        aiNoteCode(aiTrg) = aiNoteCodeN(aiTrg)
                    Next


                    'note作り
                    If X_State = 0 Then
                        ' Chosen lanes get strKeyNote and all others get "00", so every lane grows
                        ' by exactly one cell this step.
                        For aiArray = 1 To 7
                            If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Or aiNoteCode(2) = aiArray Or aiNoteCode(3) = aiArray Or aiNoteCode(4) = aiArray Or aiNoteCode(5) = aiArray Then
                                aasP(aiArray) = aasP(aiArray) + strKeyNote
                            Else
                                aasP(aiArray) = aasP(aiArray) + "00"
                            End If
                        Next
                    ElseIf X_State = 1 Then
                        ' aiXCount counts notes already placed in this step. X1 is indexed by the
                        ' step kind and that count, in ascending lane order.
                        aiXCount = 0
                        For aiArray = 1 To 7
                            If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Or aiNoteCode(2) = aiArray Or aiNoteCode(3) = aiArray Or aiNoteCode(4) = aiArray Or aiNoteCode(5) = aiArray Then
                                aasP(aiArray) = aasP(aiArray) + X1(aiNoteData, aiXCount)
                                aiXCount = aiXCount + 1
                            Else
                                aasP(aiArray) = aasP(aiArray) + "00"
                            End If
                        Next
                    ElseIf X_State = 2 Then
                        ' X2 is indexed by the lane number itself.
                        For aiArray = 1 To 7
                            If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Or aiNoteCode(2) = aiArray Or aiNoteCode(3) = aiArray Or aiNoteCode(4) = aiArray Or aiNoteCode(5) = aiArray Then
                                aasP(aiArray) = aasP(aiArray) + X2(aiArray)
                            Else
                                aasP(aiArray) = aasP(aiArray) + "00"
                            End If
                        Next
                    End If


                    ' Clearing both arrays is needed because the membership test and the copy
                    ' treat any nonzero slot as a lane. Leftover values would add lanes to the
                    ' next step.
                    For aiRes = 0 To 5
                        aiNoteCodeO(aiRes) = 0
                        aiNoteCodeN(aiRes) = 0
                    Next

                ElseIf aiNoteData = 0 Then

                    ' A single note goes on one lane picked uniformly from 1 to 7.
                    If N1 = 1 Then
                        aiX = Int(Rnd() * 7 + 1)
                        If X_State = 0 Then
                            aasP(aiX) = aasP(aiX) + strKeyNote
                        ElseIf X_State = 1 Then
                            aasP(aiX) = aasP(aiX) + X1(1, 0)
                        ElseIf X_State = 2 Then
                            aasP(aiX) = aasP(aiX) + X2(aiX)
                        End If


                        ' Records the lane so the second step avoids it.
                        iNoteGroup(1) = aiX
                        For aiArray = 1 To 7
                            If aiX <> aiArray Then
                                aasP(aiArray) = aasP(aiArray) + "00"
                            End If
                        Next
                    ElseIf N1 = 6 Then

                        ' One random lane is left empty and the other six get notes.
                        aiX = Int(Rnd() * 7 + 1)
                        aasP(aiX) = aasP(aiX) + "00"

                        If X_State = 0 Then
                            For aiArray = 1 To 7

                                If aiX <> aiArray Then
                                    aasP(aiArray) = aasP(aiArray) + strKeyNote
                                End If

                            Next

                        ElseIf X_State = 1 Then
                            aiXCount = 0
                            For aiArray = 1 To 7

                                If aiX <> aiArray Then
                                    aasP(aiArray) = aasP(aiArray) + X1(1, aiXCount)
                                    aiXCount = aiXCount + 1
                                End If

                            Next

                        ElseIf X_State = 2 Then

                            For aiArray = 1 To 7

                                If aiX <> aiArray Then
                                    aasP(aiArray) = aasP(aiArray) + X2(aiArray)
                                End If

                            Next

                        End If

                        ' TrackNum is reused here as the next write index into iNoteGroup. For
                        ' example, aiX = 3 gives iNoteGroup(1..6) = 1, 2, 4, 5, 6, 7.
                        TrackNum = 1

                        For aiArray = 1 To 7
                            If aiX <> aiArray Then
                                iNoteGroup(TrackNum) = aiArray
                                TrackNum = TrackNum + 1
                            End If
                        Next

                    ElseIf N1 = 2 Or N1 = 5 Then

                        ' The 21 values map to the 21 lane pairs of 7 in lexicographic order, each
                        ' pair equally likely. For example, 1 gives (1, 2), 8 gives (2, 4) and 21
                        ' gives (6, 7).
                        aiX = Int(Rnd() * 21 + 1)

                        Select Case aiX
                            Case 1 To 6
                                aiNoteCode(0) = 1
                            Case 7 To 11
                                aiNoteCode(0) = 2
                            Case 12 To 15
                                aiNoteCode(0) = 3
                            Case 16 To 18
                                aiNoteCode(0) = 4
                            Case 19, 20
                                aiNoteCode(0) = 5
                            Case 21
                                aiNoteCode(0) = 6
                        End Select

                        Select Case aiX
                            Case 1
                                aiNoteCode(1) = 2
                            Case 2, 7
                                aiNoteCode(1) = 3
                            Case 3, 8, 12
                                aiNoteCode(1) = 4
                            Case 4, 9, 13, 16
                                aiNoteCode(1) = 5
                            Case 5, 10, 14, 17, 19
                                aiNoteCode(1) = 6
                            Case 6, 11, 15, 18, 20, 21
                                aiNoteCode(1) = 7
                        End Select


                        ' TrackNum is the next write index into iNoteGroup. TrackNum - 1 is the
                        ' count of notes already placed, which serves as the X1 column.
                        TrackNum = 1

                        ' With N1 = 2, the drawn pair gets the notes.
                        If N1 = 2 Then

                            If X_State = 0 Then 'Strs
                                For aiArray = 1 To 7

                                    If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Then
                                        aasP(aiArray) = aasP(aiArray) + strKeyNote
                                        iNoteGroup(TrackNum) = aiArray
                                        TrackNum = TrackNum + 1
                                    Else
                                        aasP(aiArray) = aasP(aiArray) + "00"
                                    End If

                                Next
                            ElseIf X_State = 1 Then 'ImgS
                                For aiArray = 1 To 7

                                    If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Then
                                        aasP(aiArray) = aasP(aiArray) + X1(1, TrackNum - 1)
                                        iNoteGroup(TrackNum) = aiArray
                                        TrackNum = TrackNum + 1
                                    Else
                                        aasP(aiArray) = aasP(aiArray) + "00"
                                    End If

                                Next
                            ElseIf X_State = 2 Then 'NumS
                                For aiArray = 1 To 7

                                    If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Then
                                        aasP(aiArray) = aasP(aiArray) + X2(aiArray)
                                        iNoteGroup(TrackNum) = aiArray
                                        TrackNum = TrackNum + 1
                                    Else
                                        aasP(aiArray) = aasP(aiArray) + "00"
                                    End If

                                Next
                            End If

                        ElseIf N1 = 5 Then

                            ' With N1 = 5, the drawn pair marks the two empty lanes, and the other
                            ' five lanes get notes.
                            If X_State = 0 Then 'Strs
                                For aiArray = 1 To 7

                                    If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Then
                                        aasP(aiArray) = aasP(aiArray) + "00"
                                    Else
                                        aasP(aiArray) = aasP(aiArray) + strKeyNote
                                        iNoteGroup(TrackNum) = aiArray
                                        TrackNum = TrackNum + 1
                                    End If

                                Next
                            ElseIf X_State = 1 Then 'ImgS
                                For aiArray = 1 To 7

                                    If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Then
                                        aasP(aiArray) = aasP(aiArray) + "00"
                                    Else
                                        aasP(aiArray) = aasP(aiArray) + X1(1, TrackNum - 1)
                                        iNoteGroup(TrackNum) = aiArray
                                        TrackNum = TrackNum + 1
                                    End If

                                Next

                            ElseIf X_State = 2 Then 'NumS
                                For aiArray = 1 To 7

                                    If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Then
                                        aasP(aiArray) = aasP(aiArray) + "00"
                                    Else
                                        aasP(aiArray) = aasP(aiArray) + X2(aiArray)
                                        iNoteGroup(TrackNum) = aiArray
                                        TrackNum = TrackNum + 1
                                    End If

                                Next
                            End If

                        End If

                    ElseIf N1 = 3 Or N1 = 4 Then
                        ' The 35 values map to the 35 lane triples of 7 in lexicographic order.
                        ' For example, 1 gives (1, 2, 3), 16 gives (2, 3, 4) and 35 gives (5, 6,
                        ' 7).
                        aiX = Int(Rnd() * 35 + 1)

                        Select Case aiX
                            Case 1 To 15
                                aiNoteCode(0) = 1
                            Case 16 To 25
                                aiNoteCode(0) = 2
                            Case 26 To 31
                                aiNoteCode(0) = 3
                            Case 32 To 34
                                aiNoteCode(0) = 4
                            Case 35
                                aiNoteCode(0) = 5
                        End Select

                        Select Case aiX
                            Case 1 To 5
                                aiNoteCode(1) = 2
                            Case 6 To 9, 16 To 19
                                aiNoteCode(1) = 3
                            Case 10 To 12, 20 To 22, 26 To 28
                                aiNoteCode(1) = 4
                            Case 13, 14, 23, 24, 29, 30, 32, 33
                                aiNoteCode(1) = 5
                            Case 15, 25, 31, 34, 35
                                aiNoteCode(1) = 6
                        End Select

                        Select Case aiX
                            Case 1
                                aiNoteCode(2) = 3
                            Case 2, 6, 16
                                aiNoteCode(2) = 4
                            Case 3, 7, 10, 17, 20, 26
                                aiNoteCode(2) = 5
                            Case 4, 8, 11, 13, 18, 21, 23, 27, 29, 32
                                aiNoteCode(2) = 6
                            Case 5, 9, 12, 14, 15, 19, 22, 24, 25, 28, 30, 31, 33, 34, 35
                                aiNoteCode(2) = 7
                        End Select


                        TrackNum = 1

                        ' With N1 = 3, the drawn triple gets the notes.
                        If N1 = 3 Then

                            If X_State = 0 Then 'Strs
                                For aiArray = 1 To 7

                                    If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Or aiNoteCode(2) = aiArray Then
                                        aasP(aiArray) = aasP(aiArray) + strKeyNote
                                        iNoteGroup(TrackNum) = aiArray
                                        TrackNum = TrackNum + 1
                                    Else
                                        aasP(aiArray) = aasP(aiArray) + "00"
                                    End If

                                Next
                            ElseIf X_State = 1 Then 'ImgS
                                For aiArray = 1 To 7

                                    If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Or aiNoteCode(2) = aiArray Then
                                        aasP(aiArray) = aasP(aiArray) + X1(1, TrackNum - 1)
                                        iNoteGroup(TrackNum) = aiArray
                                        TrackNum = TrackNum + 1
                                    Else
                                        aasP(aiArray) = aasP(aiArray) + "00"
                                    End If

                                Next
                            ElseIf X_State = 2 Then 'NumS
                                For aiArray = 1 To 7

                                    If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Or aiNoteCode(2) = aiArray Then
                                        aasP(aiArray) = aasP(aiArray) + X2(aiArray)
                                        iNoteGroup(TrackNum) = aiArray
                                        TrackNum = TrackNum + 1
                                    Else
                                        aasP(aiArray) = aasP(aiArray) + "00"
                                    End If

                                Next
                            End If

                        ElseIf N1 = 4 Then

                            ' With N1 = 4, the drawn triple marks the empty lanes, and the other
                            ' four lanes get notes.
                            If X_State = 0 Then 'Strs
                                For aiArray = 1 To 7

                                    If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Or aiNoteCode(2) = aiArray Then
                                        aasP(aiArray) = aasP(aiArray) + "00"
                                    Else
                                        aasP(aiArray) = aasP(aiArray) + strKeyNote
                                        iNoteGroup(TrackNum) = aiArray
                                        TrackNum = TrackNum + 1

                                    End If

                                Next
                            ElseIf X_State = 1 Then 'ImgS
                                For aiArray = 1 To 7

                                    If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Or aiNoteCode(2) = aiArray Then
                                        aasP(aiArray) = aasP(aiArray) + "00"
                                    Else
                                        aasP(aiArray) = aasP(aiArray) + X1(1, TrackNum - 1)
                                        iNoteGroup(TrackNum) = aiArray
                                        TrackNum = TrackNum + 1
                                    End If

                                Next

                            ElseIf X_State = 2 Then 'NumS
                                For aiArray = 1 To 7

                                    If aiNoteCode(0) = aiArray Or aiNoteCode(1) = aiArray Or aiNoteCode(2) = aiArray Then
                                        aasP(aiArray) = aasP(aiArray) + "00"
                                    Else
                                        aasP(aiArray) = aasP(aiArray) + X2(aiArray)
                                        iNoteGroup(TrackNum) = aiArray
                                        TrackNum = TrackNum + 1
                                    End If

                                Next
                            End If

                        End If
                    End If

                    ' Moves the first step's lanes into aiNoteCode so the second step draws from
                    ' the remaining lanes. Slots past the chord size stay 0.
                    aiNoteCode(0) = iNoteGroup(1)
                    aiNoteCode(1) = iNoteGroup(2)
                    aiNoteCode(2) = iNoteGroup(3)
                    aiNoteCode(3) = iNoteGroup(4)
                    aiNoteCode(4) = iNoteGroup(5)
                    aiNoteCode(5) = iNoteGroup(6)

                End If

                ' Advances the step counter that decides the next step's kind.
                dI = dI + 1
            Next

            ' Lanes 1 to 5 go out with codes 11 to 15. Each two-character cell covers 1/iSteps of
            ' the measure, so 16 steps give 32 characters per lane.
            With Me.TextBox1
                .Text = TextBox1.Text + "#" + MeasureS + "11:" + aasP(1) & vbCrLf
                .Text = TextBox1.Text + "#" + MeasureS + "12:" + aasP(2) & vbCrLf
                .Text = TextBox1.Text + "#" + MeasureS + "13:" + aasP(3) & vbCrLf
                .Text = TextBox1.Text + "#" + MeasureS + "14:" + aasP(4) & vbCrLf
                .Text = TextBox1.Text + "#" + MeasureS + "15:" + aasP(5) & vbCrLf
            End With

            'Randomscr
            If CheckBox4.Checked = True Then

                ' Scratch line for the measure, written only when CheckBox4 is set. Lanes 6 and 7
                ' follow it.
                TextBox1.Text = TextBox1.Text + "#" + MeasureS + "16:"

                Dim iSuChaStartStop() As Decimal
                ReDim iSuChaStartStop(1)
                Dim iSuChaCrossingPoint As Decimal

                ' Number of scratch notes in the measure. For example, 8分 in 3/4 gives 8 × 3 / 4 =
                ' 6.
                iSuChaCrossingPoint = (iSuChaGap * iBeats) / iBeatUnit

                ' A whole-number count gives that many cells, each holding a note, spread evenly
                ' over the measure.
                If (Not iSuChaGap < 2) AndAlso (iSuChaCrossingPoint Mod 1 = 0) Then
                    For isuCha = 1 To iSuChaCrossingPoint
                        TextBox1.Text = TextBox1.Text + strSuCha
                    Next
                ElseIf Not iSuChaGap < 2 Then
                    ' For a fractional count, the measure is written in gap × beats slots with a
                    ' note every iBeatUnit slots. For example, 4分 in 7/8 gives 28 slots with
                    ' notes at 1, 9, 17, 25, and the next measure starts its first note at slot 5.
                    iSuChaStartStop(0) = iSuChaGap * iBeats
                    iSuChaStartStop(1) = iBeatUnit

                    ' iSuChaCount is not reset here, so the spacing continues from where the
                    ' previous measure stopped.
                    For isuCha = 1 To iSuChaStartStop(0)

                        If iSuChaCount = 1 Then
                            TextBox1.Text = TextBox1.Text + strSuCha
                        Else
                            TextBox1.Text = TextBox1.Text + "00"
                        End If

                        iSuChaCount = iSuChaCount + 1

                        ' Wraps the counter after iBeatUnit slots, which places one note per
                        ' iBeatUnit slots.
                        If iSuChaCount > iSuChaStartStop(1) Then
                            iSuChaCount = 1
                        End If


                    Next

                ElseIf iSuChaGap = 1 Then
                    ' A single cell puts one note at the start of every measure.
                    TextBox1.Text += strSuCha
                ElseIf iSuChaGap = 0.5 Then
                    ' iMeasureSu counts from 1 within this run, so notes fall on the run's 1st,
                    ' 3rd, 5th measures, whatever iMeasure is.
                    If iMeasureSu Mod 2 = 1 Then
                        TextBox1.Text += strSuCha
                    Else
                        TextBox1.Text += "00"
                    End If
                ElseIf iSuChaGap = 0.25 Then
                    ' Notes fall on the run's 1st, 5th, 9th measures.
                    If iMeasureSu Mod 4 = 1 Then
                        TextBox1.Text += strSuCha
                    Else
                        TextBox1.Text += "00"
                    End If
                ElseIf iSuChaGap = 0.125 Then
                    ' Notes fall on the run's 1st, 9th, 17th measures.
                    If iMeasureSu Mod 8 = 1 Then
                        TextBox1.Text += strSuCha
                    Else
                        TextBox1.Text += "00"
                    End If
                End If

                ' Ends the scratch line. Its cells were added one by one above.
                TextBox1.Text = TextBox1.Text + vbCrLf

            End If

            With Me.TextBox1
                ' Lanes 6 and 7 go out with codes 18 and 19. The extra blank line separates
                ' measures.
                .Text = TextBox1.Text + "#" + MeasureS + "18:" + aasP(6) + vbCrLf
                .Text = TextBox1.Text + "#" + MeasureS + "19:" + aasP(7) + vbCrLf + vbCrLf
            End With

            ' Moves to the next measure number and formats it with three digits, so 5 becomes
            ' "005".
            Num = Num + 1
            MeasureS = String.Format("{0:000}", Num)

            ' Empties the lanes for the next measure. aiNoteCode and dI are kept, so the free-lane
            ' rule and the step alternation carry across the boundary.
            For iLane = 1 To 7
                aasP(iLane) = ""
            Next


        Next

    End Sub


End Class
