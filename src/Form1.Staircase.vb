' Builds a staircase note pattern for a BMS chart and appends it to TextBox1, one block of channel
' lines per measure. Staircase reads the time signature, slots per measure, start lane, measure
' count and scratch settings from the form. For every slot it moves a lane index J up or down
' between walls and lights one, two or three lanes spaced by Interval. Each slot first calls
' Staircase_J, which sets K from a running slot count so that the row read from X3 can rotate with
' a period of 1 to 4. The walk state (J, S_Count, S_Vice), the slot counter and the scratch cycle
' counter carry over from one measure to the next, while the seven lane strings are cleared after
' each measure is written.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' N is the number of lanes lit per slot (1 to 3), and Interval is the number of empty lanes
    ''' between them. Minimum is the value S_Vice must reach before a random turn can happen. S_Vice
    ''' goes back to 0 on every turn or wall bounce and rises by one per slot. Any other N writes
    ''' the lane lines with no tokens.
    ''' </summary>
    Sub Staircase(ByVal N As Integer, ByVal Interval As Integer, ByVal Minimum As Integer)
        Dim Bunshi = CInt(Me.NumericUpDown1.Value)  '1 小節あたりの音符数の分子（下2つと組み合わせて使う）
        Dim Bunbo = CInt(Me.ComboBox1.Text)  '1 小節あたりの音符数の分母
        ' WeightingPeak is the first measure number written and rises by one per generated
        ' measure. WeightingFlat is how many measures are generated.
        Dim WeightingPeak As Integer = Me.NumericUpDown2.Value
        Dim WeightingFlat As Integer = Me.NumericUpDown3.Value
        Dim N_One_Measure As Integer


        ' Slots per 4/4 measure. If none of these is checked the value stays 0, so Bunkatsu is 0
        ' and every key line is written with no tokens.
        Select Case True
            Case RadioButton5.Checked
                N_One_Measure = 4
            Case RadioButton6.Checked
                N_One_Measure = 8
            Case RadioButton7.Checked
                N_One_Measure = 12
            Case RadioButton8.Checked
                N_One_Measure = 16
            Case RadioButton9.Checked
                N_One_Measure = 24
            Case RadioButton10.Checked
                N_One_Measure = 32
        End Select

        Dim Measure_Count As Integer
        ' Three-digit measure field of each channel header, for example 5 becomes "005".
        Dim Measure As String = String.Format("{0:000}", WeightingPeak)
        ' Indexes 1 to 7 are the key lanes and index 0 is unused. Lanes 1 to 5 are written as
        ' channels 11 to 15 and lanes 6 and 7 as 18 and 19, leaving 16 for the scratch line.
        Dim BMS_Line(7) As String
        BMS_Line(1) = ""
        BMS_Line(2) = ""
        BMS_Line(3) = ""
        BMS_Line(4) = ""
        BMS_Line(5) = ""
        BMS_Line(6) = ""
        BMS_Line(7) = ""
        Dim X0_Str As String = X0
        ' Each token in a channel line is two characters, so a one-character value such as "5"
        ' becomes "05".
        X0_Str = X0_Str.PadLeft(2, "0"c)
        Dim Scratch_Count As Decimal
        Dim Bunkatsu As Integer
        Dim J As Integer
        Dim K As Integer
        Dim S_Vice As Integer
        Dim S_Count As Integer
        Dim K1 As Decimal

        Dim J_First As Integer
        Dim WP_Add As Integer
        Dim Random_State_Integer() As Integer
        Dim WP_Bunsi As String
        Dim WP_Comment As Decimal

        Dim S_Interval As Decimal


        ' S_Interval is scratch hits per 4/4 measure. "N分" gives N, while "N小節" gives 1/N, so
        ' "4小節" is 0.25, one hit every four measures. Any other text stops before anything is
        ' written.
        If CheckBox4.Checked = True Then
            Select Case ComboBox2.Text

                Case "8小節"
                    S_Interval = CDec(0.125)

                Case "4小節"
                    S_Interval = CDec(0.25)

                Case "2小節"
                    S_Interval = CDec(0.5)

                Case "1小節"
                    S_Interval = CDec(1)

                Case "2分"
                    S_Interval = CDec(2)

                Case "3分"
                    S_Interval = CDec(3)

                Case "4分"
                    S_Interval = CDec(4)

                Case "6分"
                    S_Interval = CDec(6)

                Case "8分"
                    S_Interval = CDec(8)

                Case "12分"
                    S_Interval = CDec(12)

                Case "16分"
                    S_Interval = CDec(16)

                Case "24分"
                    S_Interval = CDec(24)

                Case "32分"
                    S_Interval = CDec(32)

                Case Else
                    MsgBox("スクラッチの間隔を選んでください。")
                    Exit Sub
            End Select

        Else
            S_Interval = 0
        End If

        ' Position in a 1..Bunbo cycle, used only when the scratch count per measure is not whole.
        ' It is set once, so the cycle continues across barlines.
        Measure_Count = 1

        'ウェイト上昇検索方式
        Randomize()
        ' Percent chance of keeping the direction once S_Vice has reached Minimum. At 0 the walk
        ' turns as soon as it is allowed; at 100 it turns only at the walls.
        WP_Add = Me.NumericUpDown10.Value

        S_Vice = 0
        S_Count = 0
        Scratch_Count = 1
        ' Slots in this measure. For example, 16 slots in 3/4 gives Int(16*3/4) = 12, and 12 slots
        ' in 5/8 gives Int(7.5) = 7.
        Bunkatsu = Int(N_One_Measure * Bunshi / Bunbo)
        ' J = 0 means no note has been placed yet, and the first slot uses it to start from
        ' J_First.
        J = 0

        ReDim Random_State_Integer(2)
        K1 = 0
        J_First = 0

        ' Start lane from the radio buttons, or 7 when none of the six listed is checked.
        If Me.RadioButton1.Checked = True Then
            J_First = 1
        ElseIf Me.RadioButton2.Checked = True Then
            J_First = 2
        ElseIf Me.RadioButton3.Checked = True Then
            J_First = 3
        ElseIf Me.RadioButton4.Checked = True Then
            J_First = 4
        ElseIf Me.RadioButton11.Checked = True Then
            J_First = 5
        ElseIf Me.RadioButton12.Checked = True Then
            J_First = 6
        Else
            J_First = 7
        End If
        ' A pair's upper note J + 1 + Interval must stay on lane 7, so a start lane above the top
        ' wall starts on it.
        If N = 2 AndAlso J_First > 6 - Interval Then J_First = 6 - Interval


        ' One pass per measure. J, S_Count and S_Vice are not reset here, so the staircase runs on
        ' across barlines.
        For M As Integer = 1 To WeightingFlat
            If N = 1 Then
                For I As Integer = 1 To Bunkatsu

                    ' This must run before the lanes are filled, because K is set only here and is
                    ' then used to index X3. Scratch_Count is never reset, so the rotation spans
                    ' measures.
                    Staircase_J(Scratch_Count, K)

                    ' Walls: lane 1 always sends the walk upward and lane 7 downward, and both
                    ' restart the S_Vice count.
                    If J = 1 Then
                        S_Vice = 0
                        S_Count = 1
                    ElseIf J = 7 Then
                        S_Vice = 0
                        S_Count = -1
                    Else

                        ' On the first slot J is put one step beside J_First, against the chosen
                        ' direction, so the step J = J + S_Count lands exactly on J_First. K1 is 1
                        ' or 2 with equal chance. For example, J_First 4 with K1 = 2 gives J = 5
                        ' and S_Count = -1, so the first note is on 4 and the walk heads down.
                        If J = 0 Then
                            K1 = Int(Rnd() * 2 + 1)
                            If K1 = 1 Then
                                J = J_First - 1
                                S_Count = 1
                            Else
                                J = J_First + 1
                                S_Count = -1
                            End If
                        Else

                            ' Example: Minimum 2 and WP_Add 70. After a turn S_Vice goes 0, 1, 2,
                            ' and from then on each slot turns with a 30% chance, because K1 lies
                            ' in [0, 100).
                            If S_Vice >= Minimum Then

                                K1 = Rnd() * 100
                                If K1 < WP_Add Then
                                    S_Vice = S_Vice + 1
                                Else
                                    S_Count = -S_Count
                                    S_Vice = 0
                                End If

                            Else
                                S_Vice = S_Vice + 1
                            End If
                        End If
                    End If

                    ' Because of the walls at 1 and 7, J stays within 1..7 here when N = 1.
                    J = J + S_Count

                    ' With X_State 0, every lit lane gets the same padded token. With 1, tokens
                    ' come from row K of X3. With 2, they come from X2 indexed by lane number.
                    If X_State = 0 Then
                        For X As Integer = 1 To 7

                            If J = X Then
                                BMS_Line(X) = BMS_Line(X) & X0_Str
                            Else
                                BMS_Line(X) = BMS_Line(X) & "00"
                            End If

                        Next X

                    ElseIf X_State = 1 Then
                        For X3_I As Integer = 1 To 7

                            If J = X3_I Then
                                ' The single lit lane takes column 0 of row K.
                                BMS_Line(X3_I) = BMS_Line(X3_I) & X3(K, 0)
                            Else
                                BMS_Line(X3_I) = BMS_Line(X3_I) & "00"
                            End If

                        Next X3_I

                    ElseIf X_State = 2 Then
                        For X2_I As Integer = 1 To 7

                            If J = X2_I Then
                                ' The token depends on the lane number, not on the slot.
                                BMS_Line(X2_I) = BMS_Line(X2_I) & X2(X2_I)
                            Else
                                BMS_Line(X2_I) = BMS_Line(X2_I) & "00"
                            End If

                        Next X2_I

                    End If
                    Scratch_Count = Scratch_Count + 1

                Next I

            ElseIf N = 2 Then
                For I As Integer = 1 To Bunkatsu

                    Staircase_J(Scratch_Count, K)

                    ' With Interval 0 the pair is J and J+1 and the walk moves 2 lanes per slot,
                    ' so J stays on one parity: 1, 3, 5 or 2, 4, 6. Lanes 1 and 2 are the bottom
                    ' walls and 5 and 6 the top walls.
                    If Interval = 0 Then
                        If J = 1 Then
                            S_Vice = 0
                            S_Count = 2
                        ElseIf J = 5 Then
                            S_Vice = 0
                            S_Count = -2

                        ElseIf J = 2 Then
                            S_Vice = 0
                            S_Count = 2
                        ElseIf J = 6 Then
                            S_Vice = 0
                            S_Count = -2

                        Else

                            If J = 0 Then
                                ' A start on a wall gets a fixed direction, and a start on 3 or 4
                                ' gets a random one. For example, J_First 5 gives J = 3 and
                                ' S_Count = 2, so the first pair is on 5 and 6 and the next slot
                                ' turns down to 3.
                                If J_First = 1 OrElse J_First = 5 Then
                                    J = J_First - 2
                                    S_Count = 2
                                ElseIf J_First = 2 OrElse J_First = 6 Then
                                    J = J_First + 2
                                    S_Count = -2
                                Else
                                    K1 = Int(Rnd() * 2 + 1)
                                    If K1 = 1 Then
                                        J = J_First - 2
                                        S_Count = 2
                                    Else
                                        J = J_First + 2
                                        S_Count = -2
                                    End If
                                End If

                            Else
                                If S_Vice >= Minimum Then

                                    K1 = Rnd() * 100
                                    If K1 < WP_Add Then
                                        S_Vice = S_Vice + 1
                                    Else
                                        S_Count = -S_Count
                                        S_Vice = 0
                                    End If
                                Else
                                    S_Vice = S_Vice + 1

                                End If
                            End If
                        End If

                    Else

                        ' With Interval above 0 the walk moves one lane per slot between 1 and 6 -
                        ' Interval. For example, Interval 2 keeps J in 1..4, giving pairs from
                        ' (1,4) to (4,7).
                        If J = 1 Then
                            S_Vice = 0
                            S_Count = 1

                        ElseIf J = 6 - Interval Then
                            S_Vice = 0
                            S_Count = -1

                        Else

                            If J = 0 Then
                                If J_First = 1 Then
                                    J = J_First - 1
                                    S_Count = 1
                                ElseIf J_First = 6 - Interval Then
                                    J = J_First + 1
                                    S_Count = -1
                                Else
                                    K1 = Int(Rnd() * 2 + 1)
                                    If K1 = 1 Then
                                        J = J_First - 1
                                        S_Count = 1
                                    Else
                                        J = J_First + 1
                                        S_Count = -1
                                    End If
                                End If
                            Else
                                If S_Vice >= Minimum Then

                                    K1 = Rnd() * 100
                                    If K1 < WP_Add Then
                                        S_Vice = S_Vice + 1
                                    Else
                                        S_Count = -S_Count
                                        S_Vice = 0
                                    End If

                                Else

                                    S_Vice = S_Vice + 1

                                End If
                            End If
                        End If
                    End If

                    J = J + S_Count

                    If X_State = 0 Then
                        For X As Integer = 1 To 7
                            ' The lit lanes are J and J+1+Interval. For example, J = 3 with
                            ' Interval 1 lights lanes 3 and 5.
                            If J = X - 1 - Interval Or J = X Then
                                BMS_Line(X) = BMS_Line(X) & X0_Str
                            Else
                                BMS_Line(X) = BMS_Line(X) & "00"
                            End If
                        Next X

                    ElseIf X_State = 1 Then
                        ' X3_K counts lit lanes in lane order, so the lower lane takes column 0 of
                        ' row K and the upper lane column 1.
                        Dim X3_K As Integer = 0
                        For X3_I As Integer = 1 To 7
                            If J = X3_I - 1 - Interval Or J = X3_I Then
                                BMS_Line(X3_I) = BMS_Line(X3_I) & X3(K, X3_K)
                                X3_K = X3_K + 1
                            Else
                                BMS_Line(X3_I) = BMS_Line(X3_I) & "00"
                            End If
                        Next X3_I
                    ElseIf X_State = 2 Then
                        For X2_I As Integer = 1 To 7
                            If J = X2_I - 1 - Interval Or J = X2_I Then
                                BMS_Line(X2_I) = BMS_Line(X2_I) & X2(X2_I)
                            Else
                                BMS_Line(X2_I) = BMS_Line(X2_I) & "00"
                            End If
                        Next X2_I

                    End If

                    Scratch_Count = Scratch_Count + 1

                Next I
            ElseIf N = 3 Then
                For I As Integer = 1 To Bunkatsu

                    Staircase_J(Scratch_Count, K)


                    ' With Interval 0 the three lanes J..J+2 are adjacent and J moves 3 lanes
                    ' every slot. The pattern therefore swaps between two positions, 1 and 4 or 2
                    ' and 5, with no random turns, and Minimum and WP_Add are not used.
                    If Interval = 0 Then
                        If J = 1 Then
                            S_Vice = 0
                            S_Count = 3
                        ElseIf J = 4 Then
                            S_Vice = 0
                            S_Count = -3

                        ElseIf J = 2 Then
                            S_Vice = 0
                            S_Count = 3
                        ElseIf J = 5 Then
                            S_Vice = 0
                            S_Count = -3

                        Else

                            If J = 0 Then
                                If J_First = 1 OrElse J_First = 2 Then
                                    ' As in the other branches, J is placed one step off the start
                                    ' so that the following step lands on J_First.
                                    J = J_First - 3
                                    S_Count = 3
                                ElseIf J_First = 4 OrElse J_First = 5 Then
                                    J = J_First + 3
                                    S_Count = -3
                                Else
                                    ' Only start lanes 1, 2, 4 and 5 are handled here. Any other
                                    ' start lane shows this message and stops.
                                    MsgBox("[エラー]　3ノーツ & 間隔0 → 1,2,4,5 ")
                                    Exit Sub

                                End If
                            End If
                        End If

                    ElseIf Interval = 1 Then

                        ' With Interval 1 the lanes are J, J+2 and J+4, with J in 1..3. Lanes 1
                        ' and 3 are walls, and only at lane 2 can a random turn happen.
                        If J = 1 Then
                            S_Count = 1

                        ElseIf J = 2 Then

                            If S_Vice >= Minimum Then
                                K1 = Rnd() * 100
                                If K1 < WP_Add Then
                                    S_Vice = S_Vice + 1
                                Else
                                    S_Count = -S_Count
                                    S_Vice = 0
                                End If
                            Else
                                S_Vice = S_Vice + 1
                            End If

                        ElseIf J = 3 Then

                            S_Count = -1

                        ElseIf J = 0 Then

                            ' Starts on 1 or 3 get a fixed direction and a start on 2 gets a
                            ' random one. Any other start lane shows a message and stops.
                            If J_First = 1 Then
                                J = J_First - 1
                                S_Count = 1
                            ElseIf J_First = 2 Then

                                K1 = Int(Rnd() * 2 + 1)
                                If K1 = 1 Then
                                    J = J_First - 1
                                    S_Count = 1
                                Else
                                    J = J_First + 1
                                    S_Count = -1

                                End If

                            ElseIf J_First = 3 Then
                                J = J_First + 1
                                S_Count = -1

                            Else
                                MsgBox("[エラー]　3ノーツ & 間隔1 → 1,2,3 ")
                                Exit Sub

                            End If
                        Else
                            MsgBox("[エラー]　3ノーツ & 間隔1 → 0≦P≦3 ")
                        End If


                    End If

                    J = J + S_Count

                    If X_State = 0 Then ' 他、7 つ並び
                        For X As Integer = 1 To 7
                            ' The lit lanes are J, J+1+Interval and J+2+2*Interval. For example, J
                            ' = 2 with Interval 1 lights lanes 2, 4 and 6.
                            If J = X OrElse J = X - 1 - Interval OrElse J = X - 2 - 2 * Interval Then
                                BMS_Line(X) = BMS_Line(X) & X0_Str
                            Else
                                BMS_Line(X) = BMS_Line(X) & "00"
                            End If
                        Next X

                    ElseIf X_State = 1 Then
                        Dim X3_K As Integer = 0
                        For X3_I As Integer = 1 To 7
                            ' X3_K runs 0, 1, 2 over the three lit lanes in lane order.
                            If J = X3_I OrElse J = X3_I - 1 - Interval OrElse J = X3_I - 2 - 2 * Interval Then
                                BMS_Line(X3_I) = BMS_Line(X3_I) & X3(K, X3_K)
                                X3_K = X3_K + 1
                            Else
                                BMS_Line(X3_I) = BMS_Line(X3_I) & "00"
                            End If
                        Next X3_I
                    ElseIf X_State = 2 Then
                        For X2_I As Integer = 1 To 7
                            If J = X2_I OrElse J = X2_I - 1 - Interval OrElse J = X2_I - 2 - 2 * Interval Then
                                BMS_Line(X2_I) = BMS_Line(X2_I) & X2(X2_I)
                            Else
                                BMS_Line(X2_I) = BMS_Line(X2_I) & "00"
                            End If
                        Next X2_I
                    End If
                    Scratch_Count = Scratch_Count + 1

                Next I

            End If

            ' Each line is "#", the measure, the channel and the tokens. Every lane received
            ' exactly one token per slot, so all key lines hold Bunkatsu tokens and their notes
            ' line up in time.
            TextBox1.Text = TextBox1.Text & "#" & Measure & "11:" & BMS_Line(1) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure & "12:" & BMS_Line(2) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure & "13:" & BMS_Line(3) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure & "14:" & BMS_Line(4) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure & "15:" & BMS_Line(5) & vbCrLf
            ' The scratch channel 16 is written between lane 5 and lane 6 and uses its own token
            ' count, which does not depend on Bunkatsu.
            If CheckBox4.Checked = True Then

                TextBox1.Text = TextBox1.Text & "#" & Measure & "16:"

                Dim Post_Array(1) As Decimal
                WP_Bunsi = TextBox3.Text
                ' Scratch token, padded to two characters like the key tokens.
                WP_Bunsi = WP_Bunsi.PadLeft(2, "0"c)

                ' Scratch hits in this measure. For example, "8分" in 3/4 gives 8*3/4 = 6.
                WP_Comment = S_Interval * Bunshi / Bunbo

                ' When the count is whole, every token is a hit, so the line divides the measure
                ' evenly.
                If S_Interval >= 2 AndAlso WP_Comment Mod 1 = 0 Then

                    For WP_Comment_VictoryCross As Decimal = 1 To WP_Comment
                        TextBox1.Text = TextBox1.Text & WP_Bunsi
                    Next
                ElseIf S_Interval >= 2 Then
                    ' When the count is not whole, the line gets S_Interval*Bunshi tokens and
                    ' every Bunbo-th one is a hit. For example, "3分" in 3/4 gives 9 tokens with
                    ' Bunbo 4, so hits fall on tokens 1, 5 and 9. The next measure resumes at
                    ' cycle position 2 and hits tokens 4 and 8, which keeps the spacing across the
                    ' barline.
                    Post_Array(0) = S_Interval * Bunshi
                    Post_Array(1) = Bunbo
                    For WP_Co_VictoryCross_L As Decimal = 1 To Post_Array(0)
                        If Measure_Count = 1 Then
                            TextBox1.Text = TextBox1.Text & WP_Bunsi
                        Else
                            TextBox1.Text = TextBox1.Text & "00"
                        End If
                        Measure_Count = Measure_Count + 1
                        If Measure_Count > Post_Array(1) Then
                            Measure_Count = 1
                        End If
                    Next

                ElseIf S_Interval = 1 Then
                    ' A single token puts one hit at the start of every measure.
                    TextBox1.Text = TextBox1.Text & WP_Bunsi
                ElseIf S_Interval = 0.5 Then

                    ' Hits fall on odd passes of M (1, 3, 5, and so on). They are counted within
                    ' this run, not from the measure number.
                    If M Mod 2 = 1 Then
                        TextBox1.Text = TextBox1.Text & WP_Bunsi
                    Else
                        TextBox1.Text = TextBox1.Text & "00"
                    End If
                ElseIf S_Interval = 0.25 Then

                    ' One hit on passes 1, 5, 9 and so on, and "00" on the other passes.
                    If M Mod 4 = 1 Then
                        TextBox1.Text = TextBox1.Text & WP_Bunsi
                    Else
                        TextBox1.Text = TextBox1.Text & "00"
                    End If
                ElseIf S_Interval = 0.125 Then
                    ' One hit on passes 1, 9, 17 and so on.
                    If M Mod 8 = 1 Then
                        TextBox1.Text = TextBox1.Text & WP_Bunsi
                    Else
                        TextBox1.Text = TextBox1.Text & "00"
                    End If

                End If
                ' The scratch line ends here so that channel 18 starts on its own line.
                TextBox1.Text = TextBox1.Text & vbCrLf
            End If

            ' Lanes 6 and 7 go to channels 18 and 19, and a blank line separates measures.
            TextBox1.Text = TextBox1.Text & "#" & Measure & "18:" & BMS_Line(6) & vbCrLf

            TextBox1.Text = TextBox1.Text & "#" & Measure & "19:" & BMS_Line(7) & vbCrLf & vbCrLf
            ' The measure number advances only after all of this measure's lines are written.
            WeightingPeak = WeightingPeak + 1
            Measure = String.Format("{0:000}", WeightingPeak)
            ' Lane strings are cleared for the next measure, while the walk state is kept.
            For Y As Integer = 1 To 7
                BMS_Line(Y) = ""
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sets the caller's variable (K in Staircase) to the position of N_Count in a cycle whose
    ''' length is the NumericUpDown7 value: 1, 2 or 3, with any other value using 4. N_Count starts
    ''' at 1, so the cycle starts at 1. For example, with value 3 and N_Count 7, 7 Mod 3 = 1 gives
    ''' 1.
    ''' </summary>
    Public Sub Staircase_J(ByVal N_Count As Decimal, ByRef J As Integer)

        If Me.NumericUpDown7.Value = 1 Then
            J = 1
        ElseIf Me.NumericUpDown7.Value = 2 Then
            ' N_Count is Decimal but always whole, so the remainders are exactly 0 or 1.
            If N_Count Mod 2 = 1 Then
                J = 1
            ElseIf N_Count Mod 2 = 0 Then
                J = 2
            End If

        ElseIf Me.NumericUpDown7.Value = 3 Then
            If N_Count Mod 3 = 1 Then
                J = 1
            ElseIf N_Count Mod 3 = 2 Then
                J = 2
            ElseIf N_Count Mod 3 = 0 Then
                J = 3
            End If

        Else   '最大4

            ' A remainder of 0 maps to the last position, so the values run 1, 2, 3, 4, 1, and so
            ' on.
            If N_Count Mod 4 = 1 Then
                J = 1
            ElseIf N_Count Mod 4 = 2 Then
                J = 2
            ElseIf N_Count Mod 4 = 3 Then
                J = 3
            ElseIf N_Count Mod 4 = 0 Then
                J = 4
            End If
        End If

    End Sub

End Class
