Imports System.Runtime.InteropServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real forms. Each main window starts with Application.StartupPath, where the program
''' keeps RandomBMS.ini, pointed at a new temporary folder of the test's own.
''' </summary>
Module Ui
    <DllImport("__Internal")>
    Private Function mono_runtime_set_main_args(argc As Integer, argv As String()) As Integer
    End Function

    Public Folder As String

    ''' <summary>Points Application.StartupPath at a new empty folder.</summary>
    Sub OwnFolder()
        Folder = IO.Path.Combine(IO.Path.GetTempPath(), "RandomBMS.Tests." & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        mono_runtime_set_main_args(1, {IO.Path.Combine(Folder, "RandomBMS.exe")})
        The_End = 0
    End Sub

    ''' <summary>Shows a main window as the program does; its Load reads the folder's ini.</summary>
    Function Start(Optional sameFolder As Boolean = False) As Form1
        If Not sameFolder Then OwnFolder()
        The_End = 0
        Dim f As New Form1
        f.Show()
        Return f
    End Function

    ''' <summary>Clicks, answering each modal dialog it opens with answer; returns how many opened.</summary>
    Function Answering(click As Action, answer As Action(Of Form)) As Integer
        Dim seen As New List(Of Form)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each o As Form In Application.OpenForms
                                   If o.Modal AndAlso Not seen.Contains(o) Then
                                       seen.Add(o)
                                       answer(o)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        click()
        t.Dispose()
        Return seen.Count
    End Function

    ''' <summary>The data of each line of measure m in the output, by channel.</summary>
    Function Measure(f As Form1, m As Integer) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For Each l In f.TextBox1.Lines
            If l.StartsWith("#" & m.ToString("000")) Then d.Add(l.Substring(4, 2), l.Substring(7))
        Next
        Return d
    End Function

    ''' <summary>
    ''' The lanes lit at each step of measures first to last, read from the key channels given;
    ''' every key line of a measure must hold the same number of two-character cells.
    ''' </summary>
    Function Steps(f As Form1, first As Integer, last As Integer, ParamArray keys As String()) As List(Of List(Of Integer))
        Dim all As New List(Of List(Of Integer))
        For m = first To last
            Dim d = Measure(f, m)
            Dim n = d(keys(0)).Length \ 2
            For Each k In keys
                Assert.Equal(n * 2, d(k).Length)
            Next
            For s = 0 To n - 1
                Dim lit As New List(Of Integer)
                For k = 0 To keys.Length - 1
                    If d(keys(k)).Substring(2 * s, 2) <> "00" Then lit.Add(k + 1)
                Next
                all.Add(lit)
            Next
        Next
        Return all
    End Function

    ''' <summary>Each step lights the chord of its place in the cycle, on lanes the step before left free.</summary>
    Sub AssertChords(all As List(Of List(Of Integer)), chords As Integer(), Optional repeats As Boolean = False)
        For s = 0 To all.Count - 1
            Assert.Equal(chords(s Mod chords.Length), all(s).Count)
            If s > 0 AndAlso Not repeats Then Assert.Empty(all(s).Intersect(all(s - 1)))
        Next
    End Sub

    ''' <summary>Sets the group size and the notes of each beat in the group.</summary>
    Sub SetGroup(f As Form1, ParamArray chords As Integer())
        Dim group = {f.RadioButton1, f.RadioButton2, f.RadioButton3, f.RadioButton4}
        Dim notes = {f.NumericUpDown4, f.NumericUpDown5, f.NumericUpDown6, f.NumericUpDown7}
        group(chords.Length - 1).Checked = True
        For i = 0 To chords.Length - 1
            notes(i).Value = chords(i)
        Next
    End Sub
End Module

''' <summary>
''' Closes every form a test leaves open, so that one failing test does not fail the next, and
''' removes the test's folder.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        The_End = 1
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
        If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
    End Sub
End Class
