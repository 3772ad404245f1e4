' Generates chart text for a run of measures and appends it to TextBox1, lighting key lanes with a
' repeating three-step pattern of chord sizes. Beats_3_Tateren takes one code per pattern position
' and reads the grid, the beat ratio, the start measure and the measure count from the form's
' controls. It then walks every step of every measure, chooses at random which of seven lanes are
' lit, and appends a two-character cell to each lane string. At the end of each measure it writes
' one line per lane, plus a scratch line when CheckBox4 is checked, then clears the lanes and
' advances the measure number. The step counter, the scratch phase and the Rnd sequence seeded
' once by Randomize carry over from one measure to the next within a call.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '3拍ずらし生成
    Public Sub Beats_3_Tateren(ByVal N1 As Integer, ByVal N2 As Integer, ByVal N3 As Integer)
        ' The three arguments form the pattern read at step positions 0, 1 and 2, and each code
        ' sets how many of the seven lanes are lit at that step, from 1 to 6. Any other code
        ' appends no cell to any lane for that step, so that measure's lanes end up shorter than
        ' Step_Count cells.
        Dim Step_Notes(2) As Integer
        Step_Notes(0) = N1
        Step_Notes(1) = N2
        Step_Notes(2) = N3
        Dim Grid As Integer
        Dim Step_Count As Integer
        Dim Scratch_Rate As Decimal
        Dim Step_Index As Decimal
        Dim Scratch_Phase As Integer
        Dim Scratch_Note As String
        Dim TK As Integer
        Dim Key_Note As String
        Dim Measure_Number As Integer
        ' Measure_Beats over Beat_Unit scales both the step count and the scratch count. Beat_Unit
        ' is converted from the combo box text, so "4" gives 4.
        Dim Measure_Beats As Integer = NumericUpDown1.Value
        Dim Beat_Unit As Integer = ComboBox1.Text '13行目変更0817 COMBO
        Dim Start_Measure As Integer = NumericUpDown2.Value
        Dim Measure_Count As Integer
        Measure_Count = NumericUpDown3.Value
        Dim add_result() As String
        Dim NK As Integer
        Dim NG As Integer
        Dim t As Decimal
        Dim n As Integer
        Dim NS As Integer
        Dim r As Integer
        Dim v As Integer
        Dim Measure_Text As String
        Dim RC() As Integer
        ' Grid is the step count for a measure whose Measure_Beats equals Beat_Unit, and it is
        ' scaled below.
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
        Measure_Number = Start_Measure
        ' Measure numbers are zero-padded to three digits, so Start_Measure 7 gives "007". Numbers
        ' from 1000 up print all their digits.
        Measure_Text = String.Format("{0:000}", Start_Measure)
        ' Lanes live at indexes 1 to 7, and index 0 is never used. Lanes 1 to 5 are written as
        ' channels 11 to 15, and lanes 6 and 7 as 18 and 19.
        ReDim add_result(7)
        For TK = 1 To 7
            add_result(TK) = ""
        Next
        Key_Note = X0
        ' Padding to two characters fits the cell width, so "5" becomes "05". A longer value is
        ' kept whole and widens its cell.
        Key_Note = Key_Note.PadLeft(2, "0")
        If CheckBox4.Checked = True Then
            Dim ComboBoxText As String = ComboBox2.Text
            ' The 小節 entries give one scratch note every 8, 4, 2 or 1 measures, and the 分 entries
            ' give notes per measure before scaling by Measure_Beats/Beat_Unit, e.g. 12分 gives 12.
            ' Any other text stops here before anything is written.
            If ComboBoxText = "8小節" Then
                Scratch_Rate = 0.125D
            ElseIf ComboBoxText = "4小節" Then
                Scratch_Rate = 0.25D
            ElseIf ComboBoxText = "2小節" Then
                Scratch_Rate = 0.5D
            ElseIf ComboBoxText = "1小節" Then
                Scratch_Rate = 1D
            ElseIf ComboBoxText = "2分" Then
                Scratch_Rate = 1 * 4D / 2D
            ElseIf ComboBoxText = "3分" Then
                Scratch_Rate = 3 * 4D / 4D
            ElseIf ComboBoxText = "4分" Then
                Scratch_Rate = 1 * 4D / 1D
            ElseIf ComboBoxText = "6分" Then
                Scratch_Rate = 3 * 4D / 2D
            ElseIf ComboBoxText = "8分" Then
                Scratch_Rate = 2 * 4D / 1D
            ElseIf ComboBoxText = "12分" Then
                Scratch_Rate = 3 * 4D / 1D
            ElseIf ComboBoxText = "16分" Then
                Scratch_Rate = 4 * 4D / 1D
            ElseIf ComboBoxText = "24分" Then
                Scratch_Rate = 6 * 4D / 1D
            ElseIf ComboBoxText = "32分" Then
                Scratch_Rate = 8 * 4D / 1D
            Else
                MsgBox("スクラッチの間隔を選んでください。")
                Exit Sub
            End If
        Else
            Scratch_Rate = 0
        End If
        ' Starting at 1 puts a note on the first cell of the first spaced scratch line.
        Scratch_Phase = 1
        Scratch_Note = TextBox3.Text
        Scratch_Note = Scratch_Note.PadLeft(2, "0")
        ' Randomize seeds Rnd from the system timer, so each call lays out different lanes.
        Randomize()
        ' Steps per measure are Grid scaled by Measure_Beats/Beat_Unit and truncated, e.g. Grid 16,
        ' Measure_Beats 3, Beat_Unit 4 gives 12, and Grid 12, Measure_Beats 5, Beat_Unit 8 gives
        ' Int(7.5) = 7. If none of the six radio buttons is checked, Grid stays 0 and no steps are
        ' generated.
        Step_Count = Int(Grid * Measure_Beats / Beat_Unit)
        Step_Index = 0
        NK = 0
        ' RC holds the lane numbers of a two- or three-lane chord in ascending order. A two-lane
        ' step leaves RC(2) from an earlier step in place, but the two-lane branches test only
        ' RC(0) and RC(1).
        ReDim RC(2)
        ' A Measure_Count below 1 writes nothing. Each pass builds one measure's seven lanes step
        ' by step and then writes them out.
        For n = 1 To Measure_Count
            For r = 1 To Step_Count
                ' Step_Index counts steps over the whole run and is never reset per measure, so the
                ' three-step pattern runs on across bar lines. With 16 steps per measure, the
                ' second measure starts at pattern position 16 Mod 3 = 1.
                NS = Step_Index Mod 3
                If Step_Notes(NS) = 1 Then
                    ' Int(Rnd() * 7 + 1) gives 1 to 7 with equal chance, because Rnd returns
                    ' values from 0 up to but not including 1. The lane it picks is the only one
                    ' lit.
                    NK = CInt(Int(Rnd() * 7 + 1))
                    ' X_State 0 puts Key_Note on the note, 1 takes X1(1, 0) because only one key is
                    ' lit, and 2 takes X2 at the key's own index.
                    If X_State = 0 Then
                        add_result(NK) = add_result(NK) & Key_Note
                    ElseIf X_State = 1 Then
                        add_result(NK) = add_result(NK) & X1(1, 0)
                    ElseIf X_State = 2 Then
                        ' Each lit lane takes the X2 entry at its own lane number, 1 to 7.
                        add_result(NK) = add_result(NK) & X2(NK)
                    End If
                    ' Each step appends exactly one cell to every one of the seven lanes, with
                    ' "00" for an unlit key, so all lanes of a measure hold Step_Count cells.
                    For v = 1 To 7
                        If NK <> v Then
                            add_result(v) = add_result(v) & "00"
                        End If
                    Next
                ElseIf Step_Notes(NS) = 6 Then
                    ' Code 6 is the complement of code 1: one random lane gets "00" and the other
                    ' six get notes.
                    NK = CInt(Int(Rnd() * 7 + 1))
                    add_result(NK) = add_result(NK) & "00"
                    If X_State = 0 Then
                        For v = 1 To 7
                            If NK <> v Then
                                add_result(v) = add_result(v) & Key_Note
                            End If
                        Next
                    ElseIf X_State = 1 Then
                        NG = 0
                        For v = 1 To 7
                            If NK <> v Then
                                ' NG numbers the lit lanes from 0 in lane order, so the six lit
                                ' lanes take X1(1, 0) up to X1(1, 5).
                                add_result(v) = add_result(v) & X1(1, NG)
                                NG = NG + 1
                            End If
                        Next
                    ElseIf X_State = 2 Then
                        For v = 1 To 7
                            If NK <> v Then
                                add_result(v) = add_result(v) & X2(v)
                            End If
                        Next
                    End If
                ElseIf Step_Notes(NS) = 2 OrElse Step_Notes(NS) = 5 Then
                    ' NK picks one of the 21 lane pairs (7 choose 2) with equal chance, and the
                    ' two tables below decode it into RC(0) and RC(1). For example, NK 9 lies in 7
                    ' to 11, so RC(0) is 2, and Case 4, 9, 13, 16 gives RC(1) 5, so lanes 2 and 5
                    ' are lit.
                    NK = CInt(Int(Rnd() * 21 + 1))
                    If NK >= 1 AndAlso NK <= 6 Then
                        RC(0) = 1
                    ElseIf NK >= 7 AndAlso NK <= 11 Then
                        RC(0) = 2
                    ElseIf NK >= 12 AndAlso NK <= 15 Then
                        RC(0) = 3
                    ElseIf NK >= 16 AndAlso NK <= 18 Then
                        RC(0) = 4
                    ElseIf NK = 19 OrElse NK = 20 Then
                        RC(0) = 5
                    ElseIf NK = 21 Then
                        RC(0) = 6
                    End If
                    ' Within each RC(0) block the second lane counts upward to 7, so NK 1 to 6
                    ' give 2 to 7 and NK 7 to 11 give 3 to 7. This keeps RC(1) always greater than
                    ' RC(0), so the two lanes never coincide.
                    Select Case NK
                        Case 1
                            RC(1) = 2
                        Case 2, 7
                            RC(1) = 3
                        Case 3, 8, 12
                            RC(1) = 4
                        Case 4, 9, 13, 16
                            RC(1) = 5
                        Case 5, 10, 14, 17, 19
                            RC(1) = 6
                        Case 6, 11, 15, 18, 20, 21
                            RC(1) = 7
                    End Select
                    ' Code 2 lights the chosen pair, and code 5 lights the five lanes outside it.
                    ' For X_State 0, 1 or 2, both codes write exactly one cell to every lane.
                    If Step_Notes(NS) = 2 Then
                        If X_State = 0 Then
                            For v = 1 To 7
                                If RC(0) = v OrElse RC(1) = v Then
                                    add_result(v) = add_result(v) & Key_Note
                                Else
                                    add_result(v) = add_result(v) & "00"
                                End If
                            Next
                        ElseIf X_State = 1 Then
                            NG = 0
                            For v = 1 To 7
                                If RC(0) = v OrElse RC(1) = v Then
                                    ' The two lit lanes take X1(1, 0) and X1(1, 1), lower lane
                                    ' first.
                                    add_result(v) = add_result(v) & X1(1, NG)
                                    NG = NG + 1
                                Else
                                    add_result(v) = add_result(v) & "00"
                                End If
                            Next
                        ElseIf X_State = 2 Then
                            For v = 1 To 7
                                If RC(0) = v OrElse RC(1) = v Then
                                    add_result(v) = add_result(v) & X2(v)
                                Else
                                    add_result(v) = add_result(v) & "00"
                                End If
                            Next
                        End If
                    ElseIf Step_Notes(NS) = 5 Then
                        If X_State = 0 Then
                            For v = 1 To 7
                                If RC(0) = v OrElse RC(1) = v Then
                                    add_result(v) = add_result(v) & "00"
                                Else
                                    add_result(v) = add_result(v) & Key_Note
                                End If
                            Next
                        ElseIf X_State = 1 Then
                            NG = 0
                            For v = 1 To 7
                                If RC(0) = v OrElse RC(1) = v Then
                                    add_result(v) = add_result(v) & "00"
                                Else
                                    ' The five lit lanes take X1(1, 0) up to X1(1, 4) in lane
                                    ' order.
                                    add_result(v) = add_result(v) & X1(1, NG)
                                    NG = NG + 1
                                End If
                            Next
                        ElseIf X_State = 2 Then
                            For v = 1 To 7
                                If RC(0) = v OrElse RC(1) = v Then
                                    add_result(v) = add_result(v) & "00"
                                Else
                                    add_result(v) = add_result(v) & X2(v)
                                End If
                            Next
                        End If
                    End If
                ElseIf Step_Notes(NS) = 3 OrElse Step_Notes(NS) = 4 Then

                    ' NK picks one of the 35 lane triples (7 choose 3) with equal chance, decoded
                    ' into RC(0) < RC(1) < RC(2). For example, NK 17 lies in 16 to 25, so RC(0) is
                    ' 2, the second table gives 3 and the third gives 5, so lanes 2, 3 and 5 are
                    ' lit.
                    NK = CInt(Int(Rnd() * 35 + 1))
                    If NK >= 1 AndAlso NK <= 15 Then
                        RC(0) = 1
                    ElseIf NK >= 16 AndAlso NK <= 25 Then
                        RC(0) = 2
                    ElseIf NK >= 26 AndAlso NK <= 31 Then
                        RC(0) = 3
                    ElseIf NK >= 32 AndAlso NK <= 34 Then
                        RC(0) = 4
                    ElseIf NK = 35 Then
                        RC(0) = 5
                    End If
                    ' The blocks of NK follow RC(0): 15, 10, 6, 3 and 1 entries for first lanes 1
                    ' to 5. Inside each block, RC(1) and then RC(2) count upward, which keeps the
                    ' three lanes distinct.
                    Select Case NK
                        Case 1, 2, 3, 4, 5
                            RC(1) = 2
                        Case 6, 7, 8, 9, 16, 17, 18, 19
                            RC(1) = 3
                        Case 10, 11, 12, 20, 21, 22, 26, 27, 28
                            RC(1) = 4
                        Case 13, 14, 23, 24, 29, 30, 32, 33
                            RC(1) = 5
                        Case 15, 25, 31, 34, 35
                            RC(1) = 6
                    End Select
                    Select Case NK
                        Case 1
                            RC(2) = 3
                        Case 2, 6, 16
                            RC(2) = 4
                        Case 3, 7, 10, 17, 20, 26
                            RC(2) = 5
                        Case 4, 8, 11, 13, 18, 21, 23, 27, 29, 32
                            RC(2) = 6
                        Case 5, 9, 12, 14, 15, 19, 22, 24, 25, 28, 30, 31, 33, 34, 35
                            RC(2) = 7
                    End Select
                    ' Code 3 lights the triple, and code 4 lights the four lanes outside it, in
                    ' the same per-X_State ways as codes 2 and 5.
                    If Step_Notes(NS) = 3 Then
                        If X_State = 0 Then
                            For v = 1 To 7
                                If RC(0) = v OrElse RC(1) = v OrElse RC(2) = v Then
                                    add_result(v) = add_result(v) & Key_Note
                                Else
                                    add_result(v) = add_result(v) & "00"
                                End If
                            Next
                        ElseIf X_State = 1 Then
                            NG = 0
                            For v = 1 To 7
                                If RC(0) = v OrElse RC(1) = v OrElse RC(2) = v Then
                                    ' The three lit lanes take X1(1, 0) up to X1(1, 2) in lane
                                    ' order.
                                    add_result(v) = add_result(v) & X1(1, NG)
                                    NG = NG + 1
                                Else
                                    add_result(v) = add_result(v) & "00"
                                End If
                            Next
                        ElseIf X_State = 2 Then
                            For v = 1 To 7
                                If RC(0) = v OrElse RC(1) = v OrElse RC(2) = v Then
                                    add_result(v) = add_result(v) & X2(v)
                                Else
                                    add_result(v) = add_result(v) & "00"
                                End If
                            Next
                        End If
                    ElseIf Step_Notes(NS) = 4 Then
                        If X_State = 0 Then
                            For v = 1 To 7
                                If RC(0) = v OrElse RC(1) = v OrElse RC(2) = v Then
                                    add_result(v) = add_result(v) & "00"
                                Else
                                    add_result(v) = add_result(v) & Key_Note
                                End If
                            Next
                        ElseIf X_State = 1 Then
                            NG = 0
                            For v = 1 To 7
                                If RC(0) = v OrElse RC(1) = v OrElse RC(2) = v Then
                                    add_result(v) = add_result(v) & "00"
                                Else
                                    add_result(v) = add_result(v) & X1(1, NG)
                                    NG = NG + 1
                                End If
                            Next
                        ElseIf X_State = 2 Then
                            For v = 1 To 7
                                If RC(0) = v OrElse RC(1) = v OrElse RC(2) = v Then
                                    add_result(v) = add_result(v) & "00"
                                Else
                                    add_result(v) = add_result(v) & X2(v)
                                End If
                            Next
                        End If
                    End If
                End If


                ' The counter advances on every step, including steps whose code appends nothing,
                ' so the pattern position stays tied to the step count.
                Step_Index = Step_Index + 1
            Next
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "11:" & add_result(1) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "12:" & add_result(2) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "13:" & add_result(3) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "14:" & add_result(4) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "15:" & add_result(5) & vbCrLf
            If CheckBox4.Checked = True Then
                ' Without CheckBox4 the measure has no channel 16 line at all.
                TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "16:"
                Dim Scratch_Total As Decimal
                Dim Scratch_Split As Decimal()
                ReDim Scratch_Split(1)
                ' Scratch_Total is the number of notes per measure after scaling. For example,
                ' "8分" with Measure_Beats 6 and Beat_Unit 8 gives 8 * 6 / 8 = 6, a whole number,
                ' so six note cells are written.
                Scratch_Total = Scratch_Rate * Measure_Beats / Beat_Unit
                ' A whole-number count fills the scratch line with notes only, e.g. Scratch_Rate 16,
                ' Measure_Beats 4, Beat_Unit 4 gives 16 notes. Otherwise the line gets Scratch_Rate
                ' * Measure_Beats cells with a note on every Beat_Unit-th cell.
                If Scratch_Rate >= 2 AndAlso Scratch_Total Mod 1 = 0 Then
                    For t = 1 To Scratch_Total
                        TextBox1.Text = TextBox1.Text & Scratch_Note
                    Next
                ElseIf Scratch_Rate >= 2 Then
                    ' When the scaled count is fractional, the line gets Scratch_Rate *
                    ' Measure_Beats cells with a note every Beat_Unit cells. For example, "6分"
                    ' with Measure_Beats 7 and Beat_Unit 8 gives 42 cells, which averages 5.25
                    ' notes per measure.
                    Scratch_Split(0) = Scratch_Rate * Measure_Beats
                    Scratch_Split(1) = Beat_Unit
                    For t = 1 To Scratch_Split(0)
                        ' Scratch_Phase is set once before the measure loop and keeps its value
                        ' between measures, so the every-Beat_Unit-th spacing runs on across bar
                        ' lines. Example: Scratch_Rate 3, Measure_Beats 7, Beat_Unit 8 writes 21
                        ' cells with notes at cells 1, 9 and 17, and leaves Scratch_Phase at 6, so
                        ' the next measure's first note falls on its 4th cell.
                        If Scratch_Phase = 1 Then
                            TextBox1.Text = TextBox1.Text & Scratch_Note
                        Else
                            TextBox1.Text = TextBox1.Text & "00"
                        End If
                        Scratch_Phase = Scratch_Phase + 1
                        ' Scratch_Split(1) holds Beat_Unit, so the phase cycles through 1 to
                        ' Beat_Unit and wraps back to 1.
                        If Scratch_Phase > Scratch_Split(1) Then
                            Scratch_Phase = 1
                        End If
                    Next
                ElseIf Scratch_Rate = 1 Then
                    ' "1小節" writes a one-cell line, which puts a single scratch note at the start
                    ' of every measure.
                    TextBox1.Text = TextBox1.Text & Scratch_Note
                ElseIf Scratch_Rate = 0.5 Then
                    ' n counts generated measures from 1, so the first one always gets a scratch
                    ' note and the period counts from there, not from measure number Start_Measure.
                    If n Mod 2 = 1 Then
                        TextBox1.Text = TextBox1.Text & Scratch_Note
                    Else
                        TextBox1.Text = TextBox1.Text & "00"
                    End If
                ElseIf Scratch_Rate = 0.25 Then
                    If n Mod 4 = 1 Then
                        TextBox1.Text = TextBox1.Text & Scratch_Note
                    Else
                        TextBox1.Text = TextBox1.Text & "00"
                    End If
                ElseIf Scratch_Rate = 0.125 Then
                    If n Mod 8 = 1 Then
                        TextBox1.Text = TextBox1.Text & Scratch_Note
                    Else
                        TextBox1.Text = TextBox1.Text & "00"
                    End If
                End If
                TextBox1.Text = TextBox1.Text & vbCrLf
            End If
            ' Lanes 6 and 7 go out last, after the scratch line, and an extra line break separates
            ' this measure from the next.
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "18:" & add_result(6) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "19:" & add_result(7) & vbCrLf & vbCrLf
            ' Measure numbers run on from Start_Measure, one per generated measure.
            Measure_Number = Measure_Number + 1
            Measure_Text = String.Format("{0:000}", Measure_Number)
            ' Clearing the lanes makes each measure start from empty strings. The step counter and
            ' the scratch phase are not reset here.
            For TK = 1 To 7
                add_result(TK) = ""
            Next
        Next
    End Sub

End Class
