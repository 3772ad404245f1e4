' Generates random note chart lines for a run of measures and appends them to TextBox1.
' Beats_4_Tateren reads timing, grid and scratch settings from the form's controls. For each
' two-character slot of each measure it takes the next pattern code from its four arguments in
' rotation, picks random lanes, and appends a note value or "00" to each of seven lane strings.
' Once per measure those strings become one "#" line per lane, with an optional scratch line
' between lanes 5 and 6, and are then cleared. The slot counter Beat and Scratch_Phase persist
' across measures, so the pattern rotation and the uneven scratch spacing continue over measure
' boundaries.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "四つ打ち"
    ''' <summary>
    ''' Writes Measure_Count measures of random notes. N1 to N4 are pattern codes used in turn for
    ''' each step: 1 is one lane, 2 two lanes, 3 three lanes, 6 all lanes but one, 5 all but two,
    ''' 4 all but three. Each of these codes appends exactly two characters to every lane, so the
    ''' seven lane strings stay the same length.
    ''' </summary>
    Public Sub Beats_4_Tateren(ByVal N1 As Integer, ByVal N2 As Integer, ByVal N3 As Integer, ByVal N4 As Integer)
        ' Step_Notes holds the four pattern codes in rotation order, and Cycle_Step, from 0 to 3,
        ' picks one of them for each slot.
        Dim Step_Notes(3) As Integer
        Dim Cycle_Step As Integer
        Step_Notes(0) = N1
        Step_Notes(1) = N2
        Step_Notes(2) = N3
        Step_Notes(3) = N4
        '==================================================
        Dim Measure_Beats As Integer = NumericUpDown1.Value '1小節の拍数
        ' ComboBox1.Text is converted implicitly, so it must be numeric text or the conversion
        ' throws before anything is written. Beat_Unit is the divisor in both Block and
        ' Scratch_Total.
        Dim Beat_Unit As Integer = ComboBox1.Text '1拍の長さ

        Dim Start_Measure As Integer = NumericUpDown2.Value '小節数
        Dim Measure_Count As Integer = NumericUpDown3.Value '繰り返し数

        '種別取得
        Dim Scratch_Rate As Decimal
        ' Grid is the slot count of a measure whose Measure_Beats equals Beat_Unit, and Block
        ' scales it to the actual measure length.
        Dim Grid As Integer
        ' If no option is checked, Grid stays 0, Block is 0 and every lane line of every measure is
        ' empty.
        If RadioButton5.Checked Then
            Grid = 4
        ElseIf RadioButton6.Checked Then
            Grid = 8
        ElseIf RadioButton7.Checked Then
            Grid = 12
        ElseIf RadioButton8.Checked Then
            Grid = 16
        ElseIf RadioButton9.Checked Then
            Grid = 24
        ElseIf RadioButton10.Checked Then
            Grid = 32
        End If
        '==================================================
        '譜面出力
        Dim Measure_Number As Integer = Start_Measure
        ' Measure numbers start at Start_Measure and use three digits. For example Start_Measure 5
        ' gives "005".
        Dim Measure_Text = String.Format("{0:000}", Start_Measure)
        Dim B1 As Integer
        ' Only indexes 1 to 7 are used, one string per lane. Each inner-loop pass grows every lane
        ' string by one slot, and the strings are emptied after their measure is written.
        Dim [Set](7) As String
        Dim X0 As String
        Dim Fg1 As Integer, Fg2 As Integer
        For Fg1 = 1 To 7
            [Set](Fg1) = ""
        Next
        ' X0 is copied from Module1 and left-padded to two characters, so "1" becomes "01";
        ' PadLeft keeps longer values as they are.
        X0 = Module1.X0
        X0 = X0.PadLeft(2, "0"c)
        ' Scratch_Rate is the scratch interval as notes per beat-length unit. Values below 1 mean
        ' one scratch every 2, 4 or 8 measures.
        Select Case CheckBox4.Checked
            ' The interval is read only when CheckBox4 is checked. Otherwise Scratch_Rate stays 0
            ' and no scratch line is written.
            Case True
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
                        ' This exit happens before any measure is generated, so an unrecognised
                        ' interval leaves TextBox1 unchanged.
                        MsgBox("スクラッチの間隔を選んでください。")
                        Exit Sub
                End Select
            Case Else
                Scratch_Rate = 0
        End Select
        ' Scratch_Phase is declared outside both loops, so the uneven scratch spacing carries across
        ' measures.
        Dim Scratch_Phase As Integer = 1
        ' Scratch_Note is padded the same way as X0, so each scratch fills one two-character slot.
        Dim Scratch_Note As String = TextBox3.Text
        Scratch_Note = Scratch_Note.PadLeft(2, "0"c)
        ' Seeds Rnd from the system timer, so each run chooses different lanes.
        Randomize()
        ' Number of two-character slots per measure. For example Grid 16, four beats and a beat
        ' length of 4 give 16 slots.
        Dim Block As Integer = Int(Grid * Measure_Beats / Beat_Unit)
        ' Beat counts slots over the whole run rather than per measure, so Cycle_Step carries the
        ' N1 to N4 rotation into the next measure. For example, with Block 6 the second measure
        ' starts at Beat 6, which uses Step_Notes(2).
        Dim Beat As Decimal = 0, Bit As Integer = 0
        ' Lanes holds the chosen lanes in ascending order: two entries for codes 2 and 5, three
        ' for codes 3 and 4.
        Dim Lanes(2) As Integer
        ' If Measure_Count is 0 the outer loop never runs and TextBox1 is left unchanged.
        For Fg2 = 1 To Measure_Count
            For Fg1 = 1 To Block
                ' Beat Mod 4 gives 0 to 3. A code in Step_Notes outside 1 to 6 matches no case
                ' below, so that slot adds nothing to any lane.
                Cycle_Step = Beat Mod 4
                Select Case Step_Notes(Cycle_Step)
                    Case 1 '通常
                        ' Rnd returns a value in [0, 1), so Bit is a lane from 1 to 7, each
                        ' equally likely.
                        Bit = Int(Rnd() * 7 + 1)
                        ' X_State chooses where note values come from. With 0 every note lane gets
                        ' X0, and with 2 each lane takes X2 at its own lane index. With 1 this
                        ' case always takes X1(1, 0), because only one lane gets a note.
                        Select Case X_State
                            Case 0
                                [Set](Bit) = [Set](Bit) & X0
                            Case 1
                                [Set](Bit) = [Set](Bit) & X1(1, 0)
                            Case 2
                                [Set](Bit) = [Set](Bit) & X2(Bit)
                        End Select
                        For B1 = 1 To 7
                            If Bit <> B1 Then
                                [Set](B1) = [Set](B1) & "00"
                            End If
                        Next
                    Case 6 '長押し
                        ' The chosen lane gets "00" and the other six get notes. With X_State 1,
                        ' Fg3 numbers the note lanes from left to right, so they take X1(1, 0) to
                        ' X1(1, 5).
                        Bit = Int(Rnd() * 7 + 1)
                        [Set](Bit) = [Set](Bit) & "00"
                        Select Case X_State
                            Case 0
                                For B1 = 1 To 7
                                    If Bit <> B1 Then
                                        [Set](B1) = [Set](B1) & X0
                                    End If
                                Next
                            Case 1
                                Dim Fg3 As Integer = 0
                                For B1 = 1 To 7
                                    If Bit <> B1 Then
                                        [Set](B1) = [Set](B1) & X1(1, Fg3)
                                        Fg3 = Fg3 + 1
                                    End If
                                Next
                            Case 2
                                For B1 = 1 To 7
                                    If Bit <> B1 Then
                                        [Set](B1) = [Set](B1) & X2(B1)
                                    End If
                                Next
                        End Select
                    Case 2, 5 '風鈴発生
                        ' Bit from 1 to 21 stands for one of the 21 unordered pairs of lanes out
                        ' of seven, each equally likely.
                        Bit = Int(Rnd() * 21 + 1)
                        ' Lanes(0) is the lower lane of the pair. Bit 1 to 6 pair lane 1 with
                        ' lanes 2 to 7, Bit 7 to 11 pair lane 2 with lanes 3 to 7, and so on.
                        Select Case Bit
                            Case 1 To 6
                                Lanes(0) = 1
                            Case 7 To 11
                                Lanes(0) = 2
                            Case 12 To 15
                                Lanes(0) = 3
                            Case 16 To 18
                                Lanes(0) = 4
                            Case 19 To 20
                                Lanes(0) = 5
                            Case 21
                                Lanes(0) = 6
                        End Select
                        ' Lanes(1) is the higher lane. For example, Bit 9 falls in the 7 to 11
                        ' range for lane 2 and in the 4, 9, 13, 16 group for lane 5, giving lanes
                        ' 2 and 5.
                        Select Case Bit
                            Case 1
                                Lanes(1) = 2
                            Case 2, 7
                                Lanes(1) = 3
                            Case 3, 8, 12
                                Lanes(1) = 4
                            Case 4, 9, 13, 16
                                Lanes(1) = 5
                            Case 5, 10, 14, 17, 19
                                Lanes(1) = 6
                            Case 6, 11, 15, 18, 20, 21
                                Lanes(1) = 7
                        End Select
                        ' Code 2 puts notes on the two chosen lanes. Code 5 inverts this: the
                        ' chosen lanes get "00" and the other five get notes.
                        Select Case Step_Notes(Cycle_Step)
                            Case 2 '風鈴通常
                                Select Case X_State
                                    Case 0
                                        For B1 = 1 To 7
                                            If Lanes(0) = B1 OrElse Lanes(1) = B1 Then
                                                [Set](B1) = [Set](B1) & X0
                                            Else
                                                [Set](B1) = [Set](B1) & "00"
                                            End If
                                        Next
                                    Case 1
                                        ' Fg3 counts only the note lanes, so the lower chosen lane
                                        ' takes X1(1, 0) and the higher one takes X1(1, 1).
                                        Dim Fg3 As Integer = 0
                                        For B1 = 1 To 7
                                            If Lanes(0) = B1 OrElse Lanes(1) = B1 Then
                                                [Set](B1) = [Set](B1) & X1(1, Fg3)
                                                Fg3 = Fg3 + 1
                                            Else
                                                [Set](B1) = [Set](B1) & "00"
                                            End If
                                        Next
                                    Case 2
                                        For B1 = 1 To 7
                                            If Lanes(0) = B1 OrElse Lanes(1) = B1 Then
                                                [Set](B1) = [Set](B1) & X2(B1)
                                            Else
                                                [Set](B1) = [Set](B1) & "00"
                                            End If
                                        Next
                                End Select
                            Case 5 '風鈴長押し
                                Select Case X_State
                                    Case 0
                                        For B1 = 1 To 7
                                            If Lanes(0) = B1 OrElse Lanes(1) = B1 Then
                                                [Set](B1) = [Set](B1) & "00"
                                            Else
                                                [Set](B1) = [Set](B1) & X0
                                            End If
                                        Next
                                    Case 1
                                        ' Here the five unchosen lanes are the note lanes, and
                                        ' they take X1(1, 0) to X1(1, 4) in lane order.
                                        Dim Fg3 As Integer = 0
                                        For B1 = 1 To 7
                                            If Lanes(0) = B1 OrElse Lanes(1) = B1 Then
                                                [Set](B1) = [Set](B1) & "00"
                                            Else
                                                [Set](B1) = [Set](B1) & X1(1, Fg3)
                                                Fg3 = Fg3 + 1
                                            End If
                                        Next
                                    Case 2
                                        For B1 = 1 To 7
                                            If Lanes(0) = B1 OrElse Lanes(1) = B1 Then
                                                [Set](B1) = [Set](B1) & "00"
                                            Else
                                                [Set](B1) = [Set](B1) & X2(B1)
                                            End If
                                        Next
                                End Select
                        End Select
                    Case 3, 4 '交互通常
                        ' Bit from 1 to 35 stands for one of the 35 sets of three lanes out of
                        ' seven, each equally likely.
                        Bit = Int(Rnd() * 35 + 1)
                        ' Lanes(0) is the lowest lane of the set. The range sizes 15, 10, 6, 3 and
                        ' 1 are the number of ways to pick the two higher lanes above it.
                        Select Case Bit
                            Case 1 To 15
                                Lanes(0) = 1
                            Case 16 To 25
                                Lanes(0) = 2
                            Case 26 To 31
                                Lanes(0) = 3
                            Case 32 To 34
                                Lanes(0) = 4
                            Case 35
                                Lanes(0) = 5
                        End Select
                        Select Case Bit
                            Case 1 To 5
                                Lanes(1) = 2
                            Case 6 To 9, 16 To 19
                                Lanes(1) = 3
                            Case 10 To 12, 20 To 22, 26 To 28
                                Lanes(1) = 4
                            Case 13, 14, 23, 24, 29, 30, 32, 33
                                Lanes(1) = 5
                            Case 15, 25, 31, 34, 35
                                Lanes(1) = 6
                        End Select
                        ' Lanes(2) is the highest lane. For example, Bit 20 gives lane 2 from the
                        ' 16 to 25 range, lane 4 from the 20 to 22 group and lane 5 from this
                        ' group, so lanes 2, 4 and 5.
                        Select Case Bit
                            Case 1
                                Lanes(2) = 3
                            Case 2, 6, 16
                                Lanes(2) = 4
                            Case 3, 7, 10, 17, 20, 26
                                Lanes(2) = 5
                            Case 4, 8, 11, 13, 18, 21, 23, 27, 29, 32
                                Lanes(2) = 6
                            Case 5, 9, 12, 14, 15, 19, 22, 24, 25, 28, 30, 31, 33, 34, 35
                                Lanes(2) = 7
                        End Select
                        ' Code 3 puts notes on the three chosen lanes. Code 4 fills the other four
                        ' lanes instead and leaves the chosen ones as "00".
                        Select Case Step_Notes(Cycle_Step)
                            Case 3
                                Select Case X_State
                                    Case 0
                                        For B1 = 1 To 7
                                            If Lanes(0) = B1 OrElse Lanes(1) = B1 OrElse Lanes(2) = B1 Then
                                                [Set](B1) = [Set](B1) & X0
                                            Else
                                                [Set](B1) = [Set](B1) & "00"
                                            End If
                                        Next
                                    Case 1
                                        ' Fg3 runs from 0 to 2 over the chosen lanes, from lowest
                                        ' to highest.
                                        Dim Fg3 As Integer = 0
                                        For B1 = 1 To 7
                                            If Lanes(0) = B1 OrElse Lanes(1) = B1 OrElse Lanes(2) = B1 Then
                                                [Set](B1) = [Set](B1) & X1(1, Fg3)
                                                Fg3 = Fg3 + 1
                                            Else
                                                [Set](B1) = [Set](B1) & "00"
                                            End If
                                        Next
                                    Case 2
                                        For B1 = 1 To 7
                                            If Lanes(0) = B1 OrElse Lanes(1) = B1 OrElse Lanes(2) = B1 Then
                                                [Set](B1) = [Set](B1) & X2(B1)
                                            Else
                                                [Set](B1) = [Set](B1) & "00"
                                            End If
                                        Next
                                End Select
                            Case 4
                                Select Case X_State
                                    Case 0
                                        For B1 = 1 To 7
                                            If Lanes(0) = B1 OrElse Lanes(1) = B1 OrElse Lanes(2) = B1 Then
                                                [Set](B1) = [Set](B1) & "00"
                                            Else
                                                [Set](B1) = [Set](B1) & X0
                                            End If
                                        Next
                                    Case 1
                                        ' Fg3 runs from 0 to 3 over the four unchosen lanes in
                                        ' lane order.
                                        Dim Fg3 As Integer = 0
                                        For B1 = 1 To 7
                                            If Lanes(0) = B1 OrElse Lanes(1) = B1 OrElse Lanes(2) = B1 Then
                                                [Set](B1) = [Set](B1) & "00"
                                            Else
                                                [Set](B1) = [Set](B1) & X1(1, Fg3)
                                                Fg3 = Fg3 + 1
                                            End If
                                        Next
                                    Case 2
                                        For B1 = 1 To 7
                                            If Lanes(0) = B1 OrElse Lanes(1) = B1 OrElse Lanes(2) = B1 Then
                                                [Set](B1) = [Set](B1) & "00"
                                            Else
                                                [Set](B1) = [Set](B1) & X2(B1)
                                            End If
                                        Next
                                End Select
                        End Select
                End Select
                ' Beat advances once per slot whatever the code was, so the rotation stays tied to
                ' slot position.
                Beat = Beat + 1
            Next
            ' Output is appended to whatever TextBox1 already holds. Lanes 1 to 5 go to channels
            ' 11 to 15, lanes 6 and 7 go to 18 and 19, and 16 is used for scratch; 17 is never
            ' written.
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "11:" & [Set](1) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "12:" & [Set](2) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "13:" & [Set](3) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "14:" & [Set](4) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "15:" & [Set](5) & vbCrLf
            ' This is tested again for every measure, and the scratch line is written only when
            ' CheckBox4 is checked.
            If CheckBox4.Checked Then
                TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "16:"
                Dim Scratch_Split(1) As Decimal
                ' Scratch_Total is the number of scratch slots per measure. For example "8分" with four
                ' beats and a beat length of 4 gives Scratch_Total 8, so every slot is a scratch.
                Dim Scratch_Total As Decimal = Scratch_Rate * Measure_Beats / Beat_Unit
                ' When Scratch_Total is a whole number, the scratches divide the measure evenly
                ' and every slot of the line is a scratch with no "00" padding. For example, "16分"
                ' with three beats and a beat length of 4 gives 12 scratches.
                If Scratch_Rate >= 2 AndAlso (Scratch_Total Mod 1) = 0 Then
                    For i = 1 To Scratch_Total Step 1
                        TextBox1.Text = TextBox1.Text & Scratch_Note
                    Next
                ElseIf Scratch_Rate >= 2 Then
                    ' When Scratch_Total is fractional, the measure is split into
                    ' Scratch_Rate*Measure_Beats slots with a scratch on every Beat_Unit-th slot.
                    ' For example "3分", four beats and a beat length of 8 give 12 slots with
                    ' scratches at slots 1 and 9. Scratch_Phase ends at 5, so the next measure's
                    ' first scratch lands on slot 5.
                    Scratch_Split(0) = Scratch_Rate * Measure_Beats
                    Scratch_Split(1) = Beat_Unit
                    For j = 1 To Scratch_Split(0) Step 1
                        If Scratch_Phase = 1 Then
                            TextBox1.Text = TextBox1.Text & Scratch_Note
                        Else
                            TextBox1.Text = TextBox1.Text & "00"
                        End If
                        Scratch_Phase = Scratch_Phase + 1
                        If Scratch_Phase > Scratch_Split(1) Then
                            Scratch_Phase = 1
                        End If
                    Next
                ElseIf Scratch_Rate = 1 Then
                    ' Scratch_Rate 1 writes a one-slot line, which puts one scratch at the start
                    ' of every measure.
                    TextBox1.Text = TextBox1.Text & Scratch_Note
                Else '1未満
                    ' Rates below 1 also write a one-slot line, holding either a scratch or "00".
                    ' The choice depends on Fg2, the 1-based repeat count, and not on the measure
                    ' number. For example, with 0.25 the 1st, 5th and 9th generated measures get
                    ' scratches, whatever Start_Measure is.
                    Select Case CDbl(Scratch_Rate)
                        Case 0.5 '1/2間隔出力用
                            If Fg2 Mod 2 = 1 Then
                                TextBox1.Text = TextBox1.Text & Scratch_Note
                            Else
                                TextBox1.Text = TextBox1.Text & "00"
                            End If
                        Case 0.25 '1/4間隔出力用
                            If Fg2 Mod 4 = 1 Then
                                TextBox1.Text = TextBox1.Text & Scratch_Note
                            Else
                                TextBox1.Text = TextBox1.Text & "00"
                            End If
                        Case 0.125 '1/8間隔出力用
                            If Fg2 Mod 8 = 1 Then
                                TextBox1.Text = TextBox1.Text & Scratch_Note
                            Else
                                TextBox1.Text = TextBox1.Text & "00"
                            End If
                    End Select
                End If
                ' This closes the scratch line. The blank line between measures is added only
                ' after lane 7.
                TextBox1.Text = TextBox1.Text & vbCrLf
            End If
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "18:" & [Set](6) & vbCrLf
            ' The extra vbCrLf leaves a blank line between measures.
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "19:" & [Set](7) & vbCrLf & vbCrLf
            ' Measure numbers keep counting up from Start_Measure across repeats.
            Measure_Number = Measure_Number + 1
            Measure_Text = String.Format("{0:000}", Measure_Number)
            ' Clearing the lane strings makes each measure's lines hold only that measure's Block
            ' slots. Without it, every line would repeat all earlier measures.
            For i = 1 To 7
                [Set](i) = ""
            Next
        Next
    End Sub
#End Region
End Class
