''' <summary>The serial link to the (stand-in) sound module and the jobs on it.</summary>
Public Class LinkTests

    Private Shared Function Memory(f As register.register) As Byte()
        Return Field(Field(f.sp, "device"), "Memory")
    End Function

    Private Shared Function Word(m() As Byte, a As Integer) As Integer
        Return m(a) + m(a + 1) * 256
    End Function

    ''' <summary>Starts with the sample file and waits until the link is up and the table sent.</summary>
    Private Shared Function Linked() As register.register
        Dim f = Start(SampleFile())
        ' HANGMODUL1 is the name the module returns to a C0 frame; ser_ch going false marks the
        ' table as sent.
        Assert.True(Until(Function() f.sl.Text = "HANGMODUL1" And Not f.ser_ch))
        Return f
    End Function

    ''' <summary>
    ''' Writes the text to a temporary file, gives its path as the answer b_koral's click takes, and
    ''' returns the Koral window's kx box.
    ''' </summary>
    Friend Shared Function Koral(f As register.register, text As String) As TextBox
        Dim file = TempPath(".txt")
        IO.File.WriteAllText(file, text)
        Answer(file)
        f.b_koral.PerformClick()
        Return f.MdiChildren.First(Function(c) c.Name = "Koral").Controls("kx")
    End Function

    <Fact>
    Public Sub LinkShowsTheModuleAndItsStatus()
        Dim f = Linked()
        ' The sample has records 0 and 2 in use; Refresh counts bit 0 of each flag byte at F81 + i
        ' * 16 into bits 8 to 10 of the status word, giving 2.
        Assert.True(Until(Function() f.Label9.Text = "Letöltött harm.:2"))
        ' Active channels need bits 0 and 1 set and count only before soundEnd, which stays 0
        ' until a sound starts.
        Assert.Equal({"Aktív csat.:0", "Lejátszás"}, {f.Label8.Text, f.Button3.Text})
        Assert.Equal("Com1", f.stcom.Text)
        ' A reply that fails its check is dropped; the timeout restarts from the ID request.
        Dim inbuf As List(Of Byte) = Field(f.sp, "inbuf")
        SyncLock inbuf
            inbuf.AddRange({1, 2, 3, 4})
        End SyncLock
        Assert.True(Until(Function() f.sl.Text = "instr"))
        Assert.True(Until(Function() f.sl.Text = "HANGMODUL1"))
        f.Close()
    End Sub

    <Fact>
    Public Sub PortIsChosenFromTheStatusStrip()
        ' With no port saved, the start takes the first port of the list.
        Dim f = Start(SampleFile(), Sub() My.Settings.comport = 0)
        Assert.True(Until(Function() f.sl.Text = "HANGMODUL1"))
        Assert.Equal({"Com1", "1"}, {f.stcom.Text, My.Settings.comport.ToString()})
        f.stcom.ShowDropDown()
        Assert.Equal({"COM1", "COM2"}, f.stcom.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
        f.stcom.DropDownItems(1).PerformClick()
        Assert.Equal({"Com2", "2"}, {f.stcom.Text, My.Settings.comport.ToString()})
        ' Nothing answers on COM2: the ID request keeps timing out.
        Assert.True(Until(Function() f.sl.Text = "instr"))
        Pump(500)
        Assert.Equal("instr", f.sl.Text)
        f.stcom.ShowDropDown()
        f.stcom.DropDownItems(0).PerformClick()
        Assert.True(Until(Function() f.sl.Text = "HANGMODUL1"))
        Assert.Equal("Com1", f.stcom.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub RepliesAreCheckedAgainstTheFrameSent()
        Dim f = Start()
        f.ser_wr(0) = &HC0 : f.ser_wr(1) = 0 : f.ser_wr(2) = 0
        ' C0 + 0 + 0 = C0, inverted and masked to FF, gives 3F, the same checksum SoundModule.Sum
        ' computes, so the module accepts this header.
        Assert.Equal(&H3F, CInt(f.ser_crc(0, 3)))
        f.ser_wr(3) = &H3F
        f.ser_rd(0) = &H3F : f.ser_rd(1) = 1 : f.ser_rd(2) = 2 : f.ser_rd(3) = &HFC
        Assert.False(f.ser_verify(1, 2))
        f.ser_rd(3) = &HFD
        Assert.True(f.ser_verify(1, 2))
        f.ser_rd(3) = &HFC : f.ser_rd(0) = &H3E
        Assert.True(f.ser_verify(1, 2))
        ' A write's reply echoes the header checksum and the data checksum at l.
        f.ser_wr(5) = &H77 : f.ser_rd(0) = &H3F : f.ser_rd(1) = &H77
        Assert.False(f.ser_verify(2, 5))
        f.ser_rd(1) = &H76
        Assert.True(f.ser_verify(2, 5))
        f.Close()
    End Sub

    <Fact>
    Public Sub TableIsSentAfterAnEditAndOnACountMismatch()
        Dim f = Linked()
        ' harm is the module's 128 bytes from F80, eight 16-byte records, and must match byte for
        ' byte.
        Assert.Equal(f.harm, Memory(f).Skip(&HF80).Take(128))
        f.MdiChildren.OfType(Of register.register_h).First().NumericUpDown5.Value = -1234
        Assert.True(Until(Function() Not f.ser_ch))
        Assert.Equal(f.harm, Memory(f).Skip(&HF80).Take(128))
        ' The first window is record 0, and NumericUpDown5 writes its word at offset 8, F80 + 8 =
        ' F88; -1234 reads back unsigned as 65536 - 1234.
        Assert.Equal(65536 - 1234, Word(Memory(f), &HF88))
        ' The module counts three records; only with Harm.ell. does the program send its two again.
        Memory(f)(&HF81 + 5 * 16) = 1
        Pump(500)
        Assert.Equal(1, CInt(Memory(f)(&HF81 + 5 * 16)))
        f.CheckBox1.Checked = True
        ' Harm.ell. sends the whole table, so record 5's flag byte is overwritten with the
        ' program's 0.
        Assert.True(Until(Function() Memory(f)(&HF81 + 5 * 16) = 0))
        f.Close()
    End Sub

    <Fact>
    Public Sub SoundStartsWithTimeAndNumberAndRepeats()
        Dim f = Linked()
        f.TextBox3.Text = "2.5" : f.TextBox4.Text = "3" : f.TextBox5.Text = "0"
        f.Button1.PerformClick()
        ' A time of 2.5 s is 40 sixteenths at 081A, and sound 3 with bit 15 set is 8003 at 081C;
        ' Written then sets soundEnd 2500 ms ahead.
        Assert.True(Until(Function() Word(Memory(f), &H81C) = &H8003))
        Assert.Equal(40, Word(Memory(f), &H81A))
        Assert.Equal(New Byte() {60, 0, 125, 0, 125, 0}, Memory(f).Skip(&H8DA).Take(6))
        ' Only record 0 of the sample has both bits 0 and 1 set, so one channel is active until
        ' soundEnd.
        Assert.True(Until(Function() f.Label8.Text = "Aktív csat.:1"))
        Assert.Equal("Indítás", f.Button1.Text)
        f.TextBox5.Text = "0.5"
        f.Button1.PerformClick()
        Assert.Equal("Stop", f.Button1.Text)
        Assert.True(Until(Function() Not f.ser_start))
        ' Zeroing byte 081D by hand; the wait below passes once the program writes the sound word
        ' again with bit 15 set, 80 in that byte.
        Memory(f)(&H81D) = 0
        Assert.True(Until(Function() Memory(f)(&H81D) = &H80))
        f.Button1.PerformClick()
        Assert.Equal("Indítás", f.Button1.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub ChantIsDownloadedInBlocksThenPlayed()
        Dim f = Linked()
        ' Ten copies joined by spaces make 139 characters, enough for playback to move past
        ' character 20.
        Dim text = String.Join(" ", Enumerable.Repeat("Kyrie eleison", 10))
        Dim kx = Koral(f, text)
        f.Button2.PerformClick()
        Assert.True(Until(Function() f.koral_bar.Value > 0))
        Assert.True(Until(Function() Not f.koral_download))
        ' The chant text lands at 2000 followed by four NULs, and Refresh stops the play address
        ' at the first NUL.
        Assert.Equal(System.Text.Encoding.ASCII.GetBytes(text + New String(Chr(0), 4)), Memory(f).Skip(&H2000).Take(text.Length + 4))
        Assert.True(Until(Function() f.koral_bar.Value = 0))
        f.VScrollBar1.Value = 169
        f.Button3.PerformClick()
        Assert.True(Until(Function() f.Button3.Text = "Stop"))
        ' The selection in kx is expected to move as Refresh steps the play address from 2000 once
        ' each tempo period.
        Assert.True(Until(Function() kx.SelectionStart > 20 And kx.SelectionLength > 0))
        Assert.True(Until(Function() f.Button3.Text = "Lejátszás", 15000))
        f.Close()
    End Sub

    <Fact>
    Public Sub ChantDownloadAndPlayStopsAtText()
        Dim f = Linked()
        ' '.text' ends the part that is downloaded, so only 'Gloria in excelsis', 18 characters,
        ' and four NULs reach memory: 22 bytes.
        Koral(f, "Gloria in excelsis.text" + vbCrLf + "tempo notes")
        f.Button4.PerformClick()
        Assert.True(Until(Function() f.Button3.Text = "Stop"))
        Assert.Equal(System.Text.Encoding.ASCII.GetBytes("Gloria in excelsis" + New String(Chr(0), 4)), Memory(f).Skip(&H2000).Take(22))
        f.Close()
    End Sub

    <Fact>
    Public Sub TempoGoesToTheModule()
        Dim f = Linked()
        f.VScrollBar1.Value = 150
        Assert.Equal("T:150", f.Label10.Text)
        Assert.True(Until(Function() f.koral_tempo = 0))
        Assert.Equal(New Byte() {150, 150, 50, 0, 50, 0}, Memory(f).Skip(&H8DA).Take(6))
        f.Close()
    End Sub

    Private Shared Function HexFile(ParamArray records() As String) As String
        Dim file = TempPath(".hex")
        IO.File.WriteAllLines(file, records)
        Return file
    End Function

    <Fact>
    Public Sub FirmwareIsProgrammedPageByPage()
        Dim f = Linked()
        ' Two words at word 2 (byte address 8), then one at word 4, each 3 bytes and a pad byte.
        Dim file = HexFile(":020000040000FA", ":0800080056341200214365008B", ":04001000ABCDEF0085", ":00000001FF")
        Answer(file, MsgBoxResult.Ok, MsgBoxResult.Yes)
        f.ProgramLetöltéseToolStripMenuItem.PerformClick()
        Assert.Equal({"Letöltés alatt ne kapcsolja ki a készüléket vagy a számítógépet!", "Indulha a letöltés?" + vbCrLf + "(Letöltés:" + file + ")"}, Said)
        Answer(MsgBoxResult.Ok)
        Assert.True(Until(Function() Pending() = 0, 15000))
        Assert.Equal("Letöltés kész, a készülék újraindul.", Said(2))
        Dim program() As Integer = Field(Field(f.sp, "device"), "Program")
        ' Byte address 8 is word 2 at four bytes a word; 56 34 12 gives 123456 low byte first, and
        ' the record at byte 10 fills word 4, while unwritten words stay FFFFFF.
        Assert.Equal({&HFFFFFF, &HFFFFFF, &H123456, &H654321, &HEFCDAB, &HFFFFFF}, program.Take(6))
        Assert.Equal(&HFFFFFF, program(511))
        Assert.True(Until(Function() f.sl.Text = "HANGMODUL1" And Not f.ser_prg_en))
        f.Close()
    End Sub

    <Fact>
    Public Sub HexFileRecordsAreCheckedAndPlaced()
        Dim f = Start()
        Answer(HexFile(":020000040000FA", ":0400000001020300F5"), MsgBoxResult.Ok)
        f.ProgramLetöltéseToolStripMenuItem.PerformClick()
        ' Intel HEX bytes of a record sum to zero: 04 + 01 + 02 + 03 = 0A needs F6, so F5 fails.
        Assert.Equal({"CRC error, hibás programfile!"}, Said)
        ' Type 4 gives the upper 16 bits of the address, high byte first: 0001 puts byte 0 at word 4000.
        Answer(HexFile(":020000040001F9", ":0400000001020300F6", ":00000001FF"), MsgBoxResult.Ok, MsgBoxResult.No)
        f.ProgramLetöltéseToolStripMenuItem.PerformClick()
        Assert.Equal(&H30201, f.pl(&H4000))
        ' With 512-word pages, word 4000 lies in 4000 to 41FF, and the asserted upper bound is
        ' 4200.
        Assert.Equal(&H4200, f.pl.GetUpperBound(0))
        ' A jump to word 234 grows pl to the end of its page, erased up to the new word.
        Answer(HexFile(":020000040000FA", ":040000005634120060", ":0408D000ABCDEF00BD", ":00000001FF"), MsgBoxResult.Ok, MsgBoxResult.No)
        f.ProgramLetöltéseToolStripMenuItem.PerformClick()
        ' Byte address 08D0 divided by four is word 234; words 0 and 234 are set, and the words
        ' between read FFFFFF.
        Assert.Equal({&H123456, &HFFFFFF, &HEFCDAB}, {f.pl(0), f.pl(&H233), f.pl(&H234)})
        Assert.Equal(&H400, f.pl.GetUpperBound(0))
        Assert.False(f.ser_prg_en)
        f.Close()
    End Sub
End Class
