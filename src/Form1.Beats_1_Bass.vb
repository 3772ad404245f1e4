' Builds a random bass chart for a run of measures and appends it as text to TextBox1, one block
' of channel lines per measure. Beats_1_Bass reads tempo, beats, measure range, cell density and
' scratch spacing from the form. It then fills each cell by picking N1 of six lanes at random. The
' first cell is drawn from fixed combination tables; every later cell goes through C and Ret and
' is chosen only among lanes the previous cell left unused. Chosen lanes get a note string from
' sct, X1 or X2, depending on X_State, and the others get "00". After each measure, BassPlot
' covers the seventh lane on the side that scr_check leaves free, and a scratch line on channel 16
' is written when it is enabled.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read once per call to set scr_check: a value of 1 shifts the six note lanes to 2 through 7,
    ''' and a value of 7 keeps them at 1 through 6.
    ''' </summary>
    Friend WithEvents NumericUpDown8 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Its value is passed unchanged to BassPlot as sci, whichever side BassPlot fills.
    ''' </summary>
    Friend WithEvents NumericUpDown9 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' When CheckBox7 is ticked, this text, left-padded with "0" to two characters, becomes the sc
    ''' string handed to BassPlot and overrides the X_State choice.
    ''' </summary>
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox

    '-------------------------------------  ベース
    '
    '　ベース譜面作成
    '
    '-------------------------------------  

    Sub Beats_1_Bass(ByVal N1 As Integer)

        Dim tty As Integer          '繰り返しテンポ
        Dim tus As Integer          '一小節あたり拍
        Dim starttime As Integer    '開始時の小節番号設定
        Dim endtime As Integer      '終了時の小節番号設定
        Dim n As Integer            '一小節内音符数
        Dim ri As Integer           '1小節内の音の数
        Dim t As Integer            '繰り返し終了小節
        Dim c As Integer            '乱数
        Dim cn As Integer           '小節番号
        Dim cc As String
        Dim g(7) As String          '楽譜内容（小節番号00)
        Dim i, j, k As Integer
        Dim d(1, 1) As Integer      '（試験部）(0,0)はカウント用、(0,1)は前の小節の音の番号、(1,0)は乱数の範囲、
        Dim p(6) As Integer         '音発生位置の配列
        Dim r(2) As Integer         '音発生乱数
        Dim s As Integer            '音の番号カウント

        Dim bask(5) As Integer      '試験部

        Dim bask2(5) As Integer     '（試験部）音が重ならないようにする配列

        Dim m As Integer            'スクラッチ数
        Dim scr_wait As Decimal     '同じスクラッチの繰り返し間隔
        Dim scr_t As Integer        'スクラッチ管理

        Dim sc As String            '試験部　スクラッチ譜面TextBox3読込用
        Dim sct As String           'Xの数を合わせる小節を探す
        Dim scr_check As Integer    'スクラッチの繰り返し間隔設定値
        Dim scm As Decimal
        Dim sci As Integer

        tty = NumericUpDown1.Value         'テンポ
        ' tus is parsed from the combo text, so a non-numeric entry makes CInt throw before any
        ' text is written.
        tus = CInt(ComboBox1.Text)     '拍子 
        starttime = NumericUpDown2.Value
        endtime = NumericUpDown3.Value
       
        ' If no radio button is checked, n stays 0, which makes t 0, so every lane line is written
        ' with no cells.
        If RadioButton5.Checked Then
            n = 4
        ElseIf RadioButton6.Checked Then
            n = 8
        ElseIf RadioButton7.Checked Then
            n = 12
        ElseIf RadioButton8.Checked Then
            n = 16
        ElseIf RadioButton9.Checked Then
            n = 24
        ElseIf RadioButton10.Checked Then
            n = 32
        End If

        cn = starttime
        ' cc holds the measure number as three digits, so 7 becomes "007", and it prefixes each
        ' output line.
        cc = String.Format("{0:000}", cn)  '小節番号3桁化

        For i = 1 To 7
            g(i) = ""
        Next i
        ' sct is X0 left-padded with "0" to two characters, so it always fills at least one whole
        ' two-character cell.
        sct = X0

        sct = sct.PadLeft(2, "0")

        ' scr_wait sets the scratch density per measure. The 小節 entries give fractions meaning one
        ' scratch every 8, 4, 2 or 1 measures, and the others give whole counts. If scratch is on
        ' and no valid choice is made, the call ends here before any text is written.
        If CheckBox4.Checked Then

            Select Case ComboBox2.Text
                Case "8小節"
                    scr_wait = 0.125
                Case "4小節"
                    scr_wait = 0.25
                Case "2小節"
                    scr_wait = 0.5
                Case "1小節"
                    scr_wait = 1
                Case "2分"
                    scr_wait = 2
                Case "3分"
                    scr_wait = 3
                Case "4分"
                    scr_wait = 4
                Case "6分"
                    scr_wait = 6
                Case "8分"
                    scr_wait = 8
                Case "12分"
                    scr_wait = 12
                Case "16分"
                    scr_wait = 16
                Case "24分"
                    scr_wait = 24
                Case "32分"
                    scr_wait = 32
                Case Else
                    MsgBox("スクラッチの間隔を選んでください。")
                    Exit Sub
            End Select
        Else
            scr_wait = 0
        End If

        ' m is not reset per measure, so the split scratch pattern below carries its phase from
        ' one measure into the next.
        m = 1

        ' Seeds Rnd from the system timer, so each call produces a different chart.
        Randomize()

        ' t is the number of two-character cells per lane line. For example, n 16, tty 4 and tus 4
        ' give 16. Int drops fractions, so n 12, tty 3 and tus 8 give 4, not 4.5.
        t = Int(n * tty / tus)
        ' scm is never reset per measure, so only the very first cell of the whole run, when it has
        ' notes, takes the first-note branch. Every later cell, including the first cell of each
        ' measure, avoids the lanes of the cell before.
        scm = 1

        'ベース譜面作成

        For j = 0 To 6
            ' p lists the note lanes of the first cell from index 1, and p(1) to p(3) are later
            ' copied into r.
            p(j) = 0
        Next

        ' r holds the lanes used by the previous cell. Lanes start at 1, so a 0 entry blocks
        ' nothing.
        For j = 0 To 2
            r(j) = 0
        Next
        c = 0
        ReDim d(1, 1)

        'すでに音のある場所
        For j = 0 To 5
            bask(j) = 0
        Next

        'すでに音のある場所
        For j = 0 To 5
            ' bask2 must start at zero because the copy into r reads k+1 entries, even when fewer
            ' lanes were found.
            bask2(j) = 0
        Next

        ' k is the last bask2 index copied into r, one entry per simultaneous note.
        k = N1 - 1

        ' For example, a control value of 1 gives (7 - 1) / 6 = 1, so lanes 2 to 7 are used and
        ' lane 1 is left to BassPlot. A value of 7 gives 0, so lanes 1 to 6 are used and lane 7 is
        ' left to BassPlot.
        scr_check = (7 - CInt(NumericUpDown8.Value)) / 6
        sci = NumericUpDown9.Value

        sc = TextBox4.Text
        scr_t = 1

        ' sc is the string passed to BassPlot. It is TextBox4 text when CheckBox7 is ticked,
        ' otherwise sct for X_State 0 or 1. Failing both, it is X2 of the lane BassPlot covers:
        ' X2(1) when scr_check is 1, X2(7) in any other case.
        If CheckBox7.Checked Then
            sc = TextBox4.Text
            sc = sc.PadLeft(2, "0")

        ElseIf X_State = 0 Then   '譜面数が九段以上ならそのXを使用

            sc = sct

        ElseIf X_State = 1 Then

            sc = sct

        ElseIf X_State = 2 AndAlso scr_check = 1 Then

            sc = X2(1)

        Else

            sc = X2(7)

        End If

        d(0, 1) = 0

        ' cb only counts measures: the loop runs endtime times, while the numbers written come
        ' from cn, which starts at starttime. For example, starttime 5 and endtime 3 write
        ' measures 005, 006 and 007.
        For cb = 1 To endtime

            ' Each pass adds one two-character cell to every active lane.
            For ct = 1 To t

                ' With N1 = 0, the later-cell path is taken from the start, because the first-cell
                ' tables have no zero-note case.
                If scm <> 1 OrElse N1 = 0 Then  '最初の音ではない場合

                    ri = 1

                Else            '最初の音ならば

                    ri = 0

                End If

                If ri = 1 Then  '最初の音ではない場合

                    ' j is the number of silent lanes, for example 4 when N1 is 2. It is passed
                    ' with N1 to C and Ret.
                    j = 6 - N1  '中央の鍵盤を含まない鍵盤の数

                    If d(0, ri) <> 0 Then

                        d(1, 0) = d(0, ri)

                    Else

                        d(1, 0) = Me.C(j, N1, d(0, ri))

                    End If '--d(0,ri)に一度計算したときの値をキャッシュし、二度目以降は計算を省略、d(1,0)に値取得

                    ' c is spread evenly over 1 to d(1,0). For example, with d(1,0) = 15 and Rnd()
                    ' = 0.4, Int(6 + 1) gives 7.
                    c = Int((Rnd() * d(1, 0)) + 1)         '試験部　一音目0-1の何番目にするか = 乱数 * (0-1)とN1の同時に鳴る、いくつかの組み合わせ + 1


                    ' After this call, the loop below reads bask(0) to bask(2) as positions
                    ' counted among the lanes the previous cell left free.
                    Ret(j, N1, c, bask(0), bask(1), bask(2), bask(3), bask(4), bask(5))
                    'ループ回数指定 j:空ける鍵盤の数　N1:鍵盤の数　c:乱数（同時に鳴る鍵盤の組み合わせのうち一つランダムに選択）
                    '音を発生させる場所を検出する-- bask(0)~bask(5)の値に対し、 S,N,N,N,N,s の形で該当部分に1が入る。S:1,N:2,s:6

                    s = 1
                    i = 0

                    ' s counts only lanes not in r, so a bask value of s selects the s-th free
                    ' lane. For example, with scr_check 0 and r = 2, 0, 0, lanes 1, 3, 4, 5 and 6
                    ' become s = 1 to 5, and bask(0) = 3 puts lane 4 into bask2(0). Lanes are
                    ' collected in ascending order.
                    For i2 = 1 + scr_check To 6 + scr_check                      'bask(0)~bask(5)に入る値を判別し、音を発生させる場所を検出
                        If r(0) <> i2 AndAlso r(1) <> i2 AndAlso r(2) <> i2 Then
                            If bask(0) = s OrElse bask(1) = s OrElse bask(2) = s Then '０でない他の音が入っている場所を頭の音を入れる場所に送る
                                bask2(i) = i2
                                i = i + 1

                            End If
                            s = s + 1
                        End If
                    Next i2

                    ' The new lanes become r, so the next cell avoids them in turn.
                    For i3 = 0 To k
                        r(i3) = bask2(i3)
                    Next i3

                    ' Only the six shifted lanes are appended here. The seventh g entry stays
                    ' empty and is never written as a lane line, because BassPlot covers that
                    ' channel.
                    If X_State = 0 Then  '譜面数が九段以上ならそのXを使用

                        For i4 = 1 + scr_check To 6 + scr_check           '小節番号を00にする場所にx0、それ以外に00を入れる

                            If r(0) = i4 OrElse r(1) = i4 OrElse r(2) = i4 Then
                                g(i4) = g(i4) + sct
                            Else
                                g(i4) = g(i4) + "00"
                            End If
                        Next i4
                    ElseIf X_State = 1 Then

                        ' i restarts at 0 so that X1(1, i) hands out its entries to the note lanes
                        ' from left to right.
                        i = 0

                        For i4 = 1 + scr_check To 6 + scr_check           '小節番号を00にする場所にx0、それ以外に00を入れる

                            If r(0) = i4 OrElse r(1) = i4 OrElse r(2) = i4 Then
                                g(i4) = g(i4) + X1(1, i)
                                i = i + 1
                            Else
                                g(i4) = g(i4) + "00"
                            End If
                        Next i4

                    ElseIf X_State = 2 Then

                        ' X2 is indexed by the lane number itself, so each lane keeps its own
                        ' string.
                        For i4 = 1 + scr_check To 6 + scr_check

                            If r(0) = i4 OrElse r(1) = i4 OrElse r(2) = i4 Then
                                g(i4) = g(i4) + X2(i4)
                            Else
                                g(i4) = g(i4) + "00"
                            End If
                        Next i4

                    End If

                    ' The arrays are cleared because bask2 is filled by position from index 0, and
                    ' both arrays are compared again on the next cell.
                    For i5 = 0 To 5  '試験部リセット
                        bask(i5) = 0
                        bask2(i5) = 0
                    Next i5

                ElseIf ri = 0 Then '最初の音の場合

                    ' The first cell uses fixed tables instead of C and Ret and records its note
                    ' lanes in p from index 1.
                    If N1 = 1 Then 'Nの数が1つの場合

                        ' c is a single lane from 1 to 6, shifted by scr_check.
                        c = Int(Rnd() * 6 + 1) + scr_check    '0が入るべき場所を乱数で決定

                        If X_State = 0 Then  '譜面数が九段以上ならそのXを使用

                            g(c) = g(c) + sct

                        ElseIf X_State = 1 Then

                            g(c) = g(c) + X1(1, 0)

                        ElseIf X_State = 2 Then

                            g(c) = g(c) + X2(c)   '音を入れる場所に譜面習得に利用する定数を入れる

                        End If

                        p(1) = c        '新しい音の位置を設定

                        '残りの場所に00を入れる

                        For i = 1 To 7
                            ' This pass covers all seven g entries, so the lane outside the
                            ' shifted range also gets "00", although that entry is not written as
                            ' a lane line.
                            If c <> i Then
                                g(i) = g(i) + "00"
                            End If
                        Next i

                    ElseIf N1 = 5 Then 'Nの数が5つの場合

                        ' With five notes, c is the single silent lane and gets "00". The other
                        ' five lanes get notes and are listed in ascending order in p(1) to p(5).
                        c = Int(Rnd() * 6 + 1) + scr_check

                        g(c) = g(c) + "00"

                        If X_State = 0 Then  '譜面数が九段以上ならそのXを使用

                            For i = 1 + scr_check To 6 + scr_check

                                If c <> i Then


                                    g(i) = g(i) + sct

                                End If

                            Next i

                        ElseIf X_State = 1 Then

                            ' j is reused here as the X1 column, counting note lanes from 0.
                            j = 0

                            For i = 1 + scr_check To 6 + scr_check

                                If c <> i Then

                                    g(i) = g(i) + X1(1, j)

                                    j = j + 1
                                End If

                            Next i
                        ElseIf X_State = 2 Then

                            For i = 1 + scr_check To 6 + scr_check

                                If c <> i Then

                                    g(i) = g(i) + X2(i)

                                End If

                            Next i


                        End If

                        j = 1

                        For i = 1 + scr_check To 6 + scr_check

                            If c <> i Then

                                p(j) = i

                                j = j + 1

                            End If
                        Next i

                    ElseIf N1 = 2 OrElse N1 = 4 Then

                        ' c picks one of the 15 pairs of lanes out of six, all equally likely. The
                        ' If chain gives the lower lane and the Select gives the higher. For
                        ' example, c = 1 gives lanes 1 and 2, c = 7 gives 2 and 4, and c = 15
                        ' gives 5 and 6.
                        c = Int(Rnd() * 15 + 1)

                        If c >= 1 AndAlso c <= 5 Then
                            r(0) = 1
                        ElseIf c >= 6 AndAlso c <= 9 Then
                            r(0) = 2
                        ElseIf c >= 10 AndAlso c <= 12 Then
                            r(0) = 3
                        ElseIf c >= 13 AndAlso c <= 14 Then
                            r(0) = 4
                        ElseIf c = 15 Then
                            r(0) = 5
                        End If

                        Select Case c
                            Case 1
                                r(1) = 2
                            Case 2, 6
                                r(1) = 3
                            Case 3, 7, 10
                                r(1) = 4
                            Case 4, 8, 11, 13
                                r(1) = 5
                            Case 5, 9, 12, 14, 15
                                r(1) = 6
                        End Select

                        ' The shift is applied after the lookup, so the tables always work in the
                        ' range 1 to 6.
                        r(0) = r(0) + scr_check
                        r(1) = r(1) + scr_check

                        j = 1

                        ' For two notes, the chosen pair sounds. For four notes, the same pair
                        ' stays silent and the other four lanes sound, so both counts share one
                        ' table.
                        If N1 = 2 Then

                            If X_State = 0 Then

                                For i = 1 + scr_check To 6 + scr_check

                                    If r(0) = i OrElse r(1) = i Then

                                        g(i) = g(i) + sct
                                        p(j) = i
                                        j = j + 1

                                    Else

                                        g(i) = g(i) + "00"

                                    End If

                                Next i

                            ElseIf X_State = 1 Then

                                For i = 1 + scr_check To 6 + scr_check

                                    If r(0) = i OrElse r(1) = i Then

                                        g(i) = g(i) + X1(1, j - 1)
                                        p(j) = i
                                        j = j + 1

                                    Else

                                        g(i) = g(i) + "00"

                                    End If

                                Next i
                            ElseIf X_State = 2 Then

                                For i = 1 + scr_check To 6 + scr_check

                                    If r(0) = i OrElse r(1) = i Then

                                        g(i) = g(i) + X2(i)
                                        p(j) = i
                                        j = j + 1

                                    Else

                                        g(i) = g(i) + "00"

                                    End If

                                Next i

                            End If

                        ElseIf N1 = 4 Then

                            If X_State = 0 Then

                                For i = 1 + scr_check To 6 + scr_check

                                    If r(0) = i OrElse r(1) = i Then

                                        g(i) = g(i) + "00"

                                    Else

                                        g(i) = g(i) + sct
                                        p(j) = i
                                        j = j + 1

                                    End If

                                Next i

                            ElseIf X_State = 1 Then

                                For i = 1 + scr_check To 6 + scr_check

                                    If r(0) = i OrElse r(1) = i Then

                                        g(i) = g(i) + "00"

                                    Else

                                        g(i) = g(i) + X1(1, j - 1)
                                        p(j) = i
                                        j = j + 1

                                    End If

                                Next i
                            ElseIf X_State = 2 Then

                                For i = 1 + scr_check To 6 + scr_check

                                    If r(0) = i OrElse r(1) = i Then

                                        g(i) = g(i) + "00"

                                    Else

                                        g(i) = g(i) + X2(i)
                                        p(j) = i
                                        j = j + 1

                                    End If

                                Next i

                            End If

                        End If

                    ElseIf N1 = 3 Then

                        ' c picks one of the 20 triples of lanes out of six, with r(0) < r(1) <
                        ' r(2). For example, c = 1 gives 1, 2, 3; c = 11 gives 2, 3, 4; and c = 20
                        ' gives 4, 5, 6.
                        c = Int(Rnd() * 20 + 1)

                        If c >= 1 AndAlso c <= 10 Then
                            r(0) = 1
                        ElseIf c >= 11 AndAlso c <= 16 Then
                            r(0) = 2
                        ElseIf c >= 17 AndAlso c <= 19 Then
                            r(0) = 3
                        ElseIf c = 20 Then
                            r(0) = 4
                        End If

                        Select Case c
                            Case 1, 2, 3, 4
                                r(1) = 2
                            Case 5, 6, 7, 11, 12, 13
                                r(1) = 3
                            Case 8, 9, 14, 15, 17, 18
                                r(1) = 4
                            Case 10, 16, 19, 20
                                r(1) = 5
                        End Select

                        Select Case c
                            Case 1
                                r(2) = 3
                            Case 2, 5, 11
                                r(2) = 4
                            Case 3, 6, 8, 12, 14, 17
                                r(2) = 5
                            Case 4, 7, 9, 10, 13, 15, 16, 18, 19, 20
                                r(2) = 6
                        End Select

                        r(0) = r(0) + scr_check
                        r(1) = r(1) + scr_check
                        r(2) = r(2) + scr_check

                        j = 1

                        If X_State = 0 Then

                            For i = 1 + scr_check To 6 + scr_check

                                If r(0) = i OrElse r(1) = i OrElse r(2) = i Then

                                    g(i) = g(i) + sct
                                    p(j) = i
                                    j = j + 1

                                Else

                                    g(i) = g(i) + "00"

                                End If

                            Next i

                        ElseIf X_State = 1 Then

                            For i = 1 + scr_check To 6 + scr_check

                                If r(0) = i OrElse r(1) = i OrElse r(2) = i Then

                                    g(i) = g(i) + X1(1, j - 1)
                                    p(j) = i
                                    j = j + 1

                                Else

                                    g(i) = g(i) + "00"

                                End If

                            Next i
                        ElseIf X_State = 2 Then

                            For i = 1 + scr_check To 6 + scr_check

                                If r(0) = i OrElse r(1) = i OrElse r(2) = i Then

                                    g(i) = g(i) + X2(i)
                                    p(j) = i
                                    j = j + 1

                                Else

                                    g(i) = g(i) + "00"

                                End If

                            Next i

                        End If

                    End If
                    ' Only p(1) to p(3) carry forward, so the next cell avoids at most three
                    ' lanes. For N1 = 1, p(2) and p(3) are 0 and block nothing.
                    r(0) = p(1)
                    r(1) = p(2)
                    r(2) = p(3)

                End If

                scm = scm + 1

            Next ct

            ' When scr_check is 1, lane 1 was never filled, so BassPlot is called with lane index
            ' 1 in place of writing g(1) to channel 11.
            If scr_check = 1 Then
                BassPlot(cc, sci, tty, tus, sc, scr_t, 1)
            Else
                ' Channels 11 to 15 carry lanes 1 to 5, lane 6 goes to channel 18 further down,
                ' and channel 17 is not written.
                TextBox1.Text = TextBox1.Text + "#" + cc + "11:" + g(1) + vbNewLine
            End If
            TextBox1.Text = TextBox1.Text + "#" + cc + "12:" + g(2) + vbNewLine
            TextBox1.Text = TextBox1.Text + "#" + cc + "13:" + g(3) + vbNewLine
            TextBox1.Text = TextBox1.Text + "#" + cc + "14:" + g(4) + vbNewLine
            TextBox1.Text = TextBox1.Text + "#" + cc + "15:" + g(5) + vbNewLine

            If CheckBox4.Checked Then

                TextBox1.Text = TextBox1.Text + "#" + cc + "16:"

                Dim Scratch_Split(1) As Decimal
                Dim Scratch_Total As Decimal
                Dim Scratch_Note As String
                ' The scratch cell string comes from TextBox3, padded to two characters like the
                ' lane strings. The cell count of this line depends on scr_wait, not on t.
                Scratch_Note = TextBox3.Text
                Scratch_Note = Scratch_Note.PadLeft(2, "0")
                Scratch_Total = scr_wait * tty / tus

                ' Scratch_Total is the scratch cell count for the measure, and Mod 1 = 0 tests that
                ' it is whole. Example: 4 per measure with tty 3 and tus 4 gives 3 cells, each a
                ' scratch.
                If scr_wait >= 2 AndAlso Scratch_Total Mod 1 = 0 Then
                    For scrm = 1 To Scratch_Total Step 1
                        TextBox1.Text = TextBox1.Text + Scratch_Note
                    Next
                ElseIf scr_wait >= 2 Then
                    ' When scr_wait * tty / tus is fractional, the line gets scr_wait * tty cells,
                    ' with a scratch every tus cells counted by m. For example, scr_wait 6, tty 3
                    ' and tus 4 give 18 cells with scratches at 1, 5, 9, 13 and 17. m ends at 3,
                    ' so the next measure's first scratch falls on cell 3.
                    Scratch_Split(0) = scr_wait * tty
                    Scratch_Split(1) = tus

                    For scrm = 1 To Scratch_Split(0) Step 1
                        If m = 1 Then
                            TextBox1.Text = TextBox1.Text + Scratch_Note
                        Else
                            TextBox1.Text = TextBox1.Text + "00"
                        End If

                        m = m + 1
                        If m > Scratch_Split(1) Then
                            m = 1
                        End If
                    Next

                Else
                    ' Below 2, the line has a single cell. A value of 1 writes a scratch every
                    ' measure, while 1/2, 1/4 and 1/8 write one only when cb is one more than a
                    ' multiple of 2, 4 or 8, for example measures 1, 5 and 9 of this call for 1/4.
                    If scr_wait = 1 Then
                        TextBox1.Text = TextBox1.Text + Scratch_Note
                    ElseIf scr_wait = 1 / 2 Then
                        If cb Mod 2 = 1 Then
                            TextBox1.Text = TextBox1.Text + Scratch_Note
                        Else
                            TextBox1.Text = TextBox1.Text + "00"
                        End If

                    ElseIf scr_wait = 1 / 4 Then

                        If cb Mod 4 = 1 Then
                            TextBox1.Text = TextBox1.Text + Scratch_Note
                        Else
                            TextBox1.Text = TextBox1.Text + "00"
                        End If
                    ElseIf scr_wait = 1 / 8 Then

                        If cb Mod 8 = 1 Then
                            TextBox1.Text = TextBox1.Text + Scratch_Note
                        Else
                            TextBox1.Text = TextBox1.Text + "00"
                        End If
                    End If
                End If

                TextBox1.Text = TextBox1.Text + vbNewLine

            End If

            ' Lane 6 is written to channel 18.
            TextBox1.Text = TextBox1.Text + "#" + cc + "18:" + g(6) + vbNewLine

            ' With scr_check 0, lane 7 was never filled, so BassPlot is called with lane index 7
            ' in place of writing g(7). Either way, each measure block ends with a blank line.
            If scr_check = 0 Then
                BassPlot(cc, sci, tty, tus, sc, scr_t, 7)
                TextBox1.Text = TextBox1.Text + vbNewLine
            Else
                TextBox1.Text = TextBox1.Text + "#" + cc + "19:" + g(7) + vbNewLine + vbNewLine
            End If

            cn = cn + 1
            cc = String.Format("{0:000}", cn)  '小節番号3桁化

            ' g must be cleared because lanes are built by appending; without this, each measure
            ' would repeat all earlier cells.
            For i = 1 To 7
                g(i) = ""
            Next i

        Next cb

    End Sub
End Class
