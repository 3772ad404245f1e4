' Computes note counts from the form's settings and writes them, with a position, into Label9.
' Range and FullRange test whether a value falls in a bucket of the running totals in Sum. The
' CheckBox2 change handler does the main work. It reads Bunshi, Bunbo, Max, Grid and the pattern
' values, then derives the notes per measure and the total. It can append two extra counts, moves
' Label9 according to the size of the numbers, and reports divisibility warnings through
' ErrorProvider1 on Label9. Ck flips CheckBox2 when Formload is 1, which reruns that handler.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tests whether A falls in bucket V2(x) of the ascending running totals in Sum. Bucket 1 is
    ''' [0, Sum(0)) and bucket k is [Sum(k-2), Sum(k-1)), with the lower bound included and the
    ''' upper excluded. For example, with Sum = {10, 25, 40} and V2(x) = 3, A = 25 gives True and A
    ''' = 40 gives False. V2(x) must lie between 1 and the length of Sum, or the index falls outside
    ''' the array.
    ''' </summary>
    Function Range(A As Single, ByVal Sum() As Single, ByVal V2() As Integer, ByVal x As Integer) As Boolean
        If V2(x) = 1 Then
            If 0 <= A AndAlso A < Sum(0) Then Range = True Else Range = False
        Else
            If Sum(V2(x) - 2) <= A AndAlso A < Sum(V2(x) - 1) Then Range = True Else Range = False
        End If
    End Function
    ''' <summary>
    ''' Applies the bucket test from Range to each of the first six entries of V and returns True if
    ''' any one matches. An entry of 0 counts as unused and never matches. V needs at least six
    ''' elements, and each nonzero entry must be a valid bucket number for Sum.
    ''' </summary>
    Function FullRange(A As Single, ByVal Sum() As Single, ByVal V As Integer()) As Boolean
        Dim Bo(5) As Boolean
        For i = 0 To 5
            If V(i) = 1 Then
                Bo(i) = (0 <= A AndAlso A < Sum(0))
            ElseIf V(i) <> 0 Then
                Bo(i) = (Sum(V(i) - 2) <= A AndAlso A < Sum(V(i) - 1))
            Else
                Bo(i) = False
            End If
        Next
        ' The nested tests amount to an Or over all six results: only when every one is False does
        ' the function return False.
        If Not Bo(0) Then
            If Not Bo(1) Then
                If Not Bo(2) Then
                    If Not Bo(3) Then
                        If Not Bo(4) Then
                            If Not Bo(5) Then
                                FullRange = False
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End If
        End If
        FullRange = True
    End Function
    ''' <summary>
    ''' When Formload equals 1, inverts CheckBox2, which raises its CheckedChanged event and so
    ''' reruns the handler below. That handler never reads the checked state, so the flip has no
    ''' effect beyond the recompute. Any other Formload value does nothing.
    ''' </summary>
    Sub Ck()
        If Formload = 1 Then
            If CheckBox2.Checked Then CheckBox2.Checked = False Else CheckBox2.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds Label9 on each change of CheckBox2. ComboBox3 selects the mode: index 0 derives
    ''' counts from the pattern values T1 to T4, and index 1 uses the single, possibly fractional,
    ''' value of NumericUpDown4. Any other index leaves Label9 as it was. In both modes the text is
    ''' built first, and the x position is then chosen from the size of the numbers, with y fixed at
    ''' 234.
    ''' </summary>
    Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        Dim Kensuuex, dokiex As Integer
        Dim NUexall As Decimal
        Dim TotalN As Decimal
        Dim Begin, Max, Bunshi, Bunbo, Grid, S4, T1, T2, T3, T4, saraNotes As Integer
        Dim TLN4, hosei As Integer
        Dim X3 As Decimal
        Dim A4 As Integer
        Dim amariN4 As Integer 'gosuuzure
        Dim BaseN As Decimal

        Bunshi = Convert.ToInt32(NumericUpDown1.Value)
        ' Implicit conversion of the combo text: it must hold a whole number, and the divisions
        ' below assume it is not zero.
        Bunbo = ComboBox1.Text
        Max = Convert.ToInt32(NumericUpDown3.Value)
        T1 = Convert.ToInt32(NumericUpDown4.Value)
        T2 = Convert.ToInt32(NumericUpDown5.Value)
        T3 = Convert.ToInt32(NumericUpDown6.Value)
        T4 = Convert.ToInt32(NumericUpDown7.Value)

        ' If no spacing button is checked, Grid stays 0 and every note count comes out 0.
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

        ' If none of these is checked, Begin stays 0, no pattern branch below runs, and X3 and
        ' TotalN stay 0.
        If RadioButton1.Checked Then
            Begin = 1
        ElseIf RadioButton2.Checked Then
            Begin = 2
        ElseIf RadioButton3.Checked Then
            Begin = 3
        ElseIf RadioButton4.Checked Then
            Begin = 4
        End If

        ' Zeroes the values beyond the selected pattern length, so that the later sums of T1 to T4
        ' count only the active slots.
        If Begin = 1 Then
            T2 = 0
            T3 = 0
            T4 = 0
        ElseIf Begin = 2 Then
            T3 = 0
            T4 = 0
        ElseIf Begin = 3 Then
            T4 = 0
        End If

        ' Grid was already read above, so moving the selection to RadioButton8 here does not
        ' change this pass's spacing.
        If ComboBox1.Text = "4" Then
            ' With Begin 2 and Bunshi 1, a spacing of 4 is disallowed for this ComboBox1 value,
            ' and a checked RadioButton5 moves to RadioButton8. Any other combination re-enables
            ' RadioButton5.
            If Begin = 2 And Bunshi = 1 Then
                RadioButton5.Enabled = False
                If RadioButton5.Checked Then RadioButton8.Checked = True
            Else
                RadioButton5.Enabled = True
            End If
            RadioButton6.Enabled = True
        End If
        If ComboBox1.Text = "8" Then
            ' Same rule for this ComboBox1 value, applied to the spacing of 8 on RadioButton6.
            If Begin = 2 And Bunshi = 1 Then
                RadioButton6.Enabled = False
                If RadioButton6.Checked Then RadioButton8.Checked = True
            Else
                RadioButton6.Enabled = True
            End If
        End If

        '通常↓

        If ComboBox3.SelectedIndex = 0 Then
            ' These are reset here, and only the uneven three-slot path fills them, so nonzero
            ' values later mean a three-measure cycle.
            saraNotes = 0
            amariN4 = 0
            If Begin = 1 Then
                ' Notes per measure = slots per measure (Grid × Bunshi / Bunbo) × T1. For example,
                ' Grid 16, T1 1, Bunshi 4 and Bunbo 4 give 16.
                X3 = Grid * T1 * Bunshi / Bunbo
                ErrorProvider1.SetError(Label9, Nothing)
            ElseIf Begin = 2 Then
                ' Averages the alternating two-slot pattern. For example, Grid 8, T1 2, T2 1,
                ' Bunshi 4 and Bunbo 4 give 8 × 3 × 4 / 4 / 2 = 12 per measure.
                X3 = Grid * (T1 + T2) * Bunshi / Bunbo / 2

                ' The check is whether slots per measure × measure count (Max, as the generators
                ' read it) fill whole 2-beat cycles. For example, 8×1×3 = 24 and 24 mod (2×4) =
                ' 0, but 4×1×3 = 12 and 12 mod 8 = 4.
                Dim a As Decimal = New [Decimal](Grid * Bunshi)
                Dim b As Decimal = New [Decimal](2 * Bunbo)
                Dim d As Decimal = New [Decimal](Max)

                If Decimal.Compare(Decimal.Remainder(Decimal.Multiply(a, d), b), New Decimal(0)) = 0 Then
                    ErrorProvider1.SetError(Label9, Nothing)
                Else
                    ErrorProvider1.SetError(Label9, "2ビート指定のときは、(譜面の間隔)×(拍子の分子)÷(拍子の分母)、小節数 のいずれかを2の倍数にしてください！！")
                End If
            ElseIf Begin = 3 Then  '3だったら
                ' Each measure holds whole three-slot cycles only when Grid × Bunshi is a multiple
                ' of 3 × Bunbo, and then every measure has the same count. For example, Grid 12,
                ' Bunshi 4 and Bunbo 4 give 48 mod 12 = 0.
                Dim a As Decimal = New [Decimal](Grid * Bunshi)
                Dim b As Decimal = New [Decimal](3 * Bunbo)

                If Decimal.Remainder(a, b) = 0 Then
                    X3 = Grid * (T1 + T2 + T3) * Bunshi / Bunbo / 3
                    ErrorProvider1.SetError(Label9, Nothing)
                Else
                    X3 = Math.Round(Grid * Bunshi * (T1 + T2 + T3) / Bunbo / 3, 3)  '3ビート指定でベースノーツ数割り切れない
                    ' No warning when Max is a multiple of 3, because the uneven measures then
                    ' still add up to whole cycles.
                    If Max Mod 3 = 0 Then
                        ErrorProvider1.SetError(Label9, Nothing)
                    Else
                        ErrorProvider1.SetError(Label9, "3ビート指定のときは、(譜面の間隔)×(拍子の分子)÷(拍子の分母)、小節数 のいずれかを3の倍数にしてください！！")
                    End If

                    ' Slots per measure, truncated; Grid 16, Bunshi 4 and Bunbo 4 give 16.
                    TLN4 = Int(Grid * Bunshi / Bunbo)

                    ' A4 is the position in the T1, T2, T3 cycle. It is set to 0 only here and
                    ' carries over between the three loops, so each loop continues the cycle where
                    ' the previous measure stopped.
                    A4 = 0
                    X3 = 0  '小節を0スタートにする
                    ' First measure: adds the value of each of the TLN4 slots in cycle order. With
                    ' TLN4 16 and T1 2, T2 1, T3 0, T1 falls on 6 slots and the others on 5 each,
                    ' so X3 = 17 and A4 ends at 16 mod 3 = 1.
                    For i = 1 To TLN4

                        If A4 = 0 Then
                            X3 = Decimal.Add(X3, T1)
                            A4 = 1

                        ElseIf A4 = 1 Then
                            X3 = Decimal.Add(X3, T2)
                            A4 = 2

                        ElseIf A4 = 2 Then
                            X3 = Decimal.Add(X3, T3)
                            A4 = 0

                        End If
                    Next


                    ' Second measure, which starts at T2 in that example: T2 falls on 6 slots and
                    ' T3 and T1 on 5 each, so saraNotes = 16 and A4 ends at 2.
                    For i = 1 To TLN4

                        If A4 = 0 Then
                            saraNotes = saraNotes + T1

                            A4 = 1
                        ElseIf A4 = 1 Then
                            saraNotes = saraNotes + T2

                            A4 = 2
                        ElseIf A4 = 2 Then
                            saraNotes = saraNotes + T3

                            A4 = 0
                        End If


                    Next
                    ' Third measure, which starts at T3: amariN4 = 15. Three measures hold 3 ×
                    ' TLN4 slots, always a multiple of 3, so measure four starts at T1 again and
                    ' the three counts repeat.
                    For i = 1 To TLN4
                        '関数化するとあまりうまく反映できない
                        If A4 = 0 Then
                            amariN4 = amariN4 + T1

                            A4 = 1
                        ElseIf A4 = 1 Then
                            amariN4 = amariN4 + T2

                            A4 = 2
                        ElseIf A4 = 2 Then
                            amariN4 = amariN4 + T3

                            A4 = 0
                        End If


                    Next
                End If
            ElseIf Begin = 4 Then  '4だったら
                ' Four-slot pattern, averaged per measure as in the two-slot case.
                X3 = Grid * (T1 + T2 + T3 + T4) * Bunshi / Bunbo / 4

                Dim a As Decimal = New [Decimal](Grid * Bunshi)
                Dim b As Decimal = New [Decimal](4 * Bunbo)

                Dim d As Decimal = New [Decimal](Max)

                ' Same whole-cycle check as the two-slot case, using 4 × Bunbo. For example, Grid
                ' 16, Bunshi 3, Bunbo 4 and Max 1 give 48 mod 16 = 0, so no warning.
                If Decimal.Compare(Decimal.Remainder(Decimal.Multiply(a, d), b), New Decimal(0)) = 0 Then
                    ErrorProvider1.SetError(Label9, Nothing)
                Else
                    ErrorProvider1.SetError(Label9, "4ビート指定のときは、(譜面の間隔)×(拍子の分子)÷(拍子の分母)、小節数 のいずれかを4の倍数してください！！")
                End If
            End If
            '発狂スケール用

            If Begin = 1 Then
                ' Uniform measures: the total is the per-measure count × Max.
                TotalN = Decimal.Multiply(X3, New Decimal(Max))
            ElseIf Begin = 2 Then  '端数の場合つらい
                TotalN = Decimal.Multiply(X3, New Decimal(Max))
            ElseIf Begin = 3 Then
                ' Mod binds looser than *, so this reads (Grid×Bunshi) Mod (3×Bunbo). Either
                ' whole 3-measure cycles or uniform measures allow the plain product.
                If Max Mod 3 = 0 Or Grid * Bunshi Mod (3 * Bunbo) = 0 Then  '2拍3拍は全体を3で割ったときの余り=1,2 0,1 極端なだけ
                    ' Worked example: Grid 12, Bunshi 4, Bunbo 4, T1+T2+T3 = 3 and Max 10 give 12
                    ' × 4 × 3 / 4 × 10 / 3 = 120.
                    TotalN = Grid * Bunshi * (T1 + T2 + T3) / Bunbo * Max / 3
                Else
                    TotalN = Math.Round(Grid * Bunshi * (T1 + T2 + T3) / Bunbo / 3 * Max, 3)
                    TotalN = 0

                    Dim TotalTLN4 As Integer '飛ばし拍子が使えればしたい

                    TotalTLN4 = Int(Grid * Bunshi / Bunbo)
                    ' Builds the total from the three measure counts found above: measure one,
                    ' plus measure two if Max ≥ 2, plus measure three if Max ≥ 3.
                    TotalN = X3

                    If Max >= 2 Then TotalN = Decimal.Add(TotalN, saraNotes)
                    If Max >= 3 Then TotalN = Decimal.Add(TotalN, amariN4)
                    ' From four measures on, the three-measure sum is scaled by the whole cycles,
                    ' and the leftover one or two measures are added. With 17, 16 and 15, Max 4
                    ' gives 48 × 3 / 3 + 17 = 65, and Max 5 gives 48 × 3 / 3 + 17 + 16 = 81.
                    If Max >= 4 Then

                        If Max Mod 3 = 0 Then
                            TotalN = Decimal.Divide(Decimal.Multiply(TotalN, Max), New Decimal(3))
                        ElseIf Max Mod 3 = 1 Then
                            TotalN = Decimal.Add(Decimal.Divide(Decimal.Multiply(TotalN, New Decimal(Max - 1)), New Decimal(3)), X3)
                        ElseIf Max Mod 3 = 2 Then
                            TotalN = Decimal.Add(Decimal.Add(Decimal.Divide(Decimal.Multiply(TotalN, New Decimal(Max - 2)), New Decimal(3)), X3), saraNotes)
                        End If
                    End If
                    ' Rounds to a whole number of notes.
                    TotalN = Math.Round(TotalN, 0)
                End If
            ElseIf Begin = 4 Then
                TotalN = Decimal.Multiply(X3, New Decimal(Max))
            End If

            ' With one or neither of CheckBox4 and CheckBox5 checked, the per-measure breakdown is
            ' shown; with both checked, only the total is shown.
            If CheckBox4.Checked = False Or CheckBox5.Checked = False Then
                If saraNotes = 0 And amariN4 = 0 Then
                    Label9.Text = TotalN & " ノーツ　　(" & X3 & " ノーツ/小節)　"
                Else
                    ' Uneven three-slot case: shows the counts of the three measures of one cycle.
                    Label9.Text = TotalN & " ノーツ　　(" & X3 & "+" & saraNotes & "+" & amariN4 & " ノーツ/3小節)　"
                End If
                If Begin = 4 Then Label9.Text = TotalN & " ノーツ　　(" & X3 & " ノーツ/小節)　"

            Else
                If saraNotes = 0 And amariN4 = 0 Then
                    Label9.Text = TotalN & " ノーツ　"
                Else
                    Label9.Text = TotalN & " ノーツ　"
                End If
                If Begin = 4 Then Label9.Text = TotalN & " ノーツ　"
            End If

            ' Appends a second count: S4 scaled by Max × Bunshi / Bunbo and floored. For example,
            ' S4 8, Max 10, Bunshi 3 and Bunbo 4 give 60.
            If CheckBox5.Checked = True Then
                S4 = Convert.ToInt32(NumericUpDown9.Value) '設定10回当たりの皿ノーツ数
                hosei = Convert.ToInt32(NumericUpDown8.Value) '皿の鍵盤数

                Kensuuex = Math.Floor(S4 * Max * Bunshi / Bunbo)

                ' Moves Label9 left as TotalN and Kensuuex gain digits, so a longer text starts
                ' further left.
                If TotalN >= 100000 Then
                    If Kensuuex >= 100000 Then
                        Label9.Location = New System.Drawing.Point(27, 234)
                    ElseIf Kensuuex >= 10000 Then
                        Label9.Location = New System.Drawing.Point(31, 234)
                    ElseIf Kensuuex >= 1000 Then
                        Label9.Location = New System.Drawing.Point(36, 234)
                    Else
                        Label9.Location = New System.Drawing.Point(41, 234)
                    End If
                ElseIf TotalN >= 10000 Then
                    If Kensuuex >= 10000 Then
                        Label9.Location = New System.Drawing.Point(35, 234)
                    ElseIf Kensuuex >= 1000 Then
                        Label9.Location = New System.Drawing.Point(40, 234)
                    Else
                        Label9.Location = New System.Drawing.Point(45, 234)
                    End If
                ElseIf TotalN >= 1000 Then
                    If Kensuuex >= 1000 Then
                        Label9.Location = New System.Drawing.Point(47, 234)
                    Else
                        Label9.Location = New System.Drawing.Point(51, 234)
                    End If
                ElseIf TotalN >= 100 Then
                    If Kensuuex >= 100 Then
                        Label9.Location = New System.Drawing.Point(56, 234)
                    Else
                        Label9.Location = New System.Drawing.Point(58, 234)
                    End If
                Else
                    Label9.Location = New System.Drawing.Point(65, 234)
                End If
                Label9.Text = Label9.Text & " + " & Kensuuex & " ノーツ (" & hosei & "鍵)"
            End If

            ' Appends a third count chosen by ComboBox2. Entries up to 32 count per note value,
            ' and entries from 100 to 800 count per group of measures. An unmatched text leaves
            ' BaseN at 0, which gives 0.
            If CheckBox4.Checked = True Then
                Select Case ComboBox2.Text
                    Case "8小節"
                        BaseN = 100
                    Case "4小節"
                        BaseN = 200
                    Case "2小節"
                        BaseN = 400
                    Case "1小節"
                        BaseN = 800
                    Case "2分"
                        BaseN = 2
                    Case "3分"
                        BaseN = 3
                    Case "4分"
                        BaseN = 4
                    Case "6分"
                        BaseN = 6
                    Case "8分"
                        BaseN = 8
                    Case "12分"
                        BaseN = 12
                    Case "16分"
                        BaseN = 16
                    Case "24分"
                        BaseN = 24
                    Case "32分"
                        BaseN = 32
                    Case Else
                        'nanimositeirun
                End Select
                ' Note values: BaseN × Max × Bunshi / Bunbo, floored. Measure entries: Max × BaseN
                ' / 800, rounded up, so 800 gives one per measure and 100 gives one per eight
                ' measures. For example, Max 20 with BaseN 100 gives ceiling(2.5) = 3.
                If BaseN < 100 Then
                    dokiex = Math.Floor(BaseN * Max * Bunshi / Bunbo)
                Else
                    dokiex = Math.Ceiling(Max * BaseN / 800)
                End If

                ' Positioned here only when CheckBox5 is off; with both boxes on, the combined
                ' rule below sets the position.
                If CheckBox5.Checked = False Then
                    If TotalN >= 100000 Then
                        If dokiex >= 100000 Then
                            Label9.Location = New System.Drawing.Point(32, 234)
                        ElseIf dokiex >= 10000 Then
                            Label9.Location = New System.Drawing.Point(36, 234)
                        ElseIf dokiex >= 1000 Then
                            Label9.Location = New System.Drawing.Point(40, 234)
                        Else
                            Label9.Location = New System.Drawing.Point(44, 234)
                        End If
                    ElseIf TotalN >= 10000 Then
                        If dokiex >= 10000 Then
                            Label9.Location = New System.Drawing.Point(40, 234)
                        ElseIf dokiex >= 1000 Then
                            Label9.Location = New System.Drawing.Point(44, 234)
                        ElseIf dokiex >= 100 Then
                            Label9.Location = New System.Drawing.Point(48, 234)
                        Else
                            Label9.Location = New System.Drawing.Point(52, 234)
                        End If
                    ElseIf TotalN >= 1000 Then
                        If dokiex >= 1000 Then
                            Label9.Location = New System.Drawing.Point(48, 234)
                        ElseIf dokiex >= 100 Then
                            Label9.Location = New System.Drawing.Point(52, 234)
                        Else
                            Label9.Location = New System.Drawing.Point(56, 234)
                        End If
                    ElseIf TotalN >= 100 Then
                        If dokiex >= 100 Then
                            Label9.Location = New System.Drawing.Point(56, 234)
                        Else
                            Label9.Location = New System.Drawing.Point(56, 234)
                        End If
                    Else
                        Label9.Location = New System.Drawing.Point(60, 234)
                    End If
                End If
                Label9.Text = Label9.Text & " + " & dokiex & " ノーツ (皿)"
            End If
            ' Both extras shown: TotalN, Kensuuex and dokiex are each cut to their leading power
            ' of ten, and the size of their product picks the x offset, about three pixels per
            ' power. The text is already built, so the overwritten values do not change what is
            ' shown. For example, 2345, 60 and 3 become 1000, 10 and 1, and the product 10000
            ' gives x 59.
            If CheckBox4.Checked = True And CheckBox5.Checked = True Then
                If TotalN >= 100000 Then
                    TotalN = 100000
                ElseIf TotalN >= 10000 Then
                    TotalN = 10000
                ElseIf TotalN >= 1000 Then
                    TotalN = 1000
                ElseIf TotalN >= 100 Then
                    TotalN = 100
                ElseIf TotalN >= 10 Then
                    TotalN = 10
                Else
                    TotalN = 1
                End If

                If Kensuuex >= 100000 Then
                    Kensuuex = 100000
                ElseIf Kensuuex >= 10000 Then
                    Kensuuex = 10000
                ElseIf Kensuuex >= 1000 Then
                    Kensuuex = 1000
                ElseIf Kensuuex >= 100 Then
                    Kensuuex = 100
                ElseIf Kensuuex >= 10 Then
                    Kensuuex = 10
                Else
                    Kensuuex = 1
                End If

                If dokiex >= 100000 Then
                    dokiex = 100000
                ElseIf dokiex >= 10000 Then
                    dokiex = 10000
                ElseIf dokiex >= 1000 Then
                    dokiex = 1000
                ElseIf dokiex >= 100 Then
                    dokiex = 100
                ElseIf dokiex >= 10 Then
                    dokiex = 10
                Else
                    dokiex = 1
                End If

                NUexall = Decimal.Multiply(Decimal.Multiply(TotalN, New Decimal(Kensuuex)), New Decimal(dokiex))
                If NUexall < 10 Then
                    Label9.Location = New System.Drawing.Point(71, 234)
                ElseIf NUexall < 100 Then
                    Label9.Location = New System.Drawing.Point(68, 234)
                ElseIf NUexall < 1000 Then
                    Label9.Location = New System.Drawing.Point(65, 234)
                ElseIf NUexall < 10000 Then
                    Label9.Location = New System.Drawing.Point(62, 234)
                ElseIf NUexall < 100000 Then
                    Label9.Location = New System.Drawing.Point(59, 234)
                ElseIf NUexall < 1000000 Then
                    Label9.Location = New System.Drawing.Point(56, 234)
                ElseIf NUexall < 10000000 Then
                    Label9.Location = New System.Drawing.Point(53, 234)
                ElseIf NUexall < 100000000 Then
                    Label9.Location = New System.Drawing.Point(50, 234)
                ElseIf NUexall < 1000000000 Then
                    Label9.Location = New System.Drawing.Point(47, 234)
                ElseIf NUexall < 10000000000D Then
                    Label9.Location = New System.Drawing.Point(44, 234)

                ElseIf NUexall < 100000000000D Then
                    Label9.Location = New System.Drawing.Point(41, 234)


                ElseIf NUexall < 1000000000000D Then
                    Label9.Location = New System.Drawing.Point(38, 234)

                ElseIf NUexall < 10000000000000D Then
                    Label9.Location = New System.Drawing.Point(35, 234)

                ElseIf NUexall < 100000000000000D Then
                    Label9.Location = New System.Drawing.Point(32, 234)
                Else
                    Label9.Location = New System.Drawing.Point(28, 234)
                End If


            ElseIf CheckBox4.Checked = False And CheckBox5.Checked = False Then
                ' No extras: fixed position.
                Label9.Location = New System.Drawing.Point(103, 234)
            End If
        ElseIf ComboBox3.SelectedIndex = 1 Then 'BPMBoo既知
            ' Here only T1 is used, read straight from the control as a Decimal, so fractions are
            ' kept. The pattern, Begin and the divisibility checks do not apply, so a warning left
            ' from normal mode is cleared.
            ErrorProvider1.SetError(Label9, Nothing)
            ' Notes per measure from the fractional value. For example, Grid 16, a value of 1.5,
            ' Bunshi 4 and Bunbo 4 give 24, and Max 10 then gives 240 in total.
            X3 = Decimal.Divide(Decimal.Multiply(Decimal.Multiply(New Decimal(Grid), NumericUpDown4.Value), New Decimal(Bunshi)), New Decimal(Bunbo))
            TotalN = Decimal.Multiply(X3, New Decimal(Max))

            Label9.Text = TotalN & " ノーツ　　(" & X3 & " ノーツ/小節)　"
            ' Shifts Label9 3 pixels left for each character beyond 20, and right for a shorter
            ' text; a 26-character text lands at x 85.
            Label9.Location = New System.Drawing.Point(103 - 3 * (Len(Label9.Text) - 20), 234)
            ' Same third count as in normal mode; Kensuuex is not offered in this mode.
            If CheckBox4.Checked = True Then
                Select Case ComboBox2.Text
                    Case "8小節"
                        BaseN = 100
                    Case "4小節"
                        BaseN = 200
                    Case "2小節"
                        BaseN = 400
                    Case "1小節"
                        BaseN = 800
                    Case "2分"
                        BaseN = 2
                    Case "3分"
                        BaseN = 3
                    Case "4分"
                        BaseN = 4
                    Case "6分"
                        BaseN = 6
                    Case "8分"
                        BaseN = 8
                    Case "12分"
                        BaseN = 12
                    Case "16分"
                        BaseN = 16
                    Case "24分"
                        BaseN = 24
                    Case "32分"
                        BaseN = 32
                    Case Else
                        'nanimositeirun
                End Select
                If BaseN < 100 Then
                    dokiex = Math.Floor(BaseN * Max * Bunshi / Bunbo)
                Else
                    dokiex = Math.Ceiling(Max * BaseN / 800)
                End If


                If CheckBox5.Checked = False Then
                    If TotalN >= 100000 Then
                        If dokiex >= 100000 Then
                            Label9.Location = New System.Drawing.Point(32, 234)
                        ElseIf dokiex >= 10000 Then
                            Label9.Location = New System.Drawing.Point(36, 234)
                        ElseIf dokiex >= 1000 Then
                            Label9.Location = New System.Drawing.Point(40, 234)
                        Else
                            Label9.Location = New System.Drawing.Point(44, 234)
                        End If
                    ElseIf TotalN >= 10000 Then
                        If dokiex >= 10000 Then
                            Label9.Location = New System.Drawing.Point(40, 234)
                        ElseIf dokiex >= 1000 Then
                            Label9.Location = New System.Drawing.Point(44, 234)
                        ElseIf dokiex >= 100 Then
                            Label9.Location = New System.Drawing.Point(48, 234)
                        Else
                            Label9.Location = New System.Drawing.Point(52, 234)
                        End If
                    ElseIf TotalN >= 1000 Then
                        If dokiex >= 1000 Then
                            Label9.Location = New System.Drawing.Point(48, 234)
                        ElseIf dokiex >= 100 Then
                            Label9.Location = New System.Drawing.Point(52, 234)
                        Else
                            Label9.Location = New System.Drawing.Point(56, 234)
                        End If
                    ElseIf TotalN >= 100 Then
                        If dokiex >= 100 Then
                            Label9.Location = New System.Drawing.Point(56, 234)
                        Else
                            Label9.Location = New System.Drawing.Point(56, 234)
                        End If
                    Else
                        Label9.Location = New System.Drawing.Point(60, 234)
                    End If
                End If
                Label9.Text = Label9.Text & " + " & dokiex & " ノーツ (皿)"
                ' Recomputes the length-based x for the extended text.
                Label9.Location = New System.Drawing.Point(103 - 3 * (Len(Label9.Text) - 20), 234)
            End If
        End If
    End Sub
End Class
