''' <summary>Chant texts in their Koral window, and the keyword statistics.</summary>
Public Class ChantTests

    ''' <summary>
    ''' A second click on b_koral with the chant already open leaves Pending at 0 and a single Koral
    ''' window; closing with Modified set asks once, and only the Yes answer lets the window be
    ''' disposed.
    ''' </summary>
    <Fact>
    Public Sub ChantLoadsIntoItsWindowAndAsksBeforeClosingChanges()
        Dim f = Start()
        Dim kx = LinkTests.Koral(f, "Ének: Kyrie" + vbCrLf + ".text")
        Dim x = kx.FindForm()
        Assert.StartsWith("Koral:", x.Text)
        Assert.Equal("Ének: Kyrie" + vbCrLf + ".text", kx.Text)
        f.b_koral.PerformClick()
        Assert.Equal(0, Pending())
        Assert.Single(f.MdiChildren, Function(c) c.Name = "Koral")
        kx.Modified = True
        Answer(MsgBoxResult.No)
        x.Close()
        Assert.Equal({"A koral szövege megváltozott!" + vbCrLf + "Biztosan kilép?"}, Said)
        Assert.False(x.IsDisposed)
        Answer(MsgBoxResult.Yes)
        x.Close()
        Assert.True(x.IsDisposed)
        f.Close()
    End Sub

    <Fact>
    Public Sub ChantSavesInTheDefaultEncoding()
        Dim f = Start()
        Dim kx = LinkTests.Koral(f, "Gloria")
        kx.Text = "Dicsőség, Ének" : kx.Modified = True
        Dim file = TempPath(".txt")
        Answer(file)
        f.s_koral.PerformClick()
        ' The expected bytes come from the same Encoding.Default, preamble first, so the check
        ' holds whatever encoding the platform gives it.
        Dim enc = System.Text.Encoding.Default
        Assert.Equal(enc.GetPreamble().Concat(enc.GetBytes("Dicsőség, Ének")), IO.File.ReadAllBytes(file))
        ' After saving, the title carries the new path and Modified is cleared.
        Assert.Equal("Koral:" + file, kx.FindForm().Text)
        Assert.False(kx.Modified)
        f.Close()
    End Sub

    <Fact>
    Public Sub StatisticsCountFilesPerKeywordLine()
        Dim dir = TempPath("")
        IO.Directory.CreateDirectory(dir)
        ' Only a file's first match counts; a match on a last line without a line break is skipped.
        IO.File.WriteAllText(IO.Path.Combine(dir, "a.txt"), "Kyrie .air 3" + vbCrLf + ".air 5" + vbCrLf)
        IO.File.WriteAllText(IO.Path.Combine(dir, "b.txt"), "Gloria" + vbCrLf + ".air 3" + vbCrLf)
        IO.File.WriteAllText(IO.Path.Combine(dir, "c.txt"), "Credo" + vbCrLf + ".air 5")
        IO.File.WriteAllText(IO.Path.Combine(dir, "d.txt"), ".air 5" + vbCrLf)
        ' e.log holds what d.txt holds yet adds nothing to the counts, so only the .txt files are
        ' read.
        IO.File.WriteAllText(IO.Path.Combine(dir, "e.log"), ".air 5" + vbCrLf)
        Dim f = Start()
        Answer(".air", dir)
        f.StatisztikaToolStripMenuItem.PerformClick()
        Assert.Equal(0, Pending())
        Dim x = f.MdiChildren.First(Function(c) c.Name = "stat")
        Assert.Equal("'.air'kódszavak statisztikája a korálokban.", x.Text)
        ' Sorted before comparing, since the key order in the window is not part of the check;
        ' '.air 3' counts a.txt and b.txt, because the key runs from the keyword to the line end,
        ' and '.air 5' counts d.txt alone.
        Assert.Equal({".air 3:2", ".air 5:1"}, x.Controls("rx").Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).OrderBy(Function(l) l))
        Assert.Equal(dir, f.stat_dir)
        f.Close()
    End Sub
End Class
