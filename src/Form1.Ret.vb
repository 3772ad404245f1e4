' Returns the A-th N-element combination of the integers 1 to K, counting from 1 in ascending
' lexicographic order, and writes its members in increasing order to w0, w1 and onward. The
' mapping is a fixed table for K from 1 to 7, nested first on K, then on N, then on A, with no
' loop or rank arithmetic. Results come back only through the ByRef outputs, and only the first N
' of them are ever assigned, so callers read w0 to w(N-1) and must ignore or preset the rest. For
' K of 1 to 6 the ranks are listed one arm each, while K = 7 computes each output position
' separately with Select Case lists over A.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' K is the top of the pool 1..K, N the number of members picked and A the 1-based rank of the
    ''' wanted pick. K above 7, N of 0, N greater than K, and N = 7 with K = 7 match no branch, so
    ''' the call returns with nothing written.
    ''' </summary>
    Sub Ret(ByVal K As Integer, ByVal N As Integer, ByVal A As Integer, ByRef w0 As Integer, ByRef w1 As Integer, ByRef w2 As Integer,
            ByRef w3 As Integer, ByRef w4 As Integer, ByRef w5 As Integer)

        If K = 1 Then
            ' A pool of one has only the pick {1}, so A is not consulted.
            If N = 1 Then
                w0 = 1
            End If

        ElseIf K = 2 Then
            ' Picking every member has exactly one combination, so A is ignored and the outputs
            ' are 1 to K. The same arm opens each K up to 6.
            If N = 2 Then
                w0 = 1
                w1 = 2
            ElseIf N = 1 Then
                ' A single pick is its own rank: the A-th one-element combination of 1..K is just
                ' A. No range check is made, so A = 0 or A > K is copied through unchanged. Every
                ' N = 1 branch below does the same.
                w0 = A
            End If

        ElseIf K = 3 Then
            If N = 3 Then
                w0 = 1
                w1 = 2
                w2 = 3
            ElseIf N = 2 Then
                ' Ranks run lexicographically, so pairs starting with 1 come first: A = 1 gives
                ' (1,2), 2 gives (1,3) and 3 gives (2,3). Any other A matches no arm and leaves w0
                ' and w1 untouched.
                If A = 1 Then
                    w0 = 1
                    w1 = 2
                ElseIf A = 2 Then
                    w0 = 1
                    w1 = 3
                ElseIf A = 3 Then
                    w0 = 2
                    w1 = 3
                End If
            ElseIf N = 1 Then
                w0 = A
            End If

        ElseIf K = 4 Then
            ' From here each K up to 6 keeps the same layout. N = K is the identity, N = 1 copies
            ' A, and every size in between lists all C(K,N) ranks in ascending lexicographic
            ' order.
            If N = 4 Then
                w0 = 1
                w1 = 2
                w2 = 3
                w3 = 4
            ElseIf N = 3 Then
                ' Choosing 3 of 4 is the same as leaving one out, and lexicographic order drops
                ' the largest first. A = 1 omits 4, and A = 4 omits 1.
                If A = 1 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                ElseIf A = 2 Then
                    w0 = 1
                    w1 = 2
                    w2 = 4
                ElseIf A = 3 Then
                    w0 = 1
                    w1 = 3
                    w2 = 4
                ElseIf A = 4 Then
                    w0 = 2
                    w1 = 3
                    w2 = 4
                End If
            ElseIf N = 2 Then
                ' The six ranks walk first member 1 (three pairs), then 2 (two pairs), then 3 (one
                ' pair). Example: A = 5 is the second entry of the block for 2, giving (2,4).
                If A = 1 Then
                    w0 = 1
                    w1 = 2
                ElseIf A = 2 Then
                    w0 = 1
                    w1 = 3
                ElseIf A = 3 Then
                    w0 = 1
                    w1 = 4
                ElseIf A = 4 Then
                    w0 = 2
                    w1 = 3
                ElseIf A = 5 Then
                    w0 = 2
                    w1 = 4
                ElseIf A = 6 Then
                    w0 = 3
                    w1 = 4
                End If
            ElseIf N = 1 Then
                w0 = A
            End If

        ElseIf K = 5 Then
            If N = 5 Then
                w0 = 1
                w1 = 2
                w2 = 3
                w3 = 4
                w4 = 5
            ElseIf N = 4 Then
                ' There are C(5,4) = 5 ranks, and rank A drops the member 6 - A, so A = 2 gives
                ' (1,2,3,5).
                If A = 1 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                    w3 = 4
                ElseIf A = 2 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                    w3 = 5
                ElseIf A = 3 Then
                    w0 = 1
                    w1 = 2
                    w2 = 4
                    w3 = 5
                ElseIf A = 4 Then
                    w0 = 1
                    w1 = 3
                    w2 = 4
                    w3 = 5
                ElseIf A = 5 Then
                    w0 = 2
                    w1 = 3
                    w2 = 4
                    w3 = 5
                End If
            ElseIf N = 3 Then
                ' The ten ranks split by first member into blocks of 6, 3 and 1, that is C(4,2),
                ' C(3,2) and C(2,2). Worked case A = 6: it is the last entry of the block for 1,
                ' so it takes the largest pair above 1 and yields (1,4,5).
                If A = 1 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                ElseIf A = 2 Then
                    w0 = 1
                    w1 = 2
                    w2 = 4
                ElseIf A = 3 Then
                    w0 = 1
                    w1 = 2
                    w2 = 5
                ElseIf A = 4 Then
                    w0 = 1
                    w1 = 3
                    w2 = 4
                ElseIf A = 5 Then
                    w0 = 1
                    w1 = 3
                    w2 = 5
                ElseIf A = 6 Then
                    w0 = 1
                    w1 = 4
                    w2 = 5
                ElseIf A = 7 Then
                    w0 = 2
                    w1 = 3
                    w2 = 4
                ElseIf A = 8 Then
                    w0 = 2
                    w1 = 3
                    w2 = 5
                ElseIf A = 9 Then
                    w0 = 2
                    w1 = 4
                    w2 = 5
                ElseIf A = 10 Then
                    w0 = 3
                    w1 = 4
                    w2 = 5
                End If
            ElseIf N = 2 Then
                ' The ten pairs group by first member in blocks of 4, 3, 2 and 1, so A = 5 starts
                ' the block for 2 and yields (2,3).
                If A = 1 Then
                    w0 = 1
                    w1 = 2
                ElseIf A = 2 Then
                    w0 = 1
                    w1 = 3
                ElseIf A = 3 Then
                    w0 = 1
                    w1 = 4
                ElseIf A = 4 Then
                    w0 = 1
                    w1 = 5
                ElseIf A = 5 Then
                    w0 = 2
                    w1 = 3
                ElseIf A = 6 Then
                    w0 = 2
                    w1 = 4
                ElseIf A = 7 Then
                    w0 = 2
                    w1 = 5
                ElseIf A = 8 Then
                    w0 = 3
                    w1 = 4
                ElseIf A = 9 Then
                    w0 = 3
                    w1 = 5
                ElseIf A = 10 Then
                    w0 = 4
                    w1 = 5
                End If
            ElseIf N = 1 Then
                w0 = A
            End If


        ElseIf K = 6 Then
            ' K = 6 still lists every rank explicitly. The K = 7 block further down switches to
            ' per-position range tests instead.
            If N = 6 Then
                w0 = 1
                w1 = 2
                w2 = 3
                w3 = 4
                w4 = 5
                w5 = 6
            ElseIf N = 5 Then
                ' There are six ranks, and rank A leaves out the member 7 - A: A = 1 gives 1..5
                ' and A = 6 gives 2..6.
                If A = 1 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                    w3 = 4
                    w4 = 5
                ElseIf A = 2 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                    w3 = 4
                    w4 = 6
                ElseIf A = 3 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                    w3 = 5
                    w4 = 6
                ElseIf A = 4 Then
                    w0 = 1
                    w1 = 2
                    w2 = 4
                    w3 = 5
                    w4 = 6
                ElseIf A = 5 Then
                    w0 = 1
                    w1 = 3
                    w2 = 4
                    w3 = 5
                    w4 = 6
                ElseIf A = 6 Then
                    w0 = 2
                    w1 = 3
                    w2 = 4
                    w3 = 5
                    w4 = 6
                End If
            ElseIf N = 4 Then
                ' Of the fifteen ranks, ten begin with 1, four with 2 and one with 3, that is
                ' C(5,3), C(4,3) and C(3,3). Example: A = 11 is the first rank after the block for
                ' 1, so it is the smallest four starting at 2, (2,3,4,5).
                If A = 1 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                    w3 = 4
                ElseIf A = 2 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                    w3 = 5
                ElseIf A = 3 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                    w3 = 6
                ElseIf A = 4 Then
                    w0 = 1
                    w1 = 2
                    w2 = 4
                    w3 = 5
                ElseIf A = 5 Then
                    w0 = 1
                    w1 = 2
                    w2 = 4
                    w3 = 6
                ElseIf A = 6 Then
                    w0 = 1
                    w1 = 2
                    w2 = 5
                    w3 = 6
                ElseIf A = 7 Then
                    w0 = 1
                    w1 = 3
                    w2 = 4
                    w3 = 5
                ElseIf A = 8 Then
                    w0 = 1
                    w1 = 3
                    w2 = 4
                    w3 = 6
                ElseIf A = 9 Then
                    w0 = 1
                    w1 = 3
                    w2 = 5
                    w3 = 6
                ElseIf A = 10 Then
                    w0 = 1
                    w1 = 4
                    w2 = 5
                    w3 = 6
                ElseIf A = 11 Then
                    w0 = 2
                    w1 = 3
                    w2 = 4
                    w3 = 5
                ElseIf A = 12 Then
                    w0 = 2
                    w1 = 3
                    w2 = 4
                    w3 = 6
                ElseIf A = 13 Then
                    w0 = 2
                    w1 = 3
                    w2 = 5
                    w3 = 6
                ElseIf A = 14 Then
                    w0 = 2
                    w1 = 4
                    w2 = 5
                    w3 = 6
                ElseIf A = 15 Then
                    w0 = 3
                    w1 = 4
                    w2 = 5
                    w3 = 6
                End If
            ElseIf N = 3 Then
                ' All C(6,3) = 20 ranks are listed, and the first-member blocks of 10, 6, 3 and 1
                ' entries end at A = 10, 16, 19 and 20. An A outside 1..20 matches no arm and
                ' leaves w0 to w2 as passed.
                If A = 1 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                ElseIf A = 2 Then
                    w0 = 1
                    w1 = 2
                    w2 = 4
                ElseIf A = 3 Then
                    w0 = 1
                    w1 = 2
                    w2 = 5
                ElseIf A = 4 Then
                    w0 = 1
                    w1 = 2
                    w2 = 6
                ElseIf A = 5 Then
                    w0 = 1
                    w1 = 3
                    w2 = 4
                ElseIf A = 6 Then
                    w0 = 1
                    w1 = 3
                    w2 = 5
                ElseIf A = 7 Then
                    w0 = 1
                    w1 = 3
                    w2 = 6
                ElseIf A = 8 Then
                    w0 = 1
                    w1 = 4
                    w2 = 5
                ElseIf A = 9 Then
                    w0 = 1
                    w1 = 4
                    w2 = 6
                ElseIf A = 10 Then
                    w0 = 1
                    w1 = 5
                    w2 = 6
                ElseIf A = 11 Then
                    w0 = 2
                    w1 = 3
                    w2 = 4
                ElseIf A = 12 Then
                    w0 = 2
                    w1 = 3
                    w2 = 5
                ElseIf A = 13 Then
                    w0 = 2
                    w1 = 3
                    w2 = 6
                ElseIf A = 14 Then
                    w0 = 2
                    w1 = 4
                    w2 = 5
                ElseIf A = 15 Then
                    w0 = 2
                    w1 = 4
                    w2 = 6
                ElseIf A = 16 Then
                    w0 = 2
                    w1 = 5
                    w2 = 6
                ElseIf A = 17 Then
                    w0 = 3
                    w1 = 4
                    w2 = 5
                ElseIf A = 18 Then
                    w0 = 3
                    w1 = 4
                    w2 = 6
                ElseIf A = 19 Then
                    w0 = 3
                    w1 = 5
                    w2 = 6
                ElseIf A = 20 Then
                    w0 = 4
                    w1 = 5
                    w2 = 6
                End If
            ElseIf N = 2 Then
                ' The fifteen pairs fall in blocks of 5, 4, 3, 2 and 1 by first member. For
                ' example, A = 13 is the first of the two pairs starting with 4, so the result is
                ' (4,5).
                If A = 1 Then
                    w0 = 1
                    w1 = 2
                ElseIf A = 2 Then
                    w0 = 1
                    w1 = 3
                ElseIf A = 3 Then
                    w0 = 1
                    w1 = 4
                ElseIf A = 4 Then
                    w0 = 1
                    w1 = 5
                ElseIf A = 5 Then
                    w0 = 1
                    w1 = 6
                ElseIf A = 6 Then
                    w0 = 2
                    w1 = 3
                ElseIf A = 7 Then
                    w0 = 2
                    w1 = 4
                ElseIf A = 8 Then
                    w0 = 2
                    w1 = 5
                ElseIf A = 9 Then
                    w0 = 2
                    w1 = 6
                ElseIf A = 10 Then
                    w0 = 3
                    w1 = 4
                ElseIf A = 11 Then
                    w0 = 3
                    w1 = 5
                ElseIf A = 12 Then
                    w0 = 3
                    w1 = 6
                ElseIf A = 13 Then
                    w0 = 4
                    w1 = 5
                ElseIf A = 14 Then
                    w0 = 4
                    w1 = 6
                ElseIf A = 15 Then
                    w0 = 5
                    w1 = 6
                End If
            ElseIf N = 1 Then
                w0 = A
            End If


        ElseIf K = 7 Then
            ' K = 7 has no N = 7 arm, so that request returns without writing anything.
            If N = 6 Then
                ' Six of seven is again leave-one-out, with rank A omitting member 8 - A. So A = 3
                ' drops 5 and gives (1,2,3,4,6,7).
                If A = 1 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                    w3 = 4
                    w4 = 5
                    w5 = 6
                ElseIf A = 2 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                    w3 = 4
                    w4 = 5
                    w5 = 7
                ElseIf A = 3 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                    w3 = 4
                    w4 = 6
                    w5 = 7
                ElseIf A = 4 Then
                    w0 = 1
                    w1 = 2
                    w2 = 3
                    w3 = 5
                    w4 = 6
                    w5 = 7
                ElseIf A = 5 Then
                    w0 = 1
                    w1 = 2
                    w2 = 4
                    w3 = 5
                    w4 = 6
                    w5 = 7
                ElseIf A = 6 Then
                    w0 = 1
                    w1 = 3
                    w2 = 4
                    w3 = 5
                    w4 = 6
                    w5 = 7
                ElseIf A = 7 Then
                    w0 = 2
                    w1 = 3
                    w2 = 4
                    w3 = 5
                    w4 = 6
                    w5 = 7
                End If
            ElseIf N = 5 Then
                ' From here each output position gets its own Select Case over A instead of one
                ' arm per rank. Each case list holds the ranks whose combination has that value in
                ' that position. The first member is 1 for the C(6,4) = 15 ranks, 2 for the next
                ' C(5,4) = 5, and 3 only for rank 21.
                Select Case A
                    Case 1 To 15
                        w0 = 1
                    Case 16 To 20
                        w0 = 2
                    ' Case Else also catches any A outside 1..21. Because every Select in this arm
                    ' ends in Case Else, such an A yields (3,4,5,6,7), the same as A = 21.
                    Case Else
                        w0 = 3
                End Select
                ' Within the block for 1 (ranks 1..15), the second member is 2 for ten ranks, 3
                ' for four (11..14) and 4 for one (15). The block for 2 puts 3 second for 16..19
                ' and 4 for 20, and rank 21 also has 4.
                Select Case A
                    Case 1 To 10
                        w1 = 2
                    Case 11 To 14, 16 To 19
                        w1 = 3
                    Case Else
                        w1 = 4
                End Select
                ' The third member follows the same nesting one level deeper. Ranks 1..6 are the
                ' six picks beginning 1,2, while the lists for 4 collect the sub-blocks beginning
                ' 1,3, then 1,4... wait, beginning 1,3 and 2,3 that still have room above.
                Select Case A
                    Case 1 To 6
                        w2 = 3
                    Case 7 To 9, 11 To 13, 16 To 18
                        w2 = 4
                    Case Else
                        w2 = 5

                End Select
                Select Case A
                    Case 1 To 3
                        w3 = 4
                    Case 4, 5, 7, 8, 11, 12, 16, 17
                        w3 = 5
                    Case Else
                        w3 = 6
                End Select
                ' Worked trace for A = 16: w0 is 2, w1 is 3, w2 is 4, w3 is 5 and here w4 is 6.
                ' That gives (2,3,4,5,6), the smallest combination starting with 2.
                Select Case A
                    Case 1
                        w4 = 5
                    Case 2, 4, 7, 11, 16
                        w4 = 6
                    Case Else
                        w4 = 7
                End Select

            ElseIf N = 4 Then
                ' By first member, C(6,3) = 20 ranks start with 1, C(5,3) = 10 with 2 (21..30),
                ' C(4,3) = 4 with 3 (31..34), and rank 35 with 4. The Else arm also takes A below
                ' 1 or above 35, setting w0 = 4, while the Select Cases below have no Case Else
                ' and leave w1 to w3 untouched.
                If A >= 1 AndAlso A <= 20 Then
                    w0 = 1
                ElseIf A >= 21 AndAlso A <= 30 Then
                    w0 = 2
                ElseIf A >= 31 AndAlso A <= 34 Then
                    w0 = 3
                Else
                    w0 = 4
                End If




                ' The trailing comments on the next two Case lines give the same rank lists
                ' written as ranges.
                Select Case A
                    Case 1 To 10
                        w1 = 2
                    Case 11, 12, 13, 14, 15, 16, 21, 22, 23, 24, 25, 26 '11 To 16, 21 To 26
                        w1 = 3
                    Case 17, 18, 19, 27, 28, 29, 31, 32, 33 '17 To 19, 27 To 29, 31 To 33
                        w1 = 4
                    Case 20, 30, 34, 35
                        w1 = 5
                End Select
                ' The third member is 3 only for the four picks beginning 1,2,3. Each later list
                ' gathers, from every block, the ranks whose first two members leave that value as
                ' the smallest remaining choice, or a later one.
                Select Case A
                    Case 1 To 4
                        w2 = 3
                    Case 5 To 7, 11 To 13, 21 To 23
                        w2 = 4
                    Case 8 To 9, 14 To 15, 17 To 18, 24 To 25, 27 To 28, 31 To 32
                        w2 = 5
                    Case 10, 16, 19, 20, 26, 29, 30, 33 To 35
                        w2 = 6

                End Select


                ' Trace A = 21: w0 = 2, w1 = 3, w2 = 4 and w3 = 5, giving (2,3,4,5), the first
                ' rank after the twenty that start with 1.
                Select Case A
                    Case 1
                        w3 = 4
                    Case 2, 5, 11, 21
                        w3 = 5
                    Case 3, 6, 8, 12, 14, 17, 22, 24, 27, 31
                        w3 = 6
                    Case 4, 7, 9, 10, 13, 15, 16, 18, 19, 20, 23, 25, 26, _
                        28, 29, 30, 32 To 35
                        w3 = 7
                End Select

            ElseIf N = 3 Then
                ' For three of seven, the first-member blocks hold 15, 10, 6, 3 and 1 ranks
                ' (C(6,2) down to C(2,2)), ending at 15, 25, 31, 34 and 35. An A outside 1..35
                ' matches nothing here or below and leaves w0 to w2 as passed.
                If A >= 1 AndAlso A <= 15 Then
                    w0 = 1
                ElseIf A >= 16 AndAlso A <= 25 Then
                    w0 = 2
                ElseIf A >= 26 AndAlso A <= 31 Then
                    w0 = 3
                ElseIf A >= 32 AndAlso A <= 34 Then
                    w0 = 4
                ElseIf A = 35 Then
                    w0 = 5
                End If

                ' Inside each first-member block, the second member rises in sub-blocks that
                ' shrink by one. For the block for 1, these are ranks 1..5 with 2, 6..9 with 3,
                ' 10..12 with 4, 13..14 with 5 and 15 with 6.
                Select Case A
                    Case 1 To 5
                        w1 = 2
                    Case 6 To 9, 16 To 19
                        w1 = 3
                    Case 10 To 12, 20 To 22, 26 To 28
                        w1 = 4
                    Case 13, 14, 23, 24, 29, 30, 32, 33
                        w1 = 5
                    Case 15, 25, 31, 34, 35
                        w1 = 6

                End Select
                ' Example A = 26: w0 = 3, w1 = 4 and w2 = 5, the smallest triple that starts with
                ' 3.
                Select Case A
                    Case 1
                        w2 = 3
                    Case 2, 6, 16
                        w2 = 4
                    Case 3, 7, 10, 17, 20, 26
                        w2 = 5
                    Case 4, 8, 11, 13, 18, 21, 23, 27, 29, 32
                        w2 = 6
                    Case 5, 9, 12, 14, 15, 19, 22, 24, 25, 28, 30, 31, 33, 34, 35
                        w2 = 7
                End Select
            ElseIf N = 2 Then
                ' Pairs from seven group by first member into 6, 5, 4, 3, 2 and 1 ranks, so the
                ' blocks end at 6, 11, 15, 18, 20 and 21.
                If A >= 1 AndAlso A <= 6 Then
                    w0 = 1
                ElseIf A >= 7 AndAlso A <= 11 Then
                    w0 = 2
                ElseIf A >= 12 AndAlso A <= 15 Then
                    w0 = 3
                ElseIf A >= 16 AndAlso A <= 18 Then
                    w0 = 4
                ElseIf A = 19 OrElse A = 20 Then
                    w0 = 5
                ElseIf A = 21 Then
                    w0 = 6

                End If

                ' The second member counts up within each block and restarts one above the first
                ' member. A = 12 is the first pair starting with 3, so w1 = 4 and the result is
                ' (3,4).
                Select Case A
                    Case 1
                        w1 = 2
                    Case 2, 7
                        w1 = 3
                    Case 3, 8, 12
                        w1 = 4
                    Case 4, 9, 13, 16
                        w1 = 5
                    Case 5, 10, 14, 17, 19
                        w1 = 6
                    Case 6, 11, 15, 18, 20, 21
                        w1 = 7
                End Select

            ElseIf N = 1 Then
                ' As for smaller K, N = 1 passes A straight through with no range check.
                w0 = A
            End If

        End If
    End Sub

End Class
