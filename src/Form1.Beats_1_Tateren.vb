' Generates random note patterns for a seven-lane layout, with an optional scratch lane, and
' appends them to TextBox1 as one block of channel lines per measure. Beats_1_Tateren first reads
' the measure length, grid, start measure, measure count and scratch spacing from the form's
' controls. For each measure it builds seven lane strings one two-character cell at a time,
' following the pattern chosen by N1. That pattern gives one, two or three note lanes, or one, two
' or three rest lanes. The value written into a note cell comes from Key_base, X1 or X2, depending
' on the form-level X_State. The lane strings are written out and cleared before the next measure,
' while Measure_Number and Scratch_Phase carry over from one measure to the next.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends Measure_Count measures of random notes to TextBox1, starting at measure number
    ''' NumericUpDown2. The pattern depends on N1, and the scratch lane is added when CheckBox4 is
    ''' checked. Existing text is kept.
    ''' </summary>
    Sub Beats_1_Tateren(ByVal N1 As Integer)
        Dim Tateren_Steps As Integer
        Dim Beat_Unit As Integer
        Dim Measure_Number As Integer
        ' t1 is the measure index within this call, starting at 1, and the sub-measure scratch
        ' spacing reads it; t_1 is the cell index within a measure.
        Dim t1, t_1 As Integer
        Dim t2 As Decimal
        Dim t3 As Integer
        Dim t4 As Integer

        Dim Measure_Count As Integer
        Dim Measure_Text As String
        Dim Key_base As String
        Dim Scratch_base As String
        ' Indexes 1 to 7 each hold one lane's cells for the current measure; index 0 is never
        ' used.
        Dim Strnum() As String
        Dim Lanes() As Integer
        Dim Scratch_Split() As Decimal

        Dim Scratch_Phase As Integer
        Dim ScratchBeats_Steps As Decimal
        Dim ScratchBeats As Decimal
        Dim Measure_Beats As Integer
        Dim Grid As Integer


        Measure_Beats = Convert.ToInt32(NumericUpDown1.Value)
        ' CInt throws if ComboBox1 holds text that is not a number, and this happens before
        ' anything is written.
        Beat_Unit = CInt(ComboBox1.Text)
        Measure_Number = Convert.ToInt32(NumericUpDown2.Value)
        Measure_Count = Convert.ToInt32(NumericUpDown3.Value)

        ' With no button checked, Grid stays 0 and no lane cells are produced.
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

        ' The format pads to at least three digits, so 5 becomes "005", while 1000 stays "1000".
        Measure_Text = String.Format("{0:000}", Measure_Number)
        '基礎小節番号取得

        ReDim Strnum(7)

        Strnum(1) = ""
        Strnum(2) = ""
        Strnum(3) = ""
        Strnum(4) = ""
        Strnum(5) = ""
        Strnum(6) = ""
        Strnum(7) = ""

        '基盤の挿入
        Key_base = X0
        ' PadLeft turns a one-character value such as "5" into "05" and leaves longer values
        ' unchanged, so each note cell is two characters only when X0 has at most two.
        Key_base = Key_base.PadLeft(2, "0")

        ' The scratch spacing is resolved before any output, so an unrecognised ComboBox2 entry
        ' shows the message and leaves TextBox1 unchanged. Entries of 2 or more are later scaled
        ' by Measure_Beats / Beat_Unit to give cells per measure, while the three entries below 1
        ' mean one note every 2, 4 or 8 measures.
        If CheckBox4.Checked = True Then
            Dim itemvalue As String = ComboBox2.Text
            Select Case itemvalue
                Case "8小節"
                    ScratchBeats = 0.125D
                Case "4小節"
                    ScratchBeats = 0.25D
                Case "2小節"
                    ScratchBeats = 0.5D
                Case "1小節"
                    ScratchBeats = 1
                Case "2分"
                    ScratchBeats = 2
                Case "3分"
                    ScratchBeats = 3
                Case "4分"
                    ScratchBeats = 4
                Case "6分"
                    ScratchBeats = 6
                Case "8分"
                    ScratchBeats = 8
                Case "12分"
                    ScratchBeats = 12
                Case "16分"
                    ScratchBeats = 16
                Case "24分"
                    ScratchBeats = 24
                Case "32分"
                    ScratchBeats = 32
                Case Else
                    MsgBox("スクラッチの間隔を選んでください。")
                    Exit Sub
            End Select
        Else
            ' The value 0 is never read, because the scratch output below sits behind the same
            ' CheckBox4 test.
            ScratchBeats = 0
        End If

        ' Set once before the measure loop and never reset, so the uneven scratch cycle carries on
        ' across measure boundaries.
        Scratch_Phase = 1

        ' Padded the same way as Key_base, so a one-character entry in TextBox3 still fills a
        ' whole cell.
        Scratch_base = TextBox3.Text
        Scratch_base = Scratch_base.PadLeft(2, "0")

        ' Randomize seeds Rnd from the system timer, so repeated calls give different patterns.
        Randomize()

        ' This is the number of cells per lane in each measure. For example, Grid 16,
        ' Measure_Beats 4 and Beat_Unit 4 give 16 cells, while Grid 12, Measure_Beats 3 and
        ' Beat_Unit 8 give 4.5, which Int cuts to 4.
        Tateren_Steps = Int(Grid * Measure_Beats / Beat_Unit)

        t3 = 0
        ' Lanes(2) is set and read only by the three-lane patterns.
        ReDim Lanes(2)
        ' Each pass writes one measure's block, so a Measure_Count of 0 appends nothing.
        For t1 = 1 To Measure_Count Step 1
            ' An N1 outside 1 to 6 matches no branch, so the measure's lines are still written,
            ' but with no cells.
            If N1 = 1 Then
                For t_1 = 1 To Tateren_Steps Step 1
                    'N1が1の場合 タテレン

                    '仮決定乱数の発生
                    t3 = Int(Rnd() * 7 + 1)
                    '基盤に指定がある場合「X_State」によって処理を変える
                    If X_State = 0 Then
                        Strnum(t3) &= Key_base
                    ElseIf X_State = 1 Then
                        ' The single note always reads X1(1, 0), whereas the multi-note branches
                        ' step through the second index.
                        Strnum(t3) &= X1(1, 0)
                    ElseIf X_State = 2 Then
                        ' X2 is indexed by lane number, so each lane gets its own value.
                        Strnum(t3) &= X2(t3)
                    End If

                    '仮決定以外のレーンを全て休符にする。
                    For t4 = 1 To 7 Step 1
                        If t3 <> t4 Then
                            Strnum(t4) &= "00"
                        End If
                    Next
                Next
            ElseIf N1 = 6 Then
                'すかすか地獄
                For t_1 = 1 To Tateren_Steps Step 1
                    ' Here the chosen lane is the rest, and the other six lanes get notes.
                    t3 = Int(Rnd() * 7 + 1)
                    Strnum(t3) &= "00"

                    If X_State = 0 Then
                        For t4 = 1 To 7 Step 1
                            If t3 <> t4 Then
                                Strnum(t4) &= Key_base
                            End If
                        Next
                    ElseIf X_State = 1 Then
                        ' t5 restarts at 0 for each cell and advances only on note lanes, so the
                        ' six notes read X1(1, 0) to X1(1, 5) in lane order. For example, with
                        ' lane 3 resting, lane 4 gets X1(1, 2).
                        Dim t5 As Integer = 0
                        For t4 = 1 To 7 Step 1
                            If t3 <> t4 Then
                                Strnum(t4) &= X1(1, t5)
                                t5 += 1
                            End If
                        Next
                    ElseIf X_State = 2 Then
                        For t4 = 1 To 7 Step 1
                            If t3 <> t4 Then
                                Strnum(t4) &= X2(t4)
                            End If
                        Next
                    End If
                Next
            ElseIf N1 = 2 OrElse N1 = 5 Then
                '2つのレーンの残り5つを休符
                '縦連は予めBMSを入力しておかないと連鍵になっちゃう連発する。
                For t_1 = 1 To Tateren_Steps Step 1
                    ' The 21 values map one to one onto the 21 pairs of the seven lanes, so every
                    ' pair is equally likely. Lanes(0) is always the lower lane. For example, 1
                    ' gives lanes 1 and 2, 7 gives 2 and 3, and 21 gives 6 and 7.
                    t3 = Int(Rnd() * 21 + 1)

                    '仮決定乱数にて2つのレーンを決定
                    If t3 >= 1 AndAlso t3 <= 6 Then
                        '110
                        Lanes(0) = 1
                    ElseIf t3 >= 7 AndAlso t3 <= 11 Then
                        '1_10
                        Lanes(0) = 2
                    ElseIf t3 >= 12 AndAlso t3 <= 15 Then
                        '11__0
                        Lanes(0) = 3
                    ElseIf t3 >= 16 AndAlso t3 <= 18 Then
                        '110__0
                        Lanes(0) = 4
                    ElseIf t3 = 19 OrElse t3 = 20 Then
                        '11_00
                        Lanes(0) = 5
                    ElseIf t3 = 21 Then
                        '11000
                        Lanes(0) = 6
                    End If

                    ' Lanes(1) is Lanes(0) plus the position of t3 within its block. For example,
                    ' t3 9 is the third value of the block 7 to 11, which gives lanes 2 and 5.
                    Select Case t3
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

                    ' N1 2 puts notes on the chosen pair and rests on the other five lanes.
                    If N1 = 2 Then
                        If X_State = 0 Then
                            For t4 = 1 To 7 Step 1
                                If Lanes(0) = t4 OrElse Lanes(1) = t4 Then
                                    Strnum(t4) &= Key_base
                                Else
                                    Strnum(t4) &= "00"
                                End If
                            Next
                        ElseIf X_State = 1 Then
                            ' The lower lane of the pair reads X1(1, 0) and the upper lane reads
                            ' X1(1, 1).
                            Dim t5 As Integer = 0
                            For t4 = 1 To 7 Step 1
                                If Lanes(0) = t4 OrElse Lanes(1) = t4 Then
                                    Strnum(t4) &= X1(1, t5)
                                    t5 += 1
                                Else
                                    Strnum(t4) &= "00"
                                End If
                            Next
                        ElseIf X_State = 2 Then
                            For t4 = 1 To 7 Step 1
                                If Lanes(0) = t4 OrElse Lanes(1) = t4 Then
                                    Strnum(t4) &= X2(t4)
                                Else
                                    Strnum(t4) &= "00"
                                End If
                            Next
                        End If
                    ElseIf N1 = 5 Then
                        '縦連は予めBMSを入力しておかないと連鍵になっちゃう連発する。
                        If X_State = 0 Then
                            ' N1 5 inverts the pair: the two chosen lanes rest and the other five
                            ' get notes.
                            For t4 = 1 To 7 Step 1
                                If Lanes(0) = t4 OrElse Lanes(1) = t4 Then
                                    Strnum(t4) &= "00"
                                Else
                                    Strnum(t4) &= Key_base
                                End If
                            Next
                        ElseIf X_State = 1 Then
                            ' The five note lanes read X1(1, 0) to X1(1, 4) in lane order,
                            ' skipping the resting pair.
                            Dim t5 As Integer = 0
                            For t4 = 1 To 7 Step 1
                                If Lanes(0) = t4 OrElse Lanes(1) = t4 Then
                                    Strnum(t4) &= "00"
                                Else
                                    Strnum(t4) &= X1(1, t5)
                                    t5 += 1
                                End If
                            Next
                        ElseIf X_State = 2 Then
                            For t4 = 1 To 7 Step 1
                                If Lanes(0) = t4 OrElse Lanes(1) = t4 Then
                                    Strnum(t4) &= "00"
                                Else
                                    Strnum(t4) &= X2(t4)
                                End If
                            Next
                        End If
                    End If
                Next
            ElseIf N1 = 3 OrElse N1 = 4 Then
                For t_1 = 1 To Tateren_Steps Step 1
                    ' The 35 values map one to one onto the 35 three-lane sets, with Lanes(0) <
                    ' Lanes(1) < Lanes(2). Lanes 1 to 5 start 15, 10, 6, 3 and 1 sets. For
                    ' example, 1 gives lanes 1, 2 and 3, and 35 gives lanes 5, 6 and 7.
                    t3 = Int(Rnd() * 35 + 1)

                    ' The block sizes 15, 10, 6, 3 and 1 are the counts of sets that start at
                    ' lanes 1 to 5.
                    If t3 >= 1 AndAlso t3 <= 15 Then
                        'Aを決定レーン1
                        Lanes(0) = 1
                    ElseIf t3 >= 16 AndAlso t3 <= 25 Then
                        Lanes(0) = 2
                    ElseIf t3 >= 26 AndAlso t3 <= 31 Then
                        Lanes(0) = 3
                    ElseIf t3 >= 32 AndAlso t3 <= 34 Then
                        Lanes(0) = 4
                    ElseIf t3 = 35 Then
                        Lanes(0) = 5
                    End If
                    ' For example, t3 20 falls in the Lanes(0) = 2 block and gives Lanes(1) 4 here
                    ' and Lanes(2) 5 below, so lanes 2, 4 and 5.
                    Select Case t3
                        Case 1, 2, 3, 4, 5
                            Lanes(1) = 2
                        Case 6, 7, 8, 9, 16, 17, 18, 19
                            Lanes(1) = 3
                        Case 10, 11, 12, 20, 21, 22, 26, 27, 28
                            Lanes(1) = 4
                        Case 13, 14, 23, 24, 29, 30, 32, 33
                            Lanes(1) = 5
                        Case 15, 25, 31, 34, 35
                            Lanes(1) = 6
                    End Select

                    Select Case t3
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

                    ' N1 3 puts notes on the three chosen lanes, while N1 4 rests them and fills
                    ' the other four.
                    If N1 = 3 Then
                        If X_State = 0 Then
                            For t4 = 1 To 7 Step 1
                                If Lanes(0) = t4 OrElse Lanes(1) = t4 OrElse Lanes(2) = t4 Then
                                    Strnum(t4) &= Key_base
                                Else
                                    Strnum(t4) &= "00"
                                End If
                            Next
                        ElseIf X_State = 1 Then
                            ' The three notes read X1(1, 0) to X1(1, 2), lowest lane first.
                            Dim t5 As Integer = 0
                            For t4 = 1 To 7 Step 1
                                If Lanes(0) = t4 OrElse Lanes(1) = t4 OrElse Lanes(2) = t4 Then
                                    Strnum(t4) &= X1(1, t5)
                                    t5 += 1
                                Else
                                    Strnum(t4) &= "00"
                                End If
                            Next
                        ElseIf X_State = 2 Then
                            For t4 = 1 To 7 Step 1
                                If Lanes(0) = t4 OrElse Lanes(1) = t4 OrElse Lanes(2) = t4 Then
                                    Strnum(t4) &= X2(t4)
                                Else
                                    Strnum(t4) &= "00"
                                End If
                            Next
                        End If
                    ElseIf N1 = 4 Then
                        If X_State = 0 Then
                            For t4 = 1 To 7 Step 1
                                If Lanes(0) = t4 OrElse Lanes(1) = t4 OrElse Lanes(2) = t4 Then
                                    Strnum(t4) &= "00"
                                Else
                                    Strnum(t4) &= Key_base
                                End If
                            Next
                        ElseIf X_State = 1 Then
                            ' The four note lanes read X1(1, 0) to X1(1, 3) in lane order.
                            Dim t5 As Integer = 0
                            For t4 = 1 To 7 Step 1
                                If Lanes(0) = t4 OrElse Lanes(1) = t4 OrElse Lanes(2) = t4 Then
                                    Strnum(t4) &= "00"
                                Else
                                    Strnum(t4) &= X1(1, t5)
                                    t5 += 1
                                End If
                            Next
                        ElseIf X_State = 2 Then
                            For t4 = 1 To 7 Step 1
                                If Lanes(0) = t4 OrElse Lanes(1) = t4 OrElse Lanes(2) = t4 Then
                                    Strnum(t4) &= "00"
                                Else
                                    Strnum(t4) &= X2(t4)
                                End If
                            Next
                        End If
                    End If
                Next
            End If

            ' Each line is "#", the three-digit measure, a two-digit channel, ":" and the cells.
            ' Lanes 1 to 5 go to channels 11 to 15, so lane 1 of measure 5 starts "#00511:".
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "11:" & Strnum(1) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "12:" & Strnum(2) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "13:" & Strnum(3) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "14:" & Strnum(4) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "15:" & Strnum(5) & vbCrLf

            'スクラッチチャンネルの確定
            If CheckBox4.Checked = True Then
                ' The scratch line goes between channels 15 and 18 and is written only when
                ' CheckBox4 is checked; channel 17 is never written.
                TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "16:"

                ReDim Scratch_Split(1)
                ' Scratch cells per measure, in the same units as the key lanes. Example:
                ' ScratchBeats 8, Measure_Beats 4 and Beat_Unit 16 give 2.
                ScratchBeats_Steps = (ScratchBeats * (Measure_Beats)) / Beat_Unit

                ' Mod 1 = 0 tests for a whole number. For example, ScratchBeats 16, Measure_Beats
                ' 3 and Beat_Unit 4 give 12 cells, each holding a note; if Measure_Beats is 0, the
                ' count is 0 and the line stays empty.
                If ScratchBeats >= 2 AndAlso ScratchBeats_Steps Mod 1 = 0 Then
                    '2つ以上の拍かどうか、そしてスクラッチの間隔が整数になるか。
                    For t2 = 1 To ScratchBeats_Steps Step 1
                        TextBox1.Text &= Scratch_base
                    Next
                ElseIf ScratchBeats >= 2 Then
                    '与えられたチャンネルの長さを2つ以上に分ける。
                    '1->2:00:00:00->4:02
                    Scratch_Split(0) = ScratchBeats * Measure_Beats
                    ' Scratch_Split(0) is always whole here, because every entry of 2 or more is a
                    ' whole number, and Measure_Beats is an Integer.
                    Scratch_Split(1) = Beat_Unit
                    ' Emits ScratchBeats * Measure_Beats cells and puts a note in every Beat_Unit-th
                    ' one, so the spacing stays exact when the count per measure is not whole.
                    ' Example: ScratchBeats 6, Measure_Beats 1 and Beat_Unit 4 give six cells, with
                    ' notes in cells 1 and 5.
                    For t2 = 1 To Scratch_Split(0) Step 1
                        ' Continuing the 6, 1, 4 example, the first measure ends with the phase at
                        ' 3. The second measure therefore gets a note only in cell 3 and ends at
                        ' phase 1, so the pattern repeats every two measures.
                        If Scratch_Phase = 1 Then
                            TextBox1.Text &= Scratch_base
                        Else
                            TextBox1.Text &= "00"
                        End If
                        Scratch_Phase = Scratch_Phase + 1
                        If Scratch_Phase > Scratch_Split(1) Then
                            Scratch_Phase = 1
                        End If
                    Next
                ElseIf ScratchBeats = 1 Then
                    ' This writes one cell holding a note, so each measure gets exactly one
                    ' scratch note.
                    TextBox1.Text &= Scratch_base
                ElseIf ScratchBeats = 1 / 2 Then
                    '要素2つで1つ
                    If t1 Mod 2 = 1 Then
                        ' t1 counts from 1 in each call rather than from Measure_Number, so
                        ' measures 1, 3, 5 and so on of this run get the note, whatever the
                        ' starting measure number.
                        TextBox1.Text &= Scratch_base
                    Else
                        TextBox1.Text &= "00"
                    End If
                ElseIf ScratchBeats = 1 / 4 Then
                    '要素4つで1つ
                    If t1 Mod 4 = 1 Then
                        ' Notes fall on measures 1, 5, 9 and so on of this run, and each other
                        ' measure gets a single rest cell.
                        TextBox1.Text &= Scratch_base
                    Else
                        TextBox1.Text &= "00"
                    End If
                ElseIf ScratchBeats = 1 / 8 Then
                    '要素8つで1つ
                    If t1 Mod 8 = 1 Then
                        ' Notes fall on measures 1, 9, 17 and so on of this run.
                        TextBox1.Text &= Scratch_base
                    Else
                        TextBox1.Text &= "00"
                    End If
                End If
                TextBox1.Text &= vbCrLf
            End If

            ' Lanes 6 and 7 go to channels 18 and 19. The extra vbCrLf leaves a blank line between
            ' measure blocks.
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "18:" & Strnum(6) & vbCrLf
            TextBox1.Text = TextBox1.Text & "#" & Measure_Text & "19:" & Strnum(7) & vbCrLf & vbCrLf

            'BMSの小節番号を増加させて、Strnumを初期化。
            Measure_Number = Measure_Number + 1
            ' The number advances once per measure, so a run that starts at 999 continues with
            ' "1000".
            Measure_Text = String.Format("{0:000}", Measure_Number)

            ' The lanes are built with &=, so without this reset each measure would also carry the
            ' cells of every earlier measure.
            For t4 = 1 To 7
                Strnum(t4) = ""
            Next
        Next
    End Sub

End Class
