' Generates chart text into TextBox1, one block of lines per measure, from the settings on the
' form. Each measure is cut into slots, and in each slot a random set of six lanes gets notes
' while the rest get "00". The number of notes per slot follows a repeating cycle of N1 to N4 of
' length Opt. Each slot draws its lanes only from those the slot before left empty, and WA carries
' the lanes in use forward. Beats_2_andover_Bass builds the lane strings in TA and writes them as
' "#", a three-digit measure number, a two-digit channel and ":". BassPlot fills the row the six
' lanes leave out, and an optional scratch line goes on channel 16, while ScNote, Scr_Count and
' Bass_Phase run on across measures.
Option Explicit On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' N1 to N4 are note counts for the steps of a cycle of Opt steps, where Opt is 2 to 4. The
    ''' first slot of the run is handled apart when N1 is not 0: it places N1 notes from fixed pair
    ''' and triple tables instead of going through Ret.
    ''' </summary>
    Sub Beats_2_andover_Bass(ByVal N1 As Integer, ByVal N2 As Integer, ByVal Opt As Integer, Optional ByVal N3 As Integer = 0, Optional ByVal N4 As Integer = 0)

        Dim Wa_Num As Integer               'ランダム乱数を格納
        Dim Measure_Num As Integer
        Dim StartNum As Integer
        Dim Top_Row As Integer
        Dim Bass_Count As Integer
        Dim Bass_Phase As Integer
        Dim Cycle_Step As Integer
        Dim OrgFix As Integer               '小節内TRUE個数
        ' Row 0, indexed by step, holds a value that is reused instead of calling C when it is
        ' nonzero. Entry (1, 0) holds the upper bound for the current slot's draw.
        Dim Subset_Count(,) As Integer              '表1行目に小節内の数字を重複無しのランダム乱数を格納
        Dim Time_Pri_High As Integer
        Dim SS(4) As Integer

        ' SS(0) mirrors the last count of the cycle, so SS(Cycle_Step - 1) with Cycle_Step = 1
        ' gives the count of the step before, wrapping round the cycle.
        If Opt = 2 Then
            SS(0) = N2
        ElseIf Opt = 3 Then
            SS(0) = N3
        ElseIf Opt = 4 Then
            SS(0) = N4
        End If
        SS(1) = N1
        SS(2) = N2
        SS(3) = N3
        SS(4) = N4

        Dim ScNote As Decimal
        Dim Note_Div As Integer
        Dim Total_End As Integer
        Dim P() As Integer
        ' CInt on the combo box text throws if the text is not a number. Beat_Num over Beat_Bottom
        ' is the measure length in whole notes, so 3 and 4 give three quarters.
        Dim Beat_Num As Integer = CInt(NumericUpDown1.Value)
        Dim Beat_Bottom As Integer = CInt(ComboBox1.Text)
        StartNum = CInt(NumericUpDown2.Value)
        Measure_Num = CInt(NumericUpDown3.Value)
        ' Note_Div is slots per whole note. If no button is checked it stays 0, Total_End becomes
        ' 0, and each measure is written with empty lane lines.
        If RadioButton5.Checked = True Then
            Note_Div = 4
        ElseIf RadioButton6.Checked = True Then
            Note_Div = 8
        ElseIf RadioButton7.Checked = True Then
            Note_Div = 12
        ElseIf RadioButton8.Checked = True Then
            Note_Div = 16
        ElseIf RadioButton9.Checked = True Then
            Note_Div = 24
        ElseIf RadioButton10.Checked = True Then
            Note_Div = 32
        End If

        Dim Scr_Count As Integer
        Dim Scratch_Rate As Decimal
        Dim key合わせ As Integer = StartNum
        Dim Title_num As String = String.Format("{0:000}", StartNum)     'タイトル番号を合わせる
        Dim TA(7) As String                 '一小節を構成する文字列をTA(0~7)に格納
        TA(1) = ""
        TA(2) = ""
        TA(3) = ""
        TA(4) = ""
        TA(5) = ""
        TA(6) = ""
        TA(7) = ""

        Dim WA() As Integer                 '配列WA(0~5) 小節内の重複しない番号を格納
        Dim WA2() As Integer
        Dim Count_Num As Integer
        ' Padding keeps each token two characters wide, matching the "00" written for empty lanes;
        ' for example "1" becomes "01".
        Dim Key_Note As String = X0
        Key_Note = Key_Note.PadLeft(2, "0")
        Dim Bass_Note As String
        Dim WA4() As Integer
        Dim Pick_Count As Integer
        Dim Note_Index As Integer
        Dim i As Integer
        Dim Org_Check As Integer

        ' Choices of 2 and up are notes per whole note, scaled later by the time signature.
        ' Choices of 1 and below mean one scratch per 1, 2, 4 or 8 measures. With no valid choice
        ' the method returns before writing anything.
        If CheckBox4.Checked = True Then
            Select Case ComboBox2.Text
                Case "8小節"
                    Scratch_Rate = 0.125D
                Case "4小節"
                    Scratch_Rate = 0.25D
                Case "2小節"
                    Scratch_Rate = 0.5D
                Case "1小節"
                    Scratch_Rate = 1
                Case "2分"
                    Scratch_Rate = 2
                Case "3分"
                    Scratch_Rate = 3
                Case "4分"
                    Scratch_Rate = 4
                Case "6分"
                    Scratch_Rate = 6
                Case "8分"
                    Scratch_Rate = 8
                Case "12分"
                    Scratch_Rate = 12
                Case "16分"
                    Scratch_Rate = 16
                Case "24分"
                    Scratch_Rate = 24
                Case "32分"
                    Scratch_Rate = 32
                Case Else
                    MsgBox("スクラッチの間隔を選んでください。")
                    Return
            End Select
        Else
            Scratch_Rate = 0
        End If

        ' Scr_Count is the position inside the scratch spacing and is not reset per measure, so
        ' the uneven case runs on across measure boundaries.
        Scr_Count = 1

        Randomize() '乱数設定
        ' Slots per measure, truncated. For example 16 in 3/4 gives 12, while 12 in 3/8 gives 4.5
        ' and so 4.
        Total_End = Int(Note_Div * Beat_Num / Beat_Bottom)

        ' ScNote counts slots over the whole run and is never reset, so the step cycle continues
        ' from one measure into the next. Only the first slot of the first measure is special.
        ScNote = 1

        ' P collects the note lanes of the first slot at indexes 1 to 6; index 0 is not used.
        ReDim P(6)
        P(0) = 0
        P(1) = 0
        P(2) = 0
        P(3) = 0
        P(4) = 0
        P(5) = 0
        P(6) = 0
        ' WA holds the lanes used by the previous slot. Its zeros match no lane because lanes
        ' start at 1, so at the start every lane counts as free.
        ReDim WA(5)
        Wa_Num = 0
        ReDim Subset_Count(1, 4)
        ReDim WA2(5)
        WA2(0) = 0
        WA2(1) = 0
        WA2(2) = 0
        WA2(3) = 0
        WA2(4) = 0
        WA2(5) = 0
        ReDim WA4(5)
        WA4(0) = 0
        WA4(1) = 0
        WA4(2) = 0
        WA4(3) = 0
        WA4(4) = 0
        WA4(5) = 0

        ' Top_Row shifts the six note lanes. NumericUpDown8 at 1 gives (7 - 1) / 6 = 1, meaning
        ' lanes 2 to 7; at 7 it gives 0, meaning lanes 1 to 6. The row left out is the one later
        ' given to the bass line.
        Top_Row = (7 - CInt(NumericUpDown8.Value)) / 6

        Bass_Count = NumericUpDown9.Value
        Bass_Note = TextBox4.Text
        ' Bass_Phase is passed ByRef to BassPlot and kept across measures, like Scr_Count.
        Bass_Phase = 1

        ' Time_Pri_High + 1 is the largest note count in the cycle and sets how many picks are
        ' copied into WA per slot. For any other Opt it stays 0.
        If Opt = 2 Then
            Time_Pri_High = Math.Max(N1, N2) - 1
        ElseIf Opt = 3 Then
            Time_Pri_High = Math.Max(Math.Max(N1, N2), N3) - 1
        ElseIf Opt = 4 Then
            Time_Pri_High = Math.Max(Math.Max(N1, N2), Math.Max(N3, N4)) - 1
        End If

        ' The bass token comes from TextBox4 when CheckBox7 is set. Otherwise X_State 0 and 1 use
        ' the key note, and X_State 2 uses the X2 entry of the row the notes leave out: 1 when
        ' Top_Row is 1, else 7.
        If CheckBox7.Checked = True Then
            Bass_Note = TextBox4.Text
            Bass_Note = Bass_Note.PadLeft(2, "0")
        ElseIf X_State = 0 Then
            Bass_Note = Key_Note
        ElseIf X_State = 1 Then
            Bass_Note = Key_Note
        ElseIf X_State = 2 AndAlso Top_Row = 1 Then
            Bass_Note = X2(1)
        Else
            Bass_Note = X2(7)
        End If

        '''''''キー合わせ＝0割り当てる２個目合わせ20/09/14
        Subset_Count(0, 1) = 0
        Subset_Count(0, 2) = 0
        Subset_Count(0, 3) = 0
        Subset_Count(0, 4) = 0


        '==============================================================================
        'ランダム番号設定(オリジナル)
        '==============================================================================

        For Num_Measure = 1 To Measure_Num     '小節の数分ループ（Num_Measure = 小節数）
            ' In the X_State 0 to 2 branches, each pass appends one token to every note lane, so
            ' the lane strings stay aligned slot by slot.
            For Total_Notes = 1 To Total_End                 '総音符数分ループ
                '絶対値の選定
                If (ScNote <> 1) OrElse N1 = 0 Then   '１小節目は省く その先は１小節ずれる
                    ' Maps the running slot number onto a cycle step, for example with Opt = 3:
                    ' ScNote 2 gives 2, 3 gives 3 (Mod 0 becomes Opt), and 4 gives 1. Only the
                    ' very first slot of the whole run gets 0, when it has notes.
                    If (ScNote Mod Opt) = 1 Then
                        Cycle_Step = 1
                    ElseIf (ScNote Mod Opt) = 2 Then
                        Cycle_Step = 2
                    ElseIf (ScNote Mod Opt) = 3 Then
                        Cycle_Step = 3
                    ElseIf (ScNote Mod Opt) = 0 Then
                        Cycle_Step = Opt
                    End If
                Else
                    Cycle_Step = 0
                End If

                '２段打ち時：１小節目と絶対値の小節は省く
                If Cycle_Step = 1 Or Cycle_Step = 2 Or Cycle_Step = 3 Or Cycle_Step = 4 Then
                    ' Free lanes are those the previous step did not use. With Opt 2, N1 2 and N2
                    ' 3, step 2 picks 3 of 6 - 2 = 4 lanes, and step 1 picks 2 of 6 - 3 = 3 lanes,
                    ' since SS(0) is N2.
                    OrgFix = 6 - SS(Cycle_Step - 1)
                    '１個目合わせ20/09/14
                    If Subset_Count(0, Cycle_Step) <> 0 Then
                        Subset_Count(1, 0) = Subset_Count(0, Cycle_Step)
                    Else
                        Subset_Count(1, 0) = C(OrgFix, SS(Cycle_Step), Subset_Count(0, Cycle_Step))
                    End If

                    ' Uniform whole number from 1 to Subset_Count(1, 0).
                    Wa_Num = Int(Rnd() * Subset_Count(1, 0) + 1)
                    ' Ret gets the free-lane count, the note count and the drawn number. The loop
                    ' below reads WA2 as positions counted from 1 over the free lanes; its zeros
                    ' never match, since Count_Num starts at 1.
                    Call Ret(OrgFix, SS(Cycle_Step), Wa_Num, WA2(0), WA2(1), WA2(2), WA2(3), WA2(4), WA2(5))

                    Count_Num = 1
                    Pick_Count = 0

                    ' Skips the lanes used in the previous slot and numbers the rest. With WA
                    ' holding 2 and 5 and Top_Row 0, lanes 1, 3, 4 and 6 are positions 1 to 4, so
                    ' positions 1 and 3 put lanes 1 and 4 into WA4, in lane order.
                    For Num_People = 1 + Top_Row To (6 + Top_Row)
                        If WA(0) = Num_People Or WA(1) = Num_People Or WA(2) = Num_People Or _
                            WA(3) = Num_People Or WA(4) = Num_People Or WA(5) = Num_People Then
                        Else
                            If WA2(0) = Count_Num Or WA2(1) = Count_Num Or WA2(2) = Count_Num Or _
                                WA2(3) = Count_Num Or WA2(4) = Count_Num Or WA2(5) = Count_Num Then
                                WA4(Pick_Count) = Num_People
                                Pick_Count = Pick_Count + 1
                            End If
                            Count_Num = Count_Num + 1
                        End If
                    Next Num_People

                    ' Only entries 0 to Time_Pri_High are overwritten. Since WA4 was cleared after
                    ' the last slot, entries past this step's count become 0 and match no lane.
                    For i = 0 To Time_Pri_High
                        WA(i) = WA4(i)
                    Next i

                    ' Depending on X_State, picked lanes get the key note, X1 items in lane order,
                    ' or their own X2 entry. All other lanes get "00".
                    If X_State = 0 Then
                        For Num_People = 1 + Top_Row To (6 + Top_Row)
                            If WA(0) = Num_People Or WA(1) = Num_People Or WA(2) = Num_People Or _
                               WA(3) = Num_People Or WA(4) = Num_People Or WA(5) = Num_People Then
                                TA(Num_People) = TA(Num_People) & Key_Note
                            Else
                                TA(Num_People) = TA(Num_People) & "00"
                            End If
                        Next Num_People
                    ElseIf X_State = 1 Then
                        ' Note_Index counts picked lanes, so the first picked lane takes X1(step,
                        ' 0), the next X1(step, 1), and so on.
                        Note_Index = 0
                        For Num_People = 1 + Top_Row To (6 + Top_Row)
                            If WA(0) = Num_People Or WA(1) = Num_People Or WA(2) = Num_People Or _
                               WA(3) = Num_People Or WA(4) = Num_People Or WA(5) = Num_People Then
                                TA(Num_People) = TA(Num_People) & X1(Cycle_Step, Note_Index)
                                Note_Index = Note_Index + 1
                            Else
                                TA(Num_People) = TA(Num_People) & "00"
                            End If
                        Next Num_People
                    ElseIf X_State = 2 Then
                        For Num_People = 1 + Top_Row To (6 + Top_Row)
                            If WA(0) = Num_People Or WA(1) = Num_People Or WA(2) = Num_People Or _
                               WA(3) = Num_People Or WA(4) = Num_People Or WA(5) = Num_People Then
                                TA(Num_People) = TA(Num_People) & X2(Num_People)
                            Else
                                TA(Num_People) = TA(Num_People) & "00"
                            End If
                        Next Num_People
                    End If

                    ' Clearing the picks here is what lets the copy into WA leave zeros past a
                    ' step's count on the next slot.
                    For Org_Check = 0 To 5
                        WA2(Org_Check) = 0
                        WA4(Org_Check) = 0
                    Next Org_Check

                ElseIf Cycle_Step = 0 Then
                    ' The first slot draws its lanes directly: one random lane for N1 1, one empty
                    ' lane for N1 5, a pair out of 15 for N1 2 or 4, or a triple out of 20 for N1
                    ' 3. The note lanes are stored in P.
                    If N1 = 1 Then
                        ' Int(Rnd() * 6 + 1) is 1 to 6, then shifted by Top_Row into the lane
                        ' range.
                        Wa_Num = Int(Rnd() * 6 + 1) + Top_Row
                        If X_State = 0 Then
                            TA(Wa_Num) = TA(Wa_Num) & Key_Note
                        ElseIf X_State = 1 Then ''''''''''''2017/12/30 X1を利用
                            TA(Wa_Num) = TA(Wa_Num) & X1(1, 0)
                        ElseIf X_State = 2 Then
                            TA(Wa_Num) = TA(Wa_Num) & X2(Wa_Num)
                        End If
                        P(1) = Wa_Num
                        ' This pass covers rows 1 to 7, so the row outside the lane range also
                        ' gets "00". That row is the one the bass line replaces when written.
                        For Num_People = 1 To 7
                            If Wa_Num <> Num_People Then
                                TA(Num_People) = TA(Num_People) & "00"
                            End If
                        Next Num_People
                    ElseIf N1 = 5 Then
                        ' For five notes, one lane is drawn to stay empty and the other five get
                        ' notes. The loop after this lists those five in P in lane order.
                        Wa_Num = Int(Rnd() * 6 + 1) + Top_Row
                        TA(Wa_Num) = TA(Wa_Num) & "00"
                        If X_State = 0 Then
                            For Num_People = 1 + Top_Row To (6 + Top_Row)
                                If Wa_Num <> Num_People Then
                                    TA(Num_People) = TA(Num_People) & Key_Note
                                End If
                            Next Num_People
                        ElseIf X_State = 1 Then
                            Note_Index = 0
                            For Num_People = 1 + Top_Row To (6 + Top_Row)
                                If Wa_Num <> Num_People Then
                                    TA(Num_People) = TA(Num_People) & X1(1, Note_Index)
                                    Note_Index = Note_Index + 1
                                End If
                            Next Num_People
                        ElseIf X_State = 2 Then
                            For Num_People = 1 + Top_Row To (6 + Top_Row)
                                If Wa_Num <> Num_People Then
                                    TA(Num_People) = TA(Num_People) & X2(Num_People)
                                End If
                            Next Num_People
                        End If
                        OrgFix = 1
                        For Num_People = 1 + Top_Row To (6 + Top_Row)
                            If Wa_Num <> Num_People Then
                                P(OrgFix) = Num_People
                                OrgFix = OrgFix + 1
                            End If
                        Next Num_People

                    ElseIf N1 = 2 Or N1 = 4 Then
                        ' The 15 values list each pair of lanes 1 to 6 once, with WA(0) below
                        ' WA(1). Values 1 to 5 give 1 paired with 2 to 6, 6 to 9 give 2 paired
                        ' with 3 to 6, and so on down to 15, which gives 5 and 6; for example 7
                        ' gives lanes 2 and 4.
                        Wa_Num = Int(Rnd() * 15 + 1)
                        If Wa_Num >= 1 And Wa_Num <= 5 Then
                            WA(0) = 1
                        ElseIf Wa_Num >= 6 And Wa_Num <= 9 Then
                            WA(0) = 2
                        ElseIf Wa_Num >= 10 And Wa_Num <= 12 Then
                            WA(0) = 3
                        ElseIf Wa_Num >= 13 And Wa_Num <= 14 Then
                            WA(0) = 4
                        ElseIf Wa_Num = 15 Then
                            WA(0) = 5
                        End If

                        Select Case Wa_Num
                            Case 1
                                WA(1) = 2
                            Case 2, 6
                                WA(1) = 3
                            Case 3, 7, 10
                                WA(1) = 4
                            Case 4, 8, 11, 13
                                WA(1) = 5
                            Case 5, 9, 12, 14, 15
                                WA(1) = 6
                        End Select
                        WA(0) = WA(0) + Top_Row
                        WA(1) = WA(1) + Top_Row
                        OrgFix = 1
                        ' N1 2 puts notes on the drawn pair, while N1 4 puts them on the four
                        ' other lanes, so both share the same even draw.
                        If N1 = 2 Then
                            If X_State = 0 Then
                                For Num_People = 1 + Top_Row To (6 + Top_Row)
                                    If WA(0) = Num_People Or WA(1) = Num_People Then
                                        TA(Num_People) = TA(Num_People) & Key_Note
                                        P(OrgFix) = Num_People
                                        OrgFix = OrgFix + 1
                                    Else
                                        TA(Num_People) = TA(Num_People) & "00"
                                    End If
                                Next Num_People
                            ElseIf X_State = 1 Then
                                For Num_People = 1 + Top_Row To (6 + Top_Row)
                                    If WA(0) = Num_People Or WA(1) = Num_People Then
                                        ' OrgFix - 1 runs 0, 1 over the note lanes, so the X1(1,
                                        ' ...) items are used in lane order.
                                        TA(Num_People) = TA(Num_People) & X1(1, (OrgFix) - 1)
                                        P(OrgFix) = Num_People
                                        OrgFix = OrgFix + 1
                                    Else
                                        TA(Num_People) = TA(Num_People) & "00"
                                    End If
                                Next Num_People
                            ElseIf X_State = 2 Then
                                For Num_People = 1 + Top_Row To (6 + Top_Row)
                                    If WA(0) = Num_People Or WA(1) = Num_People Then
                                        TA(Num_People) = TA(Num_People) & X2(Num_People)
                                        P(OrgFix) = Num_People
                                        OrgFix = OrgFix + 1
                                    Else
                                        TA(Num_People) = TA(Num_People) & "00"
                                    End If
                                Next Num_People
                            End If

                        ElseIf N1 = 4 Then
                            If X_State = 0 Then
                                For Num_People = 1 + Top_Row To (6 + Top_Row)
                                    If WA(0) = Num_People Or WA(1) = Num_People Then
                                        TA(Num_People) = TA(Num_People) & "00"
                                    Else
                                        TA(Num_People) = TA(Num_People) & Key_Note
                                        P(OrgFix) = Num_People
                                        OrgFix = OrgFix + 1
                                    End If
                                Next Num_People
                            ElseIf X_State = 1 Then
                                For Num_People = 1 + Top_Row To (6 + Top_Row)
                                    If WA(0) = Num_People Or WA(1) = Num_People Then
                                        TA(Num_People) = TA(Num_People) & "00"
                                    Else
                                        TA(Num_People) = TA(Num_People) & X1(1, (OrgFix) - 1)
                                        P(OrgFix) = Num_People
                                        OrgFix = OrgFix + 1
                                    End If
                                Next Num_People
                            ElseIf X_State = 2 Then
                                For Num_People = 1 + Top_Row To (6 + Top_Row)
                                    If WA(0) = Num_People Or WA(1) = Num_People Then
                                        TA(Num_People) = TA(Num_People) & "00"
                                    Else
                                        TA(Num_People) = TA(Num_People) & X2(Num_People)
                                        P(OrgFix) = Num_People
                                        OrgFix = OrgFix + 1
                                    End If
                                Next Num_People
                            End If
                        End If

                    ElseIf N1 = 3 Then

                        ' The 20 values list each triple of lanes 1 to 6 once, in rising order.
                        ' For example 1 gives 1, 2, 3; 10 gives 1, 5, 6; and 20 gives 4, 5, 6.
                        Wa_Num = Int(Rnd() * 20 + 1)
                        If Wa_Num >= 1 And Wa_Num <= 10 Then
                            WA(0) = 1
                        ElseIf Wa_Num >= 11 And Wa_Num <= 16 Then
                            WA(0) = 2
                        ElseIf Wa_Num >= 17 And Wa_Num <= 19 Then
                            WA(0) = 3
                        ElseIf Wa_Num = 20 Then
                            WA(0) = 4
                        End If
                        Select Case Wa_Num
                            Case 1, 2, 3, 4
                                WA(1) = 2
                            Case 5, 6, 7, 11, 12, 13
                                WA(1) = 3
                            Case 8, 9, 14, 15, 17, 18
                                WA(1) = 4
                            Case 10, 16, 19, 20
                                WA(1) = 5
                        End Select
                        Select Case Wa_Num
                            Case 1
                                WA(2) = 3
                            Case 2, 5, 11
                                WA(2) = 4
                            Case 3, 6, 8, 12, 14, 17
                                WA(2) = 5
                            Case 4, 7, 9, 10, 13, 15, 16, 18, 19, 20
                                WA(2) = 6
                        End Select
                        WA(0) = WA(0) + Top_Row
                        WA(1) = WA(1) + Top_Row
                        WA(2) = WA(2) + Top_Row

                        OrgFix = 1
                        If X_State = 0 Then
                            For Num_People = 1 + Top_Row To (6 + Top_Row)
                                If WA(0) = Num_People Or WA(1) = Num_People Or WA(2) = Num_People Then
                                    TA(Num_People) = TA(Num_People) & Key_Note
                                    P(OrgFix) = Num_People
                                    OrgFix = OrgFix + 1
                                Else
                                    TA(Num_People) = TA(Num_People) & "00"
                                End If
                            Next Num_People
                        ElseIf X_State = 1 Then
                            For Num_People = 1 + Top_Row To (6 + Top_Row)
                                If WA(0) = Num_People Or WA(1) = Num_People Or WA(2) = Num_People Then
                                    TA(Num_People) = TA(Num_People) & X1(1, (OrgFix) - 1)
                                    P(OrgFix) = Num_People
                                    OrgFix = OrgFix + 1
                                Else
                                    TA(Num_People) = TA(Num_People) & "00"
                                End If
                            Next Num_People
                        ElseIf X_State = 2 Then
                            For Num_People = 1 + Top_Row To (6 + Top_Row)
                                If WA(0) = Num_People Or WA(1) = Num_People Or WA(2) = Num_People Then
                                    TA(Num_People) = TA(Num_People) & X2(Num_People)
                                    P(OrgFix) = Num_People
                                    OrgFix = OrgFix + 1
                                Else
                                    TA(Num_People) = TA(Num_People) & "00"
                                End If
                            Next Num_People
                        End If
                    End If

                    ' The first slot's note lanes become the previous-slot set for the next slot.
                    ' P entries past N1 are 0 and match no lane.
                    WA(0) = P(1)
                    WA(1) = P(2)
                    WA(2) = P(3)
                    WA(3) = P(4)
                    WA(4) = P(5)
                    WA(5) = P(6)
                End If
                ScNote = ScNote + 1
            Next

            '=========================================================================
            'ＢGＭ
            '=========================================================================
            If Top_Row = 1 Then
                ' When Top_Row is 1 the notes sit on lanes 2 to 7, so channel 11 carries the bass
                ' line instead of TA(1).
                Call BassPlot(Title_num, Bass_Count, Beat_Num, Beat_Bottom, Bass_Note, Bass_Phase, 1)
            Else
                TextBox1.Text = TextBox1.Text + "#" & Title_num & "11:" & TA(1) & vbCrLf
            End If
            ' Lanes 2 to 5 go to channels 12 to 15. Lane 6 goes to channel 18 after the scratch
            ' line, and channel 17 is not written.
            TextBox1.Text = TextBox1.Text + "#" & Title_num & "12:" & TA(2) & vbCrLf
            TextBox1.Text = TextBox1.Text + "#" & Title_num & "13:" & TA(3) & vbCrLf
            TextBox1.Text = TextBox1.Text + "#" & Title_num & "14:" & TA(4) & vbCrLf
            TextBox1.Text = TextBox1.Text + "#" & Title_num & "15:" & TA(5) & vbCrLf

            'ｽｷｬｯﾁ
            If CheckBox4.Checked = True Then
                ' The scratch line has its own token count per measure, independent of Note_Div
                ' and Total_End.
                TextBox1.Text = TextBox1.Text + "#" & Title_num & "16:"
                Dim Size_Speed() As Decimal
                ReDim Size_Speed(1)  '小節内の計算（１小節の終端-１小節単位での終端)
                Dim Scratch_Basic As String
                Scratch_Basic = TextBox3.Text
                ' Padded to two characters, as the key note is.
                Scratch_Basic = Scratch_Basic.PadLeft(2, "0")

                Dim Speed_Cal_Dot As Decimal

                Dim i_sc As Decimal
                Dim j_sc As Decimal

                ' Scratches per measure: 8分 in 4/4 gives 8 * 4 / 4 = 8, and 4分 in 3/8 gives 1.5.
                Speed_Cal_Dot = Scratch_Rate * Beat_Num / Beat_Bottom

                ' A whole count writes that many scratch tokens in a row, with no "00" between
                ' them.
                If Scratch_Rate >= 2 And (Speed_Cal_Dot Mod 1) = 0 Then
                    For i_sc = 1 To Speed_Cal_Dot Step 1
                        TextBox1.Text = TextBox1.Text + Scratch_Basic
                    Next i_sc
                ElseIf Scratch_Rate >= 2 Then
                    ' Uneven case: Scratch_Rate * Beat_Num slots with a scratch every Beat_Bottom
                    ' slots. For example, quarters in 3/8 give 12 slots with scratches at slots 1
                    ' and 9, then slot 5 of the next measure.
                    Size_Speed(0) = Scratch_Rate * Beat_Num
                    Size_Speed(1) = Beat_Bottom
                    For j_sc = 1 To Size_Speed(0) Step 1
                        If Scr_Count = 1 Then
                            TextBox1.Text = TextBox1.Text + Scratch_Basic
                        Else
                            TextBox1.Text = TextBox1.Text + "00"
                        End If
                        Scr_Count = Scr_Count + 1
                        If Scr_Count > Size_Speed(1) Then
                            Scr_Count = 1
                        End If
                    Next j_sc
                ElseIf Scratch_Rate = 1 Then
                    ' 1小節 writes a single token, one scratch for the whole measure.
                    TextBox1.Text = TextBox1.Text + Scratch_Basic
                ElseIf Scratch_Rate = 1 / 2 Then
                    ' Measures are counted from 1 within this call, so 2小節 puts the scratch on
                    ' measures 1, 3, 5 and so on, and the rest get "00". 4小節 and 8小節 follow the
                    ' same rule with 4 and 8.
                    If (Num_Measure Mod 2) = 1 Then
                        TextBox1.Text = TextBox1.Text + Scratch_Basic
                    Else
                        TextBox1.Text = TextBox1.Text + "00"
                    End If
                ElseIf Scratch_Rate = 1 / 4 Then
                    If (Num_Measure Mod 4) = 1 Then
                        TextBox1.Text = TextBox1.Text + Scratch_Basic
                    Else
                        TextBox1.Text = TextBox1.Text + "00"
                    End If
                ElseIf Scratch_Rate = 1 / 8 Then
                    If (Num_Measure Mod 8) = 1 Then
                        TextBox1.Text = TextBox1.Text + Scratch_Basic
                    Else
                        TextBox1.Text = TextBox1.Text + "00"
                    End If
                End If

                TextBox1.Text = TextBox1.Text + vbCrLf
            End If

            TextBox1.Text = TextBox1.Text + "#" & Title_num & "18:" & TA(6) & vbCrLf

            '=================================================
            'BASS
            '=================================================
            If Top_Row = 0 Then
                ' With Top_Row 0 the free row is 7, so channel 19 gets the bass line. The extra
                ' line break leaves a blank line between measures, as the other branch does.
                Call BassPlot(Title_num, Bass_Count, Beat_Num, Beat_Bottom, Bass_Note, Bass_Phase, 7)
                TextBox1.Text = TextBox1.Text + vbCrLf
            Else
                TextBox1.Text = TextBox1.Text + "#" & Title_num & "19:" & TA(7) & vbCrLf & vbCrLf
            End If

            ' The measure number goes up by one per measure. The "000" format pads to at least
            ' three digits, so 7 gives "007" and 1000 stays four digits.
            key合わせ = key合わせ + 1
            Title_num = String.Format("{0:000}", key合わせ)     'タイトル番号を合わせる
            ' Pick_Count is reused here only as a loop index, to empty rows 1 to 7 for the next
            ' measure.
            For Pick_Count = 1 To 7
                TA(Pick_Count) = ""
            Next
        Next
    End Sub

    ''' <summary>
    ''' Writes one bass channel line for the current measure: channel 11 for Type 1, channel 19 for
    ''' Type 7, and no header for any other Type. Bass_In works like Scratch_Rate: 2 and up scale
    ''' with Rm over Rm_Bottom, 1 writes one token, and 0 or less leaves the line empty.
    ''' </summary>
    Sub BassPlot(Shousetsu_String As String, Bass_In As Integer, Rm As Integer, Rm_Bottom As Integer, X_Bass As String, ByRef BassCount As Integer, Type As Integer)

        Dim ScNote As Decimal
        If Type = 1 Then
            TextBox1.Text = TextBox1.Text + "#" & Shousetsu_String & "11:"
        ElseIf Type = 7 Then
            TextBox1.Text = TextBox1.Text + "#" & Shousetsu_String & "19:"
        End If

        Dim Size_Speed() As Decimal
        ReDim Size_Speed(1)  '小節内の計算（１小節の終端-１小節単位での終端)

        Dim i_scr As Decimal
        Dim j_scr As Decimal
        ' "/" on two Integers gives a Double, so ScNote is the exact hit count per measure. For
        ' example 4 * 4 / 4 = 4, while 2 * 3 / 4 = 1.5.
        ScNote = New Decimal((Bass_In * Rm) / Rm_Bottom)
        If Bass_In >= 2 And (ScNote Mod 1) = 0 Then
            For j_scr = 1 To ScNote Step 1
                TextBox1.Text = TextBox1.Text + X_Bass
            Next j_scr
        ElseIf Bass_In >= 2 Then
            ' Uneven counts use Bass_In * Rm slots, with a hit every Rm_Bottom slots. With 2 in
            ' 3/4, six slots get the bass at slots 1 and 5, BassCount ends at 3, and the next
            ' measure's hit falls on its slot 3.
            Size_Speed(0) = New Decimal((Bass_In * Rm))
            Size_Speed(1) = New Decimal(Rm_Bottom)
            For i_scr = 1 To Size_Speed(0) Step 1
                If BassCount = 1 Then
                    TextBox1.Text = TextBox1.Text + X_Bass
                Else
                    TextBox1.Text = TextBox1.Text + "00"
                End If
                BassCount = BassCount + 1
                If BassCount > Size_Speed(1) Then
                    BassCount = 1
                End If
            Next i_scr
        ElseIf Bass_In = 1 Then
            TextBox1.Text = TextBox1.Text + X_Bass
        End If

        ' Each call ends its line here, so the caller decides whether a blank line follows.
        TextBox1.Text = TextBox1.Text + vbCrLf

    End Sub

End Class
