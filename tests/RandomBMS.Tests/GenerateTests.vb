''' <summary>
''' Checks the main form's chart generator: each test calls Start, sets mode and option controls,
''' clicks Button1 and reads the result back through Label9, TextBox1, Measure and Steps. Keys lists
''' the seven lanes checked when no bass lane is in play. Groups holds chord-size patterns that
''' SetGroup loads and AssertChords then expects the generated steps to follow. The only state the
''' tests share is these two read-only arrays.
''' </summary>
Public Class GenerateTests
    Inherits FormTest

    Shared ReadOnly Keys As String() = {"11", "12", "13", "14", "15", "18", "19"}
    ''' <summary>
    ''' Patterns run from one beat of two notes up to four beats with a repeated size, and Groups(3)
    ''' is also used on its own in the bass test.
    ''' </summary>
    Shared ReadOnly Groups As Integer()() = {({2}), ({1, 3}), ({3, 1, 2}), ({3, 1, 1, 2})}

    <Fact>
    Public Sub NoteCountFollowsEveryInputItReads()
        Dim f = Start()
        f.NumericUpDown3.Value = 4
        ' Each total is the per-measure count times the four measures: 16 gives 64, 12 gives 48,
        ' and 9 gives 36.
        Assert.Equal("64 ノーツ　　(16 ノーツ/小節)　", f.Label9.Text)
        f.RadioButton6.Checked = True
        f.NumericUpDown4.Value = 2
        Assert.Equal("64 ノーツ　　(16 ノーツ/小節)　", f.Label9.Text)
        SetGroup(f, 2, 1)
        Assert.Equal("48 ノーツ　　(12 ノーツ/小節)　", f.Label9.Text)
        f.ComboBox1.SelectedItem = "8"
        f.NumericUpDown1.Value = 6
        Assert.Equal("36 ノーツ　　(9 ノーツ/小節)　", f.Label9.Text)
        f.CheckBox5.Checked = True
        f.NumericUpDown9.Value = 2
        ' Checking CheckBox5 appends a separate 7鍵 term and leaves the first part of the label
        ' unchanged.
        Assert.Equal("36 ノーツ　　(9 ノーツ/小節)　 + 6 ノーツ (7鍵)", f.Label9.Text)
        f.CheckBox4.Checked = True
        f.ComboBox2.SelectedItem = "4分"
        ' Once the turntable is on, the per-measure part drops out and the 皿 term is appended
        ' last.
        Assert.Equal("36 ノーツ　 + 6 ノーツ (7鍵) + 12 ノーツ (皿)", f.Label9.Text)

        ' 階段 counts NumericUpDown4 notes on every step.
        f.CheckBox4.Checked = False
        f.ComboBox3.SelectedIndex = 1
        f.NumericUpDown4.Value = 3
        ' 18 a measure is three notes on each of six steps, so four measures give 72.
        Assert.Equal("72 ノーツ　　(18 ノーツ/小節)　", f.Label9.Text)
    End Sub

    <Fact>
    Public Sub PlainGenerationLightsEachStepsChordFromTheStartMeasure()
        Dim f = Start()
        f.NumericUpDown2.Value = 5
        f.NumericUpDown3.Value = 3
        ' Every run is drawn anew, so each group is generated a few times.
        For Each chords In Groups.SelectMany(Function(g) Enumerable.Repeat(g, 5))
            SetGroup(f, chords)
            f.Button1.PerformClick()
            ' Three measures of seven lanes give 21 lines starting with "#", and measure 4 stays
            ' empty because generation begins at measure 5.
            Assert.Equal(3 * 7, f.TextBox1.Lines.Count(Function(l) l.StartsWith("#")))
            Assert.Empty(Measure(f, 4))
            Assert.Equal(Keys, Measure(f, 5).Keys)
            Dim all = Steps(f, 5, 7, Keys)
            ' Sixteen steps a measure over three measures gives 48 steps.
            Assert.Equal(3 * 16, all.Count)
            AssertChords(all, chords)
        Next
    End Sub

    <Fact>
    Public Sub RepeatedNotesAllowedLightsEachStepsChord()
        Dim f = Start()
        ' CheckBox1 is 縦連許可, and AssertChords is called with repeats:=True to match.
        f.CheckBox1.Checked = True
        For Each chords In Groups
            SetGroup(f, chords)
            f.Button1.PerformClick()
            AssertChords(Steps(f, 1, 8, Keys), chords, repeats:=True)
        Next
    End Sub

    <Fact>
    Public Sub BassWritesItsLaneBesideSixKeyLanes()
        Dim f = Start()
        f.CheckBox5.Checked = True
        f.CheckBox7.Checked = True
        f.TextBox4.Text = "B"
        ' With TextBox4 at "B" and NumericUpDown9 at 4, lane 19 reads "0B0B0B0B" and the chords
        ' use only the other six lanes.
        f.NumericUpDown9.Value = 4
        For Each chords In Groups
            SetGroup(f, chords)
            f.Button1.PerformClick()
            AssertChords(Steps(f, 1, 8, "11", "12", "13", "14", "15", "18"), chords)
            Assert.Equal("0B0B0B0B", Measure(f, 8)("19"))
        Next
        ' 1 to 3 keys put the bass on channel 11 and the keys on lanes 2 to 7.
        f.NumericUpDown8.Value = 1
        f.Button1.PerformClick()
        ' Groups(3), {3, 1, 1, 2}, is still the group set by the last loop pass.
        AssertChords(Steps(f, 1, 8, "12", "13", "14", "15", "18", "19"), Groups(3))
        Assert.Equal("0B0B0B0B", Measure(f, 1)("11"))
    End Sub

    <Fact>
    Public Sub EvenedOutLightsEachStepsChord()
        Dim f = Start()
        f.CheckBox6.Checked = True
        For Each chords In Groups
            SetGroup(f, chords)
            f.Button1.PerformClick()
            AssertChords(Steps(f, 1, 8, Keys), chords)
        Next
    End Sub

    <Fact>
    Public Sub StaircaseStartsOnItsLaneAndMovesOneLaneAStep()
        Dim f = Start()
        f.ComboBox3.SelectedIndex = 1
        f.RadioButton12.Checked = True
        f.NumericUpDown6.Value = 2
        f.Button1.PerformClick()
        Dim all = Steps(f, 1, 8, Keys)
        ' With RadioButton12 the first step is lane 6 alone, and every later step is exactly one
        ' lane from the one before.
        Assert.Equal({6}, all(0))
        AssertChords(all, {1})
        For s = 1 To all.Count - 1
            Assert.Equal(1, Math.Abs(all(s)(0) - all(s - 1)(0)))
        Next

        ' A pair 2 lanes apart that would pass lane 7 from lane 5 starts on the top wall, 4 and 7.
        f.ComboBox3.SelectedIndex = 0
        f.NumericUpDown4.Value = 2
        f.ComboBox3.SelectedIndex = 1
        f.NumericUpDown5.Value = 2
        f.RadioButton11.Checked = True
        f.Button1.PerformClick()
        all = Steps(f, 1, 8, Keys)
        Assert.Equal({4, 7}, all(0))
        AssertChords(all, {2})

        ' Three notes from a start lane they cannot take ask once and write nothing.
        f.ComboBox3.SelectedIndex = 0
        f.NumericUpDown4.Value = 3
        f.ComboBox3.SelectedIndex = 1
        ' Interval 0 from RadioButton3 and interval 1 from RadioButton11 each expect exactly one
        ' box and an empty TextBox1.
        For Each choice In {(Interval:=0, Lane:=f.RadioButton3), (Interval:=1, Lane:=f.RadioButton11)}
            f.NumericUpDown5.Value = choice.Interval
            choice.Lane.Checked = True
            Assert.Equal(1, Answering(AddressOf f.Button1.PerformClick, Sub(box) box.Close()))
            Assert.Equal("", f.TextBox1.Text)
        Next
    End Sub

    <Fact>
    Public Sub EveryGeneratorWritesTheTurntableLine()
        Dim f = Start()
        f.CheckBox4.Checked = True
        f.TextBox3.Text = "T"
        ' At 8分, every generator must write "0T" eight times on lane 16 of measure 8.
        f.ComboBox2.SelectedItem = "8分"
        Dim modes As Action() = {
            Sub() f.CheckBox1.Checked = True,
            Sub() f.CheckBox5.Checked = True,
            Sub() f.CheckBox6.Checked = True,
            Sub() f.ComboBox3.SelectedIndex = 1}
        For Each setMode In modes
            f.ComboBox3.SelectedIndex = 0
            f.CheckBox1.Checked = False
            f.CheckBox5.Checked = False
            f.CheckBox6.Checked = False
            setMode()
            ' 階段 is run only with the one-note group {1}, while the other modes take every group.
            For Each chords In If(f.ComboBox3.SelectedIndex = 0, Groups, {({1})})
                SetGroup(f, chords)
                f.Button1.PerformClick()
                Assert.Equal(String.Concat(Enumerable.Repeat("0T", 8)), Measure(f, 8)("16"))
            Next
        Next

        ' 2小節 hits every other measure; 6分 in 3/4 is 4.5 a measure, one every 4 of 18 cells.
        f.ComboBox3.SelectedIndex = 0
        f.CheckBox1.Checked = False
        f.ComboBox2.SelectedItem = "2小節"
        f.Button1.PerformClick()
        Assert.Equal({"0T", "00", "0T"}, {Measure(f, 1)("16"), Measure(f, 2)("16"), Measure(f, 3)("16")})
        f.ComboBox2.SelectedItem = "6分"
        f.NumericUpDown1.Value = 3
        f.Button1.PerformClick()
        ' Each 3/4 measure has 18 cells; hits land on cells 0, 4, 8, 12 and 16, then 20, 24, 28
        ' and 32 fall on cells 2, 6, 10 and 14 of measure 2.
        Assert.Equal("0T0000000T0000000T0000000T0000000T00", Measure(f, 1)("16"))
        Assert.Equal("00000T0000000T0000000T0000000T000000", Measure(f, 2)("16"))

        ' An interval the code does not know only asks for one.
        f.ComboBox2.SelectedIndex = -1
        Assert.Equal(1, Answering(AddressOf f.Button1.PerformClick, Sub(box) box.Close()))
        Assert.Equal("", f.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub ModesAndOptionsSwitchTheLayoutAndTheGenerateButton()
        Dim f = Start()
        SetGroup(f, 1, 1)
        Assert.Equal({True, False, False}, {f.NumericUpDown5.Enabled, f.NumericUpDown6.Enabled, f.NumericUpDown7.Enabled})
        f.CheckBox1.Checked = True
        f.CheckBox6.Checked = True
        ' 縦連許可 together with 均等化 disables Button1 and relabels it "開発中".
        Assert.False(f.Button1.Enabled)
        Assert.Equal("開発中", f.Button1.Text)

        ' 階段 clears 縦連許可 and can generate again; 転回する has no generator.
        f.CheckBox6.Checked = False
        f.ComboBox3.SelectedIndex = 1
        Assert.Equal("階段モード", f.Label12.Text)
        Assert.True(f.RadioButton13.Visible And f.GroupBox8.Visible And f.Label16.Visible)
        Assert.False(f.CheckBox1.Checked)
        Assert.True(f.Button1.Enabled)
        ' In 階段, checking 縦連許可 again disables Button1, and leaving 階段 with 均等化 on keeps it
        ' disabled and hides the 階段 controls.
        f.CheckBox1.Checked = True
        Assert.False(f.Button1.Enabled)
        f.CheckBox6.Checked = True
        f.ComboBox3.SelectedIndex = 0
        Assert.False(f.RadioButton13.Visible Or f.GroupBox8.Visible)
        Assert.False(f.Button1.Enabled)

        ' 交互 has no generator; back in 通常, bass checked there with 縦連許可 writes the placeholder.
        f.CheckBox6.Checked = False
        f.ComboBox3.SelectedIndex = 2
        Assert.Equal("交互モード", f.Label12.Text)
        Assert.False(f.Button1.Enabled)
        f.CheckBox5.Checked = True
        f.ComboBox3.SelectedIndex = 0
        f.Button1.PerformClick()
        Assert.Equal("開発中です...", f.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub ZeroNoteFirstBeatKeepsEveryLaneAligned()
        Dim f = Start()
        ' Each pass turns on 均等化, bass or nothing, runs groups that open with a zero-note step,
        ' then unchecks its boxes so the next pass starts from plain mode.
        For Each options In {({f.CheckBox6}), ({f.CheckBox5}), ({})}
            For Each cb In options
                cb.Checked = True
            Next
            For Each chords In {({0, 2}), ({0, 1, 3}), ({0, 2, 1, 1})}
                SetGroup(f, chords)
                f.Button1.PerformClick()
                ' With CheckBox5 on, only the six lanes 11 to 18 are checked for chords.
                Dim lanes = If(f.CheckBox5.Checked, {"11", "12", "13", "14", "15", "18"}, Keys)
                AssertChords(Steps(f, 1, 8, lanes), chords)
            Next
            For Each cb In options
                cb.Checked = False
            Next
        Next
        ' The bass generator for one beat a group, and 均等化's later beats of 0 notes.
        f.CheckBox5.Checked = True
        SetGroup(f, 0)
        f.Button1.PerformClick()
        AssertChords(Steps(f, 1, 8, "11", "12", "13", "14", "15", "18"), {0})
        f.CheckBox5.Checked = False
        f.CheckBox6.Checked = True
        ' SetGroup(f, 2, 0) puts the zero-note step after a two-note step under 均等化.
        SetGroup(f, 2, 0)
        f.Button1.PerformClick()
        AssertChords(Steps(f, 1, 8, Keys), {2, 0})
    End Sub
End Class
