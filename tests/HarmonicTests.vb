''' <summary>The start, the register table and its harmonic windows, files, filter, report.</summary>
Public Class HarmonicTests

    ''' <summary>
    ''' Titles of the register_h windows, sorted; Str gives non-negative numbers a leading space, so
    ''' titles read ' 0.harmonikus' and single digits sort in slot order.
    ''' </summary>
    Private Shared Function Windows(f As Form) As List(Of String)
        Return f.MdiChildren.Where(Function(c) c.Name = "register_h").Select(Function(c) c.Text).OrderBy(Function(t) t).ToList()
    End Function

    ''' <summary>
    ''' Finds slot i's window by the same title that register_h reads back with Val(Me.Text) to
    ''' reach record i at i * 16.
    ''' </summary>
    Private Shared Function Harmonic(f As Form, i As Integer) As register.register_h
        Return f.MdiChildren.OfType(Of register.register_h).First(Function(c) c.Text = Str(i) + ".harmonikus")
    End Function

    <Fact>
    Public Sub StartBringsBackSettingsAndTheLastFile()
        Dim file = SampleFile()
        Dim f = Start(file, Sub()
                                My.Settings.time = 2.5 : My.Settings.shift = 3 : My.Settings.repeat = 1.5 : My.Settings.f_sample = 8000
                                My.Settings.win_left = 40 : My.Settings.win_top = 30 : My.Settings.win_width = 700 : My.Settings.win_height = 520
                            End Sub)
        Assert.Equal({"2.5", "3", "1.5", "1000"}, {f.TextBox3.Text, f.TextBox4.Text, f.TextBox5.Text, f.TextBox1.Text})
        Assert.Equal({40, 30, 700, 520}, {f.Left, f.Top, f.Width, f.Height})
        Assert.Equal("Regiszterteszt: " + file, f.Text)
        Assert.Equal({" 0.harmonikus", " 2.harmonikus"}, Windows(f))
        Dim h = Harmonic(f, 0)
        ' Record 0 of the sample is FB 0B FE FF E8 03 03 02: a byte of -5, the words -2 and 1000
        ' low byte first, then 3 and an octave of 2, the same bytes the .pword line of the report
        ' shows as words.
        Assert.Equal({-5D, -2D, 1000D, 3D, 2D}, {h.NumericUpDown1.Value, h.NumericUpDown2.Value, h.NumericUpDown3.Value, h.NumericUpDown4.Value, h.NumericUpDown9.Value})
        Assert.True(h.CheckBox1.Checked And h.CheckBox2.Checked)
        ' Record 2's last word, bytes 14 and 15, is 00 80, read signed as -32768.
        Assert.Equal(-32768D, Harmonic(f, 2).NumericUpDown8.Value)
        Assert.False(Harmonic(f, 2).CheckBox1.Checked)
        Assert.False(f.modify(1))
        f.Close()
        ' A remembered file that is gone starts with no records; a short one gets empty records.
        f = Start(TempPath(".register"))
        Assert.Equal("1000", f.TextBox1.Text)
        Assert.Empty(Windows(f))
        f.Close()
        Dim part = TempPath(".register")
        ' Two bytes give record 0 the value FB and flags 1, the in-use bit alone; the table is
        ' still padded to eight 16-byte records, 128 bytes.
        IO.File.WriteAllBytes(part, {&HFB, 1})
        f = Start(part)
        Assert.Equal({" 0.harmonikus"}, Windows(f))
        Assert.Equal(128, f.harm.Length)
        f.Close()
    End Sub

    <Fact>
    Public Sub CloseSavesSettingsForTheNextStart()
        Dim f = Start()
        f.TextBox3.Text = "1.25" : f.TextBox4.Text = "7" : f.TextBox5.Text = "0.5"
        f.SetBounds(50, 60, 720, 500)
        f.Close()
        Assert.Equal({1.25, 7, 0.5, 50, 60, 720, 500}, {My.Settings.time, My.Settings.shift, My.Settings.repeat, My.Settings.win_left, My.Settings.win_top, My.Settings.win_width, My.Settings.win_height})
        ' A fresh form must take the saved values when shown, so this shows that Close wrote them.
        Dim g As New register.register
        g.Show() : Pump(50)
        Assert.Equal({"1.25", "7", "0.5"}, {g.TextBox3.Text, g.TextBox4.Text, g.TextBox5.Text})
        Assert.Equal(New Rectangle(50, 60, 720, 500), g.Bounds)
        g.Close()
    End Sub

    <Fact>
    Public Sub NewHarmonicTakesFreeSlotsUpToEight()
        Dim f = Start()
        For i = 0 To 7
            f.NewToolStripMenuItem.PerformClick()
        Next
        Assert.Equal(8, Windows(f).Count)
        ' In use and state by default; the window's check boxes add audio and mark it modified.
        Assert.Equal(&HF, CInt(f.harm(7 * 16 + 1)))
        ' FormClosed clears bit 0 of record 3's flag byte, so the next new harmonic reuses slot 3,
        ' the fourth sorted title.
        Harmonic(f, 3).Close()
        f.NewToolStripButton.PerformClick()
        Assert.Equal(" 3.harmonikus", Windows(f)(3))
        ' With all eight slots in use again, the next request shows the limit message.
        Answer(MsgBoxResult.Ok)
        f.NewToolStripMenuItem.PerformClick()
        Assert.Equal({"MAximum 8 harmonikust lehet beállítani!"}, Said)
        f.Close()
    End Sub

    <Fact>
    Public Sub CopyOfHarmonicZeroGoesToTheFirstFreeSlot()
        Dim f = Start(SampleFile())
        ' The sample uses slots 0 and 2, so the copy lands in slot 1 with all 16 bytes, flag byte
        ' included.
        f.ToolStripButton2.PerformClick()
        Assert.Equal(f.harm.Take(16), f.harm.Skip(16).Take(16))
        Dim h = Harmonic(f, 1)
        Assert.Equal({-5D, -2D, 1000D, 3D, 2D}, {h.NumericUpDown1.Value, h.NumericUpDown2.Value, h.NumericUpDown3.Value, h.NumericUpDown4.Value, h.NumericUpDown9.Value})
        f.Close()

        f = Start()
        Answer(MsgBoxResult.Ok)
        f.HarmonikusMásolásaToolStripMenuItem.PerformClick()
        Assert.Equal({"Nincs 0.harmonikus"}, Said)
        Assert.Empty(f.MdiChildren)
        f.Close()
    End Sub

    <Fact>
    Public Sub EditingAHarmonicWritesItsRecord()
        Dim f = Start(SampleFile())
        Dim h = Harmonic(f, 2)
        f.ser_ch = False
        h.NumericUpDown7.Value = -300 : h.NumericUpDown4.Value = -1 : h.NumericUpDown9.Value = 5 : h.CheckBox2.Checked = True
        ' Each ValueChanged rewrites the whole record from every control: -300 is FED4, stored D4
        ' FE at bytes 12 and 13; -1 leaves FF in byte 6; flags go from 01 to (01 And F1) Or 4 Or 8
        ' = 0D.
        Assert.Equal(New Byte() {10, &HD, 0, 0, 0, 0, &HFF, 5, 0, 0, 0, 0, &HD4, &HFE, 0, &H80}, f.harm.Skip(32).Take(16))
        Assert.True(f.ser_ch And f.modify(1))
        h.CheckBox2.Checked = False : h.CheckBox1.Checked = True
        ' (0D And F1) Or 4 = 05, and CheckBox1 adds 2, giving 07.
        Assert.Equal(7, CInt(f.harm(33)))
        f.ser_ch = False
        h.Close()
        Assert.Equal(0, f.harm(33) And 1)
        Assert.True(f.ser_ch)
        ' Slot 1 was never used, so as the first free slot it is taken ahead of the just-freed
        ' slot 2.
        f.NewToolStripMenuItem.PerformClick()
        Assert.Equal({" 0.harmonikus", " 1.harmonikus"}, Windows(f))
        f.Close()
    End Sub

    <Fact>
    Public Sub OpenAsksFirstWhenChangesAreNotSaved()
        Dim first = SampleFile(), other = SampleFile()
        Dim b = IO.File.ReadAllBytes(other)
        ' Setting record 5's flag byte to 3, in use and state, makes the other file open with a
        ' third window.
        b(5 * 16 + 1) = 3 : IO.File.WriteAllBytes(other, b)
        Dim f = Start(first)
        Harmonic(f, 0).NumericUpDown9.Value = 4
        ' The edit above leaves changes unsaved, so opening asks first; No keeps the current file
        ' and title.
        Answer(MsgBoxResult.No)
        f.OpenToolStripMenuItem.PerformClick()
        Assert.Equal({"A módosításokat nem mentette el. Biztosan folytatja?"}, Said)
        Assert.Equal("Regiszterteszt: " + first, f.Text)
        Answer(MsgBoxResult.Yes, other)
        f.OpenToolStripButton.PerformClick()
        Assert.Equal(0, Pending())
        Assert.Equal("Regiszterteszt: " + other, f.Text)
        Assert.Equal({" 0.harmonikus", " 2.harmonikus", " 5.harmonikus"}, Windows(f))
        Assert.Equal(other, My.Settings.f_name)
        f.Close()
    End Sub

    <Fact>
    Public Sub SaveWritesTheTableWithoutModifiedBits()
        Dim f = Start()
        f.NewToolStripMenuItem.PerformClick()
        Dim file = TempPath(".register")
        Answer(file)
        f.SaveToolStripMenuItem.PerformClick()
        Assert.Equal("Regiszterteszt: " + file, f.Text)
        Dim saved = IO.File.ReadAllBytes(file)
        Assert.Equal(128, saved.Length)
        ' The new record's flags 0F are saved as 0B: the modified bit 4 is stripped, while in use,
        ' state and audio stay.
        Assert.Equal(&HB, CInt(saved(1)))
        Harmonic(f, 0).NumericUpDown1.Value = 7
        f.SaveToolStripButton.PerformClick()
        Assert.Equal(0, Pending())
        ' The toolbar save writes to the same file, so byte 0 now holds 7 and the flags stay 0B.
        Assert.Equal(New Byte() {7, &HB}, IO.File.ReadAllBytes(file).Take(2))
        Assert.False(f.modify(1))
        f.Close()
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindowAndSavesSettings()
        Dim f = Start()
        f.TextBox4.Text = "9"
        f.ExitToolStripMenuItem.PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Equal(9, My.Settings.shift)
    End Sub

    <Fact>
    Public Sub FilterGivesLowAndHighPassCoefficients()
        Dim f = Start()
        f.TextBox2.Text = "250"
        ' At a cutoff of 250 the low pass gives D0 = 16383.5 and C0 = 0; RadioButton2 flips only
        ' the sign of D0.
        Assert.Equal({"D0= 16383.5", "C0= 0"}, {f.Label3.Text, f.Label4.Text})
        f.RadioButton2.PerformClick()
        Assert.Equal({"D0=-16383.5", "C0= 0"}, {f.Label3.Text, f.Label4.Text})
        f.RadioButton1.PerformClick()
        f.TextBox2.Text = "100"
        Assert.Equal("D0= 8035.69", f.Label3.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub ReportHasALinePerUsedRecord()
        Dim f = Start(SampleFile())
        f.ToolStripButton1.PerformClick()
        Dim rx As TextBox = f.MdiChildren.First(Function(c) c.Name = "Report").Controls("rx")
        Assert.Equal(".register=" + vbCrLf +
                     "state=1,audio=1,octav=2,a_ampl=-5,d0_a=-2,c0_a=1000,s_ampl=3,d0_d=0,c0_d=0,d0_r=0,c0_r=0" + vbCrLf +
                     "state=0,audio=0,octav=0,a_ampl=10,d0_a=0,c0_a=0,s_ampl=,d0_d=0,c0_d=0,d0_r=0,c0_r=-32768" + vbCrLf, rx.Text)
        Harmonic(f, 2).Close()
        ' After slot 2 closes and TextBox3 changes, the report holds just the header and record
        ' 0's line.
        f.TextBox3.Text = "1"
        Assert.Equal(2, rx.Lines.Count(Function(l) l <> ""))
        Raise(f, "ToolStripButton1_MouseDown", New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
        ' The right-click form lists record 0 as eight words, low byte first: FB 0B becomes
        ' 0x0BFB.
        Assert.Equal(vbTab + vbTab + ".pword" + vbTab + "0x0BFB,0xFFFE,0x03E8,0x0203,0x0000,0x0000,0x0000,0x0000" + vbCrLf, rx.Text)
        f.Close()
    End Sub
End Class
