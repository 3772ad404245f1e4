''' <summary>
''' Starts the program as its application framework does and checks its first window. A one-shot
''' timer tick, fired once the message loop runs, records the main window's starting controls,
''' clicks Button1 and Button4, then closes the window; Run returns when the loop ends, and the
''' asserts check what the tick captured.
''' </summary>
Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub ProgramOpensItsMainWindowAndEndsWhenItClosesWithThePreviewOpen()
        OwnFolder()
        Dim main As Form1 = Nothing, first As String = "", preview As Form3 = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               Try
                                   main = Application.OpenForms.OfType(Of Form1)().Single()
                                   first = String.Join("|", main.Label12.Text, main.Button1.Text, main.Button1.Enabled, main.ComboBox1.Text, main.RadioButton1.Checked, main.RadioButton8.Checked, main.Label9.Text)
                                   main.Button1.PerformClick()
                                   main.Button4.PerformClick()
                                   preview = Application.OpenForms.OfType(Of Form3)().Single()
                                   main.Close()
                               Finally
                                   ' If anything failed before the main window closed, ending the
                                   ' thread stops the loop, so Run cannot hang.
                                   If main Is Nothing OrElse Not main.IsDisposed Then Application.ExitThread()
                               End Try
                           End Sub
        t.Start()
        Call New RandomBMS.My.MyApplication().Run({})

        Assert.Equal("通常モード|生成|True|4|True|True|128 ノーツ　　(16 ノーツ/小節)　", first)
        ' With no RandomBMS.ini the note numbers are those of Form2's reset.
        Assert.Equal(0, X_State)
        Assert.Equal({"01", "01", "01", "01"}, {X0, X1(4, 5), X2(7), X3(4, 2)})
        Assert.True(preview.Visible)
        Assert.True(main.IsDisposed)
    End Sub
End Class
