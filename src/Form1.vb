' Generates random chart lines for seven key lanes and an optional scratch lane, one measure at a
' time, and appends them as text to TextBox1. Beats_1 reads the beat count, beat unit, grid, start
' measure, measure count and scratch settings from the form's controls. For each measure it builds
' one string per lane with one cell per grid step, placing one, two or three notes per step on
' lanes the previous step left free. Pos carries the previous step's choice from step to step and
' across measures, while the lane strings are cleared after each measure is written. The scratch
' line is built separately from its own rate and a phase counter.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its text becomes Beat_Unit, the divisor in both the steps-per-measure formula and the
    ''' scratch-count formula.
    ''' </summary>
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Beats per measure (Measure_Beats), the multiplier that is paired with ComboBox1's unit in
    ''' those formulas.
    ''' </summary>
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' RadioButton5 to RadioButton10 pick grid sizes 4, 8, 12, 16, 24 and 32, and the first checked
    ''' one in that order decides.
    ''' </summary>
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' NumericUpDown2 gives the first measure number and NumericUpDown3 gives how many measures are
    ''' generated.
    ''' </summary>
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Beats_1 only appends to this box, so earlier output stays above the new measures.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' When checked, a 16 line is written for each measure, and ComboBox2 must then hold one of the
    ''' listed interval texts.
    ''' </summary>
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Its text becomes Scratch_Note after left-padding with zeros to at least two characters.
    ''' </summary>
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Appends Measure_Count measures of chart lines to TextBox1, numbered from Start_Measure. N1
    ''' sets how many key notes fall on each step: 1, 2 or 3.
    ''' </summary>
    Sub Beats_1(ByVal N1 As Integer)
        ' NumericUpDown values are Decimal and are converted to Integer as they are assigned here.
        Dim Measure_Beats, Start_Measure, Measure_Count As Integer

        ' lay2 and lay3 walk the steps of a measure, lay and lay5 walk lanes 1 to 7, lay4 ranks
        ' free lanes, and Mes counts generated measures from 1.
        Dim Beat_Unit, Last1, Mes, lay, lay2, lay3, lay4, lay5, Grid As Integer

        ' Output(1) to Output(7) each hold one lane for the current measure, and index 0 is never
        ' used. Beats holds the latest random draw.
        Dim Output(7) As String, Beats As Integer

        'Temporary  変数に格納
        Measure_Beats = NumericUpDown1.Value
        ' The combo text is converted implicitly to Integer, so it has to be a whole number.
        Beat_Unit = ComboBox1.Text

        '小節の長さ
        Start_Measure = NumericUpDown2.Value
        'かき鳴らしの長さ
        Measure_Count = NumericUpDown3.Value

        ' If no grid button is checked, Grid stays 0, Last1 becomes 0 and every lane line is
        ' written empty.
        If (RadioButton5.Checked = True) Then
            'グリッドサイズ 4分
            Grid = 4
        ElseIf (RadioButton6.Checked = True) Then
            'グリッドサイズ 8分
            Grid = 8
        ElseIf (RadioButton7.Checked = True) Then
            '12分
            Grid = 12
        ElseIf (RadioButton8.Checked = True) Then
            '16分
            Grid = 16
        ElseIf (RadioButton9.Checked = True) Then
            '24分
            Grid = 24
        ElseIf (RadioButton10.Checked = True) Then
            '32分
            Grid = 32
        End If

        Dim Scratch_Rate As Decimal
        ' Measure_Number only feeds Measure_Text. The every-N-measures scratch tests use Mes
        ' instead.
        Dim Measure_Number As Integer
        'Scratch_Rate(スクラッチの間隔)
        'Measure_Number(初期値:小節の長さ)

        Measure_Number = Start_Measure

        ' Three-digit zero-padded measure number used in each line prefix, so 5 becomes "005", and
        ' numbers above 999 keep all their digits.
        Dim Measure_Text As String
        'Measure_Text フォーマット後カウント
        Measure_Text = String.Format("{0:000}", Start_Measure)

        ' All lanes start empty, so the first step's cells are appended to nothing.
        Output(1) = ""
        Output(2) = ""
        Output(3) = ""
        Output(4) = ""
        Output(5) = ""
        Output(6) = ""
        Output(7) = ""

        '音定義

        Dim Key_Note As String
        ' Key_Note is the cell text put into a chosen lane when X_State is 0.
        Key_Note = X0
        ' PadLeft only lengthens the text: "1" becomes "01", and a value that is already two or
        ' more characters long is kept as it is.
        Key_Note = Key_Note.PadLeft(2, "0")


        ' 0.125, 0.25 and 0.5 mean one scratch note every 8, 4 or 2 measures. Values of 2 and
        ' up are notes per span of Measure_Beats/Beat_Unit equal to 1.
        If (CheckBox4.Checked = True) Then
            'スクラッチの間隔指定した場合
            If (ComboBox2.Text = "8小節") Then
                ' The fractional rates never reach the Scratch_Total path. Only the Mes Mod tests
                ' handle them when the 16 line is written.
                Scratch_Rate = 0.125
            ElseIf (ComboBox2.Text = "4小節") Then
                Scratch_Rate = 0.25
            ElseIf (ComboBox2.Text = "2小節") Then
                Scratch_Rate = 0.5
            ElseIf (ComboBox2.Text = "1小節") Then
                ' A rate of 1 writes exactly one scratch cell per measure.
                Scratch_Rate = 1
            ElseIf (ComboBox2.Text = "2分") Then
                Scratch_Rate = 2
            ElseIf (ComboBox2.Text = "3分") Then
                Scratch_Rate = 3
            ElseIf (ComboBox2.Text = "4分") Then
                Scratch_Rate = 4
            ElseIf (ComboBox2.Text = "6分") Then
                Scratch_Rate = 6
            ElseIf (ComboBox2.Text = "8分") Then
                Scratch_Rate = 8
            ElseIf (ComboBox2.Text = "12分") Then
                Scratch_Rate = 12
            ElseIf (ComboBox2.Text = "16分") Then
                Scratch_Rate = 16
            ElseIf (ComboBox2.Text = "24分") Then
                Scratch_Rate = 24
            ElseIf (ComboBox2.Text = "32分") Then
                Scratch_Rate = 32
            Else
                ' An unlisted interval text ends the call before anything is written, so TextBox1
                ' is left unchanged.
                MsgBox("スクラッチの間隔を選んでください。")
                Exit Sub
            End If
        Else
            ' With Scratch_Rate at 0 the turntable line is skipped entirely.
            Scratch_Rate = 0
        End If


        ' 1-based position inside a cycle of Beat_Unit cells, used only when the scratch count per
        ' measure is not whole.
        Dim Scratch_Phase As Integer

        ' Scratch notes per measure, recomputed in every measure from the same three values.
        Dim Scratch_Total As Decimal


        ' Scratch_Phase is never reset per measure, so an uneven scratch pattern keeps its phase
        ' into the next measure.
        Scratch_Phase = 1


        '音選定後処理

        Dim Scratch_Note As String
        Scratch_Note = TextBox3.Text
        Scratch_Note = Scratch_Note.PadLeft(2, "0")

        ' Pos encodes the previous step: 0 before the first step, a lane 1 to 7 for single notes,
        ' a pair code 1 to 21 for two notes, and 1 for three notes after the first step.
        Dim Pos As Integer
        ' C2 holds the current step's lanes in ascending order. C3 lists which ranks among the
        ' free lanes to take, and C3_Buf collects the matching lane numbers.
        Dim C2(), C3(), C3_Buf() As Integer
        ' Running index: it is the second index into X1 when writing, and the slot in C3_Buf when
        ' collecting lanes.
        Dim Cnt_2 As Integer

        'かき鳴らしの中の処理(P値)

        '乱数初期化
        Randomize()

        ' Last1 is the steps per measure. Example: grid 16, Measure_Beats 3, Beat_Unit 4 gives 12.
        ' Int drops fractions, so grid 12, Measure_Beats 5, Beat_Unit 8 gives 7.
        Last1 = Int((Grid * Measure_Beats) / Beat_Unit)


        'P値
        Pos = 0

        ' C2 is sized 0 to 2 once here. The two-note path uses entries 0 and 1, and the three-note
        ' path uses all three.
        ReDim C2(2)
        Beats = 0


        'NのnでSw
        For Mes = 1 To Measure_Count
            ' Only N1 values 1, 2 and 3 fill the lanes. Any other value leaves every lane line as
            ' its prefix alone.
            If N1 = 1 Then

                '16個ぎりぎりまで
                For lay2 = 1 To Last1

                    ' With no previous step all seven lanes are equally likely, because Rnd is in
                    ' [0, 1) and Int(Rnd * 7 + 1) falls in 1 to 7.
                    If (Pos = 0) Then
                        Beats = Int(Rnd() * 7 + 1)
                    Else
                        '確定ロジック
                        If (Pos = 1) Then

                            'P値
                            Beats = Int(Rnd() * 6 + 2)

                        ElseIf (Pos = 2) Then

                            'P値
                            Beats = Int(Rnd() * 6 + 1)

                            '制限に引っかかった場合選択肢の対象範囲外から選択する
                            If (Beats >= 2) Then
                                ' Each Pos branch draws one of six values and moves draws at or
                                ' above Pos up by one, so only the previous lane is excluded.
                                ' Example: Pos 2 with a draw of 2 gives 3, while a draw of 1 stays
                                ' 1.
                                Beats = Beats + 1
                            End If

                        ElseIf (Pos = 3) Then

                            '3P(n-1)
                            Beats = Int(Rnd() * 6 + 1)
                            ' With Pos 3, draws 1 and 2 stay as they are and draws 3 to 6 become
                            ' lanes 4 to 7.
                            If (Beats >= 3) Then
                                Beats = Beats + 1
                            End If

                        ElseIf (Pos = 4) Then
                            '4
                            Beats = Int(Rnd() * 6 + 1)
                            If (Beats >= 4) Then
                                Beats = Beats + 1
                            End If
                        ElseIf (Pos = 5) Then
                            '5
                            Beats = Int(Rnd() * 6 + 1)
                            If (Beats >= 5) Then
                                Beats = Beats + 1
                            End If
                        ElseIf (Pos = 6) Then
                            Beats = Int(Rnd() * 6 + 1)
                            ' Only a draw of 6 collides with Pos 6, and it is moved to lane 7.
                            If (Beats = 6) Then
                                Beats = Beats + 1
                            End If
                        ElseIf (Pos = 7) Then
                            ' Draws 1 to 6 already leave out lane 7, so no shift is needed.
                            Beats = Int(Rnd() * 6 + 1)
                        Else
                            'ERROR_P
                            MsgBox("[エラー] " & N1 & "ノーツ " & Mes & "小節 " & lay2 & "ビート A=" & Beats & " P=" & Pos)
                        End If

                    End If
                    '強打のロジック確定ロジック

                    Pos = Beats


                    ' The chosen lane gets its cell first. The checks below then give "00" to
                    ' every other lane.
                    If (X_State = 0) Then

                        Output(Beats) = Output(Beats) + Key_Note
                    ElseIf (X_State = 1) Then
                        Output(Beats) = Output(Beats) + X1(1, 0)
                    ElseIf (X_State = 2) Then
                        Output(Beats) = Output(Beats) + X2(Beats)
                    End If

                    '+4+4+4 直バグ
                    If (Beats <> 1) Then
                        ' This padding runs whatever X_State is, so the six unchosen lanes each
                        ' gain one cell per step.
                        Output(1) = Output(1) + "00"


                    End If
                    If (Beats <> 2) Then
                        Output(2) = Output(2) + "00"
                    End If
                    If (Beats <> 3) Then
                        Output(3) = Output(3) + "00"
                    End If
                    If (Beats <> 4) Then
                        Output(4) = Output(4) + "00"
                    End If
                    If (Beats <> 5) Then
                        Output(5) = Output(5) + "00"
                    End If
                    If (Beats <> 6) Then
                        Output(6) = Output(6) + "00"
                    End If
                    If (Beats <> 7) Then
                        Output(7) = Output(7) + "00"
                    End If

                Next
                'スクラッチ_Sp9(2個差)
            ElseIf N1 = 2 Then
                '16個ぎりぎりまで
                For lay2 = 1 To Last1

                    '確率以外
                    If (Pos = 0) Then
                        ' With no previous pair, one of the 21 unordered pairs of lanes 1 to 7 is
                        ' drawn evenly. The two Select Case blocks turn the draw into the lower
                        ' lane C2(0) and the higher lane C2(1). Example: 1 gives (1, 2), 7 gives
                        ' (2, 3), and 21 gives (6, 7).
                        Beats = Int(Rnd() * 21 + 1)
                        Select Case Beats
                            Case 1, 2, 3, 4, 5, 6
                                C2(0) = 1
                            Case 7, 8, 9, 10, 11
                                C2(0) = 2
                            Case 12, 13, 14, 15
                                C2(0) = 3
                            Case 16, 17, 18
                                C2(0) = 4
                            Case 19, 20
                                C2(0) = 5
                            Case 21
                                C2(0) = 6
                        End Select

                        ' Draws run along each lower lane in turn: 1 to 6 pair lane 1 with lanes 2
                        ' to 7, 7 to 11 pair lane 2 with lanes 3 to 7, and so on.
                        Select Case Beats
                            Case 1
                                C2(1) = 2
                            Case 2, 7
                                C2(1) = 3
                            Case 3, 8, 12
                                C2(1) = 4
                            Case 4, 9, 13, 16
                                C2(1) = 5
                            Case 5, 10, 14, 17, 19
                                C2(1) = 6
                            Case 6, 11, 15, 18, 20, 21
                                C2(1) = 7
                            Case Else

                        End Select

                    Else
                        ' After a pair, the next pair comes from the five lanes the previous pair
                        ' left free. A pair of ranks 1 to 5 is drawn, and then each rank is
                        ' shifted past the previous pair's lanes.
                        Beats = Int(Rnd() * 10 + 1)

                        '手入力
                        If (Beats = 1) Then
                            ' The ten draws list the rank pairs in order: (1,2), (1,3), (1,4),
                            ' (1,5), (2,3), (2,4), (2,5), (3,4), (3,5), (4,5).
                            C2(0) = 1

                            C2(1) = 2


                        ElseIf (Beats = 2) Then


                            C2(0) = 1
                            C2(1) = 3


                        ElseIf (Beats = 3) Then
                            C2(0) = 1
                            C2(1) = 4


                        ElseIf (Beats = 4) Then
                            C2(0) = 1
                            C2(1) = 5


                        ElseIf (Beats = 5) Then
                            C2(0) = 2
                            C2(1) = 3


                        ElseIf (Beats = 6) Then
                            C2(0) = 2
                            C2(1) = 4


                        ElseIf (Beats = 7) Then
                            C2(0) = 2
                            C2(1) = 5


                        ElseIf (Beats = 8) Then
                            C2(0) = 3
                            C2(1) = 4


                        ElseIf (Beats = 9) Then
                            C2(0) = 3
                            C2(1) = 5


                        ElseIf (Beats = 10) Then
                            C2(0) = 4
                            C2(1) = 5

                        End If


                        ' This first shift turns rank C2(0) into the matching free lane by adding
                        ' one for each previous lane at or below it, read from Pos. Example:
                        ' previous pair (1, 2) has Pos 21, so rank 1 becomes lane 3.
                        If (Beats >= 1 And Beats <= 4) Then
                            '+C2_1_1
                            Select Case Pos
                                Case 16, 17, 18, 19, 20
                                    C2(0) = C2(0) + 1
                                Case 21
                                    C2(0) = C2(0) + 2
                            End Select
                        ElseIf (Beats >= 5 And Beats <= 7) Then
                            '+C2_2_1
                            Select Case Pos
                                ' Example: draw 5 gives ranks (2, 3). After previous pair (1, 7),
                                ' which has Pos 16, rank 2 moves up one to lane 3.
                                Case 11, 12, 13, 14, 16, 17, 18, 19
                                    C2(0) = C2(0) + 1
                                Case 15, 20, 21
                                    C2(0) = C2(0) + 2
                            End Select
                        ElseIf (Beats = 8 Or Beats = 9) Then
                            '+C2_3_1
                            Select Case Pos
                                Case 7, 8, 9, 11, 12, 13, 16, 17, 18
                                    C2(0) = C2(0) + 1
                                Case 10, 14, 15, 19, 20, 21
                                    C2(0) = C2(0) + 2
                            End Select
                        ElseIf (Beats = 10) Then
                            '+C2_4_1
                            Select Case Pos

                                Case 4, 5, 7, 8, 11, 12, 16, 17
                                    C2(0) = C2(0) + 1
                                Case 6, 9, 10, 13, 14, 15, 18, 19, 20, 21
                                    C2(0) = C2(0) + 2
                            End Select
                        Else
                            'ERROR_A
                            MsgBox("[エラー] " & N1 & "ノーツ " & Mes & "小節 " & lay2 & "ビート A=" & Beats & " P=" & Pos & " V(0)=" & C2(0) & " V(1)=" & C2(1))

                        End If

                        ' Same shift for C2(1). In the Pos 21 example, draw 1 turns rank 2 into
                        ' lane 4, so the new pair is (3, 4), clear of lanes 1 and 2.
                        If (Beats = 1) Then
                            '+C2_1_2
                            Select Case Pos

                                Case 11, 12, 13, 14, 16, 17, 18, 19
                                    C2(1) = C2(1) + 1
                                Case 15, 20, 21
                                    C2(1) = C2(1) + 2
                            End Select
                        ElseIf (Beats = 2) Or (Beats = 5) Then
                            '+C2_2_2
                            Select Case Pos
                                ' Continuing the Pos 16 example, rank 3 moves up one to lane 4, so
                                ' the new pair is (3, 4), clear of lanes 1 and 7.
                                Case 7, 8, 9, 11, 12, 13, 16, 17, 18
                                    C2(1) = C2(1) + 1
                                Case 10, 14, 15, 19, 20, 21
                                    C2(1) = C2(1) + 2
                            End Select
                        ElseIf (Beats = 3) Or (Beats = 6) Or (Beats = 8) Then
                            '+C2_3_2
                            Select Case Pos

                                Case 4, 5, 7, 8, 11, 12, 16, 17
                                    C2(1) = C2(1) + 1
                                Case 6, 9, 10, 13, 14, 15, 18, 19, 20, 21
                                    C2(1) = C2(1) + 2
                            End Select
                        ElseIf (Beats = 4) Or (Beats = 7) Or (Beats = 9) Or (Beats = 10) Then

                            '+C2_4_2
                            Select Case Pos
                                ' Pos 1 is the pair (6, 7), and it is in neither list because rank
                                ' 5 is already lane 5 when only lanes 6 and 7 are taken.
                                Case 2, 4, 7, 11, 16
                                    C2(1) = C2(1) + 1
                                Case 3, 5, 6, 8, 9, 10, 12, 13, 14, 15, 17, 18, 19, 20, 21
                                    C2(1) = C2(1) + 2
                            End Select
                        Else
                            MsgBox("[エラー] " & N1 & "ノーツ " & Mes & "小節 " & lay2 & "ビート A=" & Beats & " P=" & Pos & " V(0)=" & C2(0) & " V(1)=" & C2(1))
                        End If

                    End If


                    '書き込み
                    If (X_State = 0) Then

                        'MC固定 ①先にS0にも入ってたバグ
                        For lay5 = 1 To 7
                            ' Each lane 1 to 7 gets exactly one cell per step: the note for the
                            ' two chosen lanes and "00" for the rest.
                            If (C2(0) = lay5) Then
                                Output(lay5) = Output(lay5) + Key_Note
                            ElseIf (C2(1) = lay5) Then
                                Output(lay5) = Output(lay5) + Key_Note
                            Else
                                Output(lay5) = Output(lay5) + "00"
                            End If
                        Next
                    ElseIf (X_State = 1) Then

                        'MC固定 ①先にS0にも入ってたバグ
                        Cnt_2 = 0
                        ' Cnt_2 counts the chosen lanes met so far, so the lower lane reads X1(1,
                        ' 0) and the higher lane reads X1(1, 1).
                        For lay5 = 1 To 7
                            If (C2(0) = lay5) Then
                                Output(lay5) = Output(lay5) + X1(1, Cnt_2)
                                Cnt_2 = Cnt_2 + 1
                            ElseIf (C2(1) = lay5) Then
                                Output(lay5) = Output(lay5) + X1(1, Cnt_2)
                                Cnt_2 = Cnt_2 + 1
                            Else
                                Output(lay5) = Output(lay5) + "00"
                            End If
                        Next

                    ElseIf (X_State = 2) Then

                        'MC固定 ①先にS0にも入ってたバグ
                        For lay5 = 1 To 7
                            ' Here the cell is looked up by lane number, not by the note's order
                            ' within the step.
                            If (C2(0) = lay5) Then
                                Output(lay5) = Output(lay5) + X2(lay5)
                            ElseIf (C2(1) = lay5) Then
                                Output(lay5) = Output(lay5) + X2(lay5)
                            Else
                                Output(lay5) = Output(lay5) + "00"
                            End If
                        Next
                    End If

                    '逆側処理
                    If (C2(0) = 6) Then
                        ' The pair is turned back into its Pos code for the next step: (6, 7) is 1
                        ' and (1, 2) is 21, the reverse of the initial draw order, so a pair's
                        ' code plus its initial draw number is always 22.
                        If (C2(1) = 7) Then
                            Pos = 1
                        End If
                    ElseIf (C2(0) = 5) Then
                        If (C2(1) = 7) Then
                            Pos = 2
                        ElseIf (C2(1) = 6) Then
                            Pos = 3
                        End If
                    ElseIf (C2(0) = 4) Then
                        If (C2(1) = 7) Then
                            Pos = 4
                        ElseIf (C2(1) = 6) Then
                            Pos = 5
                        ElseIf (C2(1) = 5) Then
                            Pos = 6
                        End If
                    ElseIf (C2(0) = 3) Then
                        If (C2(1) = 7) Then
                            Pos = 7
                        ElseIf (C2(1) = 6) Then
                            Pos = 8
                        ElseIf (C2(1) = 5) Then
                            Pos = 9
                        ElseIf (C2(1) = 4) Then
                            Pos = 10
                        End If
                    ElseIf (C2(0) = 2) Then
                        If (C2(1) = 7) Then
                            '+7
                            Pos = 11
                        ElseIf (C2(1) = 6) Then
                            '+6
                            Pos = 12
                        ElseIf (C2(1) = 5) Then
                            '+5
                            Pos = 13
                        ElseIf (C2(1) = 4) Then
                            '+4
                            Pos = 14
                        ElseIf (C2(1) = 3) Then
                            '+3
                            Pos = 15
                        End If
                    ElseIf (C2(0) = 1) Then
                        If (C2(1) = 7) Then
                            '+7
                            Pos = 16
                        ElseIf (C2(1) = 6) Then
                            '+6
                            Pos = 17
                        ElseIf (C2(1) = 5) Then
                            '+5
                            Pos = 18
                        ElseIf (C2(1) = 4) Then
                            '+4
                            Pos = 19
                        ElseIf (C2(1) = 3) Then
                            '+3
                            Pos = 20
                        ElseIf (C2(1) = 2) Then
                            Pos = 21
                        End If
                    End If

                Next
                'Select Nのn
            ElseIf N1 = 3 Then
                'TPE
                'TPE(Class) C3と表記 C3(から数える
                ReDim C3(2)
                ' Both arrays are re-created each measure, and every step fully rewrites them
                ' before reading them.
                ReDim C3_Buf(2)

                '16個ぎりぎりまで
                For lay3 = 1 To Last1

                    ' On the call's first step a triple is drawn from all 35 three-lane
                    ' combinations of lanes 1 to 7. Pos is then set to 1 and nothing in this path
                    ' changes it again, so every later step takes the free-lane branch.
                    If (Pos = 0) Then
                        Beats = Int(Rnd() * 35 + 1)
                        '強打状態1_3種類
                        Pos = 1
                        'Sp9
                        If (Beats >= 1 And Beats <= 15) Then
                            ' Draws are grouped by lowest lane: 1 to 15 start at lane 1, 16 to 25
                            ' at lane 2, 26 to 31 at lane 3, 32 to 34 at lane 4, and 35 is (5, 6,
                            ' 7).
                            C2(0) = 1
                        ElseIf (Beats >= 16 And Beats <= 25) Then
                            C2(0) = 2
                        ElseIf (Beats >= 26 And Beats <= 31) Then
                            C2(0) = 3
                        ElseIf (Beats >= 32 And Beats <= 34) Then
                            C2(0) = 4
                        ElseIf (Beats = 35) Then
                            C2(0) = 5
                        End If

                        'v0に入力

                        Select Case Beats
                            ' Example: draw 1 gives (1, 2, 3), draw 15 gives (1, 6, 7), and draw
                            ' 16 gives (2, 3, 4).
                            Case 1, 2, 3, 4, 5
                                C2(1) = 2
                            Case 6, 7, 8, 9, 16, 17, 18, 19
                                C2(1) = 3
                            Case 10, 11, 12, 20, 21, 22, 26, 27, 28
                                C2(1) = 4
                            Case 13, 14, 23, 24, 29, 30, 32, 33
                                C2(1) = 5
                            Case 15, 25, 31, 34, 35
                                C2(1) = 6
                        End Select

                        'V2
                        Select Case Beats
                            Case 5, 9, 12, 14, 15, 19, 22, 24, 25, 28, 30, 31, 33, 34, 35
                                C2(2) = 7
                            Case 4, 8, 11, 13, 18, 21, 23, 27, 29, 32
                                C2(2) = 6
                            Case 3, 7, 10, 17, 20, 26
                                C2(2) = 5
                            Case 2, 6, 16
                                C2(2) = 4
                            Case 1
                                C2(2) = 3
                        End Select


                    Else
                        '0の除去

                        '手入力 TPE
                        Beats = Int(Rnd() * 4 + 1)

                        ' The new step takes three ranks out of the four lanes the previous triple
                        ' left free. Draws 1 to 4 leave out rank 4, 3, 2 and 1 respectively.
                        If (Beats = 1) Then
                            C3(0) = 1
                            C3(1) = 2
                            C3(2) = 3
                        ElseIf (Beats = 2) Then
                            C3(0) = 1
                            C3(1) = 2
                            C3(2) = 4
                        ElseIf (Beats = 3) Then
                            C3(0) = 1
                            C3(1) = 3
                            C3(2) = 4
                        ElseIf (Beats = 4) Then
                            C3(0) = 2
                            C3(1) = 3
                            C3(2) = 4
                        End If

                        ' lay4 is the rank of the current free lane. Lanes in the previous triple
                        ' are skipped without moving it forward.
                        lay4 = 1
                        Cnt_2 = 0

                        ' Lanes are scanned upward, so C3_Buf ends in ascending order and Cnt_2
                        ' ends at 3. Example: previous triple (1, 2, 3) leaves lanes 4, 5, 6 and 7
                        ' free, and draw 2 takes ranks 1, 2 and 4, giving (4, 5, 7).
                        For lay = 1 To 7
                            If (C2(0) <> lay) Then
                                If (C2(1) <> lay) Then
                                    If (C2(2) <> lay) Then

                                        If (C3(0) = lay4) Then
                                            C3_Buf(Cnt_2) = lay
                                            Cnt_2 = Cnt_2 + 1

                                        ElseIf (C3(1) = lay4) Then
                                            C3_Buf(Cnt_2) = lay
                                            Cnt_2 = Cnt_2 + 1

                                        ElseIf (C3(2) = lay4) Then
                                            C3_Buf(Cnt_2) = lay
                                            Cnt_2 = Cnt_2 + 1
                                        End If

                                        lay4 = lay4 + 1
                                    End If
                                End If
                            End If
                        Next
                        ' C2 is overwritten only after the scan, because the scan needs the
                        ' previous triple to find the free lanes.
                        C2(0) = C3_Buf(0)
                        C2(1) = C3_Buf(1)
                        C2(2) = C3_Buf(2)

                        '書き込みの場面

                    End If

                    ' Same writing as the pair path, with a third chosen lane that also gets a
                    ' note cell.
                    If (X_State = 0) Then

                        'MC固定 ①先にS0にも入ってたバグ
                        For lay5 = 1 To 7
                            If (C2(0) = lay5) Then
                                Output(lay5) = Output(lay5) + Key_Note
                            ElseIf (C2(1) = lay5) Then
                                Output(lay5) = Output(lay5) + Key_Note
                            ElseIf (C2(2) = lay5) Then
                                Output(lay5) = Output(lay5) + Key_Note
                            Else
                                Output(lay5) = Output(lay5) + "00"
                            End If
                        Next

                    ElseIf (X_State = 1) Then

                        'MC固定 ①先にS0にも入ってたバグ
                        Cnt_2 = 0
                        For lay5 = 1 To 7
                            If (C2(0) = lay5) Then
                                ' Cnt_2 runs 0, 1, 2 across the three chosen lanes in ascending
                                ' lane order.
                                Output(lay5) = Output(lay5) + X1(1, Cnt_2)
                                Cnt_2 = Cnt_2 + 1
                            ElseIf (C2(1) = lay5) Then
                                Output(lay5) = Output(lay5) + X1(1, Cnt_2)
                                Cnt_2 = Cnt_2 + 1
                            ElseIf (C2(2) = lay5) Then
                                Output(lay5) = Output(lay5) + X1(1, Cnt_2)
                                Cnt_2 = Cnt_2 + 1
                            Else
                                Output(lay5) = Output(lay5) + "00"
                            End If

                        Next
                    ElseIf (X_State = 2) Then

                        'MC固定 ①先にS0にも入ってたバグ
                        For lay5 = 1 To 7
                            If (C2(0) = lay5) Then
                                Output(lay5) = Output(lay5) + X2(lay5)
                            ElseIf (C2(1) = lay5) Then
                                Output(lay5) = Output(lay5) + X2(lay5)
                            ElseIf (C2(2) = lay5) Then
                                Output(lay5) = Output(lay5) + X2(lay5)
                            Else
                                Output(lay5) = Output(lay5) + "00"
                            End If

                        Next
                    End If


                Next
            End If

            TextBox1.Text = TextBox1.Text + "#" + Measure_Text + "11:" + Output(1) + vbCrLf
            TextBox1.Text = TextBox1.Text + "#" + Measure_Text + "12:" + Output(2) + vbCrLf
            TextBox1.Text = TextBox1.Text + "#" + Measure_Text + "13:" + Output(3) + vbCrLf
            TextBox1.Text = TextBox1.Text + "#" + Measure_Text + "14:" + Output(4) + vbCrLf
            TextBox1.Text = TextBox1.Text + "#" + Measure_Text + "15:" + Output(5) + vbCrLf
            If (CheckBox4.Checked = True) Then
                ' The 16 line exists only when scratch is on. Its cells go straight into TextBox1
                ' instead of into Output.
                TextBox1.Text = TextBox1.Text + "#" + Measure_Text + "16:"

                'index=0,1
                Dim Scratch_Split(1) As Decimal
                '倍数を求める
                Scratch_Total = Scratch_Rate * Measure_Beats / Beat_Unit


                ' Scratch_Total is the scratch notes per measure. Example: Scratch_Rate 8,
                ' Measure_Beats 4, Beat_Unit 4 gives 8, while Scratch_Rate 6, Measure_Beats 3,
                ' Beat_Unit 4 gives 4.5.
                If (Scratch_Rate >= 2) Then
                    '2以上で整数なら

                    If (Scratch_Total Mod 1 = 0) Then
                        ' A whole count writes that many Scratch_Note cells back to back with no
                        ' "00" spacers. For example, rate 8 with 4 beats over unit 4 writes 8
                        ' cells.
                        For lay = 1 To Scratch_Total
                            TextBox1.Text = TextBox1.Text + Scratch_Note
                        Next
                    Else
                        '1以上
                        Scratch_Split(0) = Scratch_Rate * Measure_Beats
                        ' Scratch_Split(1) is the cycle length: one note is written per Beat_Unit
                        ' cells.
                        Scratch_Split(1) = Beat_Unit

                        ' When the count is not whole, the measure is split into Scratch_Rate times
                        ' Measure_Beats cells, with a note every Beat_Unit cells. Example:
                        ' Scratch_Rate 6, Measure_Beats 3, Beat_Unit 4 gives 18 cells with notes at
                        ' 1, 5, 9, 13 and 17. Scratch_Phase then ends at 3, so the next measure's
                        ' first note falls on cell 3.
                        For lay = 1 To Scratch_Split(0)
                            If (Scratch_Phase = 1) Then




                                TextBox1.Text = TextBox1.Text + Scratch_Note
                            Else
                                TextBox1.Text = TextBox1.Text + "00"
                            End If

                            Scratch_Phase = Scratch_Phase + 1

                            ' Scratch_Phase wraps back to 1 after Beat_Unit cells, so a note lands
                            ' on the first cell of each cycle.
                            If (Scratch_Phase > Scratch_Split(1)) Then
                                Scratch_Phase = 1
                            End If
                        Next

                    End If
                ElseIf (Scratch_Rate = 1) Then
                    ' One note per measure, written as a single cell.
                    TextBox1.Text = TextBox1.Text + Scratch_Note
                ElseIf (Scratch_Rate = 0.5) Then
                    ' Mes counts generated measures from 1 rather than using the chart's measure
                    ' number. With rate 0.5 the 1st, 3rd, 5th and later odd generated measures get
                    ' the note whatever Start_Measure is, and rates 0.25 and 0.125 pick every 4th
                    ' and every 8th measure the same way.
                    If (Mes Mod 2 = 1) Then
                        TextBox1.Text = TextBox1.Text + Scratch_Note
                    Else
                        TextBox1.Text = TextBox1.Text + "00"
                    End If
                ElseIf (Scratch_Rate = 0.25) Then
                    If (Mes Mod 4 = 1) Then
                        TextBox1.Text = TextBox1.Text + Scratch_Note
                    Else
                        TextBox1.Text = TextBox1.Text + "00"

                    End If
                ElseIf (Scratch_Rate = 0.125) Then
                    If (Mes Mod 8 = 1) Then
                        TextBox1.Text = TextBox1.Text + Scratch_Note
                    Else
                        TextBox1.Text = TextBox1.Text + "00"
                    End If

                End If
                ' Ends the 16 line, so the 18 line starts on its own row.
                TextBox1.Text = TextBox1.Text + vbCrLf

            End If

            TextBox1.Text = TextBox1.Text + "#" + Measure_Text + "18:" + Output(6) + vbCrLf
            ' The extra line break leaves a blank line between measures.
            TextBox1.Text = TextBox1.Text + "#" + Measure_Text + "19:" + Output(7) + vbCrLf + vbCrLf
            'データを1つ上へ
            Measure_Number = Measure_Number + 1
            'データを例:001へフォーマット
            Measure_Text = String.Format("{0:000}", Measure_Number)
            ' Lane data is cleared per measure, but Pos and Scratch_Phase carry over.
            For lay = 1 To 7
                Output(lay) = ""
            Next


        Next


    End Sub
End Class
