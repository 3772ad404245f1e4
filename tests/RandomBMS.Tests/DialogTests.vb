Imports System.Drawing

Public Class DialogTests
    Inherits FormTest

    <Fact>
    Public Sub CopyPutsTheChartOnTheClipboardAndSaysSo()
        Dim f = Start()
        Clipboard.SetText("before")
        ' With no chart generated yet, the copy button must raise no box and leave the seeded
        ' clipboard text in place.
        Assert.Equal(0, Answering(AddressOf f.Button2.PerformClick, Sub(box) box.Close()))
        Assert.Equal("before", Clipboard.GetText())

        ' After Button1 fills TextBox1, the same click raises exactly one box, which the handler
        ' closes, and the clipboard then holds the chart text.
        f.Button1.PerformClick()
        Assert.Equal(1, Answering(AddressOf f.Button2.PerformClick, Sub(box) box.Close()))
        Assert.Equal(f.TextBox1.Text, Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub NoteNumbersAreStoredInTheIniAndReadBackAtTheNextStart()
        Dim f = Start()
        Answering(AddressOf f.Button3.PerformClick,
                  Sub(dialog)
                      Dim d = DirectCast(dialog, Form2)
                      d.RadioButton3.Checked = True
                      d.TextBox1_0.Text = "0Z"
                      d.TextBox1.Text = "11"
                      d.TextBox3_1.Text = "A1"
                      d.TextBox3_7.Text = "7"
                      d.ButtonOK.PerformClick()
                  End Sub)
        ' Reopening after ComboBox3 moves to index 1 sets TextBox2, which comes back below as
        ' X3(1, 1).
        f.ComboBox3.SelectedIndex = 1
        Answering(AddressOf f.Button3.PerformClick,
                  Sub(dialog)
                      DirectCast(dialog, Form2).TextBox2.Text = "32"
                      DirectCast(dialog, Form2).ButtonOK.PerformClick()
                  End Sub)
        Assert.Contains("Num2-1=A1", IO.File.ReadAllText(IO.Path.Combine(Folder, "RandomBMS.ini")))
        f.Close()
        ' Blanking the shared values after closing means anything asserted after the restart had
        ' to be read from the ini.
        X_State = 0 : X0 = "" : X1(1, 0) = "" : X2(1) = "" : X2(7) = "" : X3(1, 1) = ""

        f = Start(sameFolder:=True)
        ' The single-digit "7" is read back padded to "07", and X2(4) reads "01" though the test
        ' never set it.
        Assert.Equal({"0Z", "11", "A1", "07", "32", "01"}, {X0, X1(1, 0), X2(1), X2(7), X3(1, 1), X2(4)})
        Dim shown = ""
        Answering(AddressOf f.Button3.PerformClick,
                  Sub(dialog)
                      Dim d = DirectCast(dialog, Form2)
                      shown = String.Join("|", d.RadioButton3.Checked, d.TextBox1_0.Text, d.TextBox1.Text, d.TextBox3_1.Text)
                      d.ButtonCancel.PerformClick()
                  End Sub)
        Assert.Equal("True|0Z|11|A1", shown)

        ' State 2 writes each lane's own number.
        f.Button1.PerformClick()
        For Each lane In {"11", "19"}
            ' Measures 1 to 8 of each lane are joined and split into 2-character cells; with
            ' duplicates removed only "00" and that lane's number remain, "A1" for lane 11 and
            ' "07" for lane 19.
            Dim line = String.Concat(Enumerable.Range(1, 8).Select(Function(m) Measure(f, m)(lane)))
            Dim cells = Enumerable.Range(0, line.Length \ 2).Select(Function(i) line.Substring(2 * i, 2))
            Assert.Equal({"00", If(lane = "11", "A1", "07")}, cells.Distinct().OrderBy(Function(c) c, StringComparer.Ordinal))
        Next
    End Sub

    <Fact>
    Public Sub CancelKeepsTheNoteNumbersAfterAReset()
        Dim f = Start()
        Dim reset = ""
        Answering(AddressOf f.Button3.PerformClick,
                  Sub(dialog)
                      Dim d = DirectCast(dialog, Form2)
                      d.TextBox1_0.Text = "0Z"
                      d.TextBox3_1.Text = "0Y"
                      ' Button1 resets the boxes, so TextBox1_0, TextBox3_1 and TextBox24 each
                      ' read "01" right after it.
                      d.Button1.PerformClick()
                      reset = d.TextBox1_0.Text & d.TextBox3_1.Text & d.TextBox24.Text
                      d.TextBox3_2.Text = "0X"
                      d.RadioButton2.Checked = True
                      d.ButtonCancel.PerformClick()
                  End Sub)
        Assert.Equal("010101", reset)
        ' Cancel leaves X_State at 0 and X0 and X2(2) at "01", and no ini file is written.
        Assert.Equal({"0", "01", "01"}, {X_State.ToString(), X0, X2(2)})
        Assert.False(IO.File.Exists(IO.Path.Combine(Folder, "RandomBMS.ini")))
    End Sub

    <Fact>
    Public Sub PreviewShowsTheGeneratedMeasuresAndStepsThroughThem()
        Dim f = Start()
        ' Starting at measure 3 with three measures, the preview opens on bar "003", and its Gyou
        ' for lanes 12 and 13 matches that measure's lane 12 text.
        f.NumericUpDown2.Value = 3
        f.NumericUpDown3.Value = 3
        f.CheckBox4.Checked = True
        f.ComboBox2.SelectedItem = "4分"
        f.Button1.PerformClick()
        f.Button4.PerformClick()
        Dim p = Application.OpenForms.OfType(Of Form3)().Single()
        Assert.Equal("003", p.Label1.Text)
        Assert.Equal(Measure(f, 3)("12"), p.Gyou("12", "13"))

        Dim bars = ""
        ' Bars run 3 to 5, so steps clamp at the ends: up 4, up five stops at 5, up stays 5, down
        ' 4, down five stops at 3, down stays 3, then top 5 and bottom 3.
        For Each b In {p.ButtonU, p.ButtonU5, p.ButtonU, p.ButtonD, p.ButtonD5, p.ButtonD, p.Button_Top, p.Button_Bottom}
            p.Button_Click(b, EventArgs.Empty)
            bars &= p.Label1.Text & " "
        Next
        Assert.Equal("004 005 005 004 003 003 005 003 ", bars)

        ' The turntable lane is drawn on the 1P side, or on the 2P side.
        For Each side In {p.Button1, p.Button2}
            side.PerformClick()
            ' The red pixel on row 417 must be at x 10 after Button1 and at x 220 after Button2,
            ' never both.
            Using bmp As New Bitmap(280, 500), g = Graphics.FromImage(bmp)
                p.PictureBox1_Paint(p.PictureBox1, New PaintEventArgs(g, New Rectangle(0, 0, 280, 500)))
                Assert.Equal(side Is p.Button1, bmp.GetPixel(10, 417).ToArgb() = Color.Red.ToArgb())
                Assert.Equal(side Is p.Button2, bmp.GetPixel(220, 417).ToArgb() = Color.Red.ToArgb())
            End Using
        Next

        ' Generating again redraws the open preview; closing only hides it.
        f.Button1.PerformClick()
        Assert.Equal(Measure(f, 3)("12"), p.Gyou("12", "13"))
        p.Close()
        ' Closing leaves the same instance neither visible nor disposed, so Button4 can show it
        ' again.
        Assert.False(p.Visible Or p.IsDisposed)
        f.Button4.PerformClick()
        Assert.True(p.Visible)
    End Sub
End Class
