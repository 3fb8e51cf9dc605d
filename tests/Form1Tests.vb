<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' These tests drive Form1 through its own buttons and menu items, and Helpers.Answer clicks
''' through any modal dialogs. Parallel runs are disabled because the helpers and the first test
''' search Application.OpenForms, which is shared by every test.
''' </summary>
Public Class Form1Tests
    <Fact>
    Sub StartShowsTheIdleGridAndPalette()
        Dim width As Integer
        Dim grid As List(Of Button) = Nothing
        Dim palette As List(Of Button) = Nothing
        Dim saveEnabled As Boolean = True
        ' Main blocks until its main form closes, so a timer tick has to read the form from inside
        ' the running message loop and then close it. Stopping the timer first keeps the handler
        ' from running a second time.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                timer.Stop()
                ' Single assumes that this is the only Form1 open.
                Dim form = Application.OpenForms.OfType(Of Form1).Single()
                width = form.Width
                grid = form.GroupBox1.Controls.OfType(Of Button).ToList()
                palette = form.GroupBox2.Controls.OfType(Of Button).ToList()
                saveEnabled = form.Button3.Enabled
                form.Close()
            End Sub
        timer.Start()
        IconEdit.My.MyApplication.Main({})

        Assert.Equal(1050, width)
        ' 1024 is one grid button for each pixel of the 32x32 image.
        Assert.Equal(1024, grid.Count)
        Assert.All(grid, Sub(b) Assert.False(b.Enabled))
        ' The 16 palette colours plus the T button, whose tag is -1.
        Assert.Equal(17, palette.Count)
        Assert.All(palette, Sub(b) Assert.False(b.Enabled))
        Assert.Equal("T", palette.Single(Function(b) CInt(b.Tag) = -1).Text)
        Assert.False(saveEnabled)
    End Sub

    <Fact>
    Sub OpenShowsTheIconOnTheGridAndPalette()
        Dim path = WriteIcon()
        Dim form = ShowForm()
        Open(form, path)

        Assert.StartsWith("Windows Icon", form.TextBox1.Text)
        Assert.Contains("Size         : 32x32", form.TextBox1.Text)
        ' This is the dump row for palette index 1 in blue, green, red order: 1*16 = 16, 255-16 =
        ' 239 and 1*7+1 = 8.
        Assert.Contains(" 16  239    8" & vbCrLf, form.TextBox1.Text)
        Assert.Equal(path, form.ToolStripStatusLabel1.Text)
        Assert.NotNull(form.PictureBox1.Image)
        ' Pixel (1,1) is (1 + 2*1) Mod 16 = 3. ToArgb is compared because Color equality also
        ' checks the colour's name.
        Assert.Equal(PaletteColor(3).ToArgb(), GridButton(form, 1, 1).BackColor.ToArgb())
        Assert.Equal(PaletteColor(12).ToArgb(), GridButton(form, 2, 5).BackColor.ToArgb())
        Assert.Equal("", GridButton(form, 2, 5).Text)
        ' TestPixels makes (3,7) transparent, and the grid shows it as a T on white.
        Assert.Equal("T", GridButton(form, 3, 7).Text)
        Assert.Equal(Color.White.ToArgb(), GridButton(form, 3, 7).BackColor.ToArgb())
        Assert.All(form.GroupBox1.Controls.OfType(Of Button), Sub(b) Assert.True(b.Enabled))
        ' Index 15 has the tag 100*(15\8+1) + 15 Mod 8 + 1 = 208.
        Assert.Equal(PaletteColor(15).ToArgb(), PaletteButton(form, 15).BackColor.ToArgb())
        Assert.All(form.GroupBox2.Controls.OfType(Of Button), Sub(b) Assert.True(b.Enabled))
        form.Dispose()
    End Sub

    <Fact>
    Sub OpenRefusesOtherFilesAfterAskingToSave()
        Dim form = ShowForm()
        Open(form, WriteIcon())
        ' Painting one pixel leaves an unsaved change, so the next Open asks about it first.
        PaletteButton(form, 5).PerformClick()
        GridButton(form, 1, 1).PerformClick()
        Dim notIcon = IO.Path.GetTempFileName()
        File.WriteAllText(notIcon, "This is a text file, not an icon.")

        ' The answers are used in order: "No" goes to the save question, then the path goes to the
        ' file dialog.
        Dim seen = Open(form, notIcon, "No")

        Assert.Equal("Confirmation: Do you want to save the changes?", seen(0))
        Assert.Equal("no Icon", form.TextBox1.Text)
        Assert.All(form.GroupBox1.Controls.OfType(Of Button), Sub(b) Assert.False(b.Enabled))
        Assert.All(form.GroupBox2.Controls.OfType(Of Button), Sub(b) Assert.False(b.Enabled))
        Assert.Equal(Color.IndianRed, GridButton(form, 1, 1).BackColor)
        Assert.Equal("", form.Label1.Text)

        ' These calls give no "No" answer, so the form must not ask about saving again. The helper
        ' would try to answer a message box with the path and would find no button of that name.
        For Each other In {MakeIcon(TestPixels(), width:=16), MakeIcon(TestPixels(), bitCount:=8)}
            File.WriteAllBytes(notIcon, other)
            Open(form, notIcon)
            Assert.Equal("Unsupported icon!", form.TextBox1.Text)
            Assert.False(GridButton(form, 1, 1).Enabled)
        Next
        form.Dispose()
    End Sub

    <Fact>
    Sub PickAColourShowsItUnderSelected()
        Dim form = ShowForm()
        Open(form, WriteIcon())

        PaletteButton(form, 10).PerformClick()
        ' Palette index 10 has the tag 203, and its label is 1-based.
        Assert.Equal("11", form.Label1.Text)
        Assert.Equal(PaletteColor(10).ToArgb(), form.PictureBox2.BackColor.ToArgb())

        PaletteButton(form, -1).PerformClick()
        Assert.Equal("T", form.Label1.Text)
        Assert.Equal(Color.White, form.PictureBox2.BackColor)
        form.Dispose()
    End Sub

    <Fact>
    Sub PaintColoursAPixelOnlyOnceAColourIsPicked()
        Dim form = ShowForm()
        Open(form, WriteIcon())

        ' Before any colour is picked, a grid click changes nothing and does not enable Save.
        GridButton(form, 2, 5).PerformClick()
        Assert.Equal(PaletteColor(12).ToArgb(), GridButton(form, 2, 5).BackColor.ToArgb())
        Assert.False(form.Button3.Enabled)

        PaletteButton(form, 10).PerformClick()
        GridButton(form, 2, 5).PerformClick()
        Assert.Equal(PaletteColor(10).ToArgb(), GridButton(form, 2, 5).BackColor.ToArgb())
        Assert.True(form.Button3.Enabled)

        PaletteButton(form, -1).PerformClick()
        GridButton(form, 1, 1).PerformClick()
        Assert.Equal("T", GridButton(form, 1, 1).Text)
        Assert.Equal(Color.White, GridButton(form, 1, 1).BackColor)
        form.Dispose()
    End Sub

    <Fact>
    Sub SaveWritesThePixelsInPlaceAndKeepsTheFirstBackup()
        Dim path = WriteIcon()
        Dim original = File.ReadAllBytes(path)
        Dim expected = TestPixels()
        Dim form = ShowForm()
        Open(form, path)
        PaletteButton(form, 10).PerformClick()
        ' Pixel (2,3) starts as (2+6) Mod 16 = 8 and is painted 10.
        GridButton(form, 2, 3).PerformClick()
        PaletteButton(form, -1).PerformClick()
        GridButton(form, 31, 30).PerformClick()

        form.Button3.PerformClick()

        expected(2, 3) = 10
        expected(31, 30) = -1
        ' The saved file matches MakeIcon byte for byte, so only the pixel and mask bytes change.
        Assert.Equal(MakeIcon(expected), File.ReadAllBytes(path))
        Assert.Equal(original, File.ReadAllBytes(path & ".bak"))
        Assert.False(form.Button3.Enabled)

        ' Pixel (32,1) is transparent in TestPixels. A second save must keep the first backup.
        PaletteButton(form, 4).PerformClick()
        GridButton(form, 32, 1).PerformClick()
        form.Button3.PerformClick()

        expected(32, 1) = 4
        Assert.Equal(MakeIcon(expected), File.ReadAllBytes(path))
        Assert.Equal(original, File.ReadAllBytes(path & ".bak"))
        form.Dispose()
    End Sub

    <Fact>
    Sub AboutSaysWhenTheWebsiteCannotOpen()
        Dim form = ShowForm()
        ' The test expects exactly one message box, and OK dismisses it.
        Dim seen = Answer(Sub() form.ToolStripMenuItem5.PerformClick(), "OK")
        Assert.StartsWith("Could not open website: ", Assert.Single(seen))
        form.Dispose()
    End Sub

    <Fact>
    Sub ExitEndsOnlyOnYes()
        Dim form = ShowForm()
        Dim seen = Answer(Sub() form.ToolStripMenuItem6.PerformClick(), "No")
        Assert.Equal("Confirmation: Do you want to exit the application?", Assert.Single(seen))
        Assert.True(form.Visible)

        Answer(Sub() form.ToolStripMenuItem6.PerformClick(), "Yes")
        ' After Yes the form is no longer visible, so no Dispose follows.
        Assert.False(form.Visible)
    End Sub

    <Fact>
    Sub ClosingWithChangesSavesOnYes()
        Dim path = WriteIcon()
        Dim expected = TestPixels()
        Dim form = ShowForm()
        Open(form, path)
        PaletteButton(form, 1).PerformClick()
        ' Pixel (20,9) starts as (20+18) Mod 16 = 6 and is painted 1.
        GridButton(form, 20, 9).PerformClick()

        Dim seen = Answer(Sub() form.Close(), "Yes")

        expected(20, 9) = 1
        Assert.Equal("Confirmation: Do you want to save the changes?", Assert.Single(seen))
        Assert.Equal(MakeIcon(expected), File.ReadAllBytes(path))
    End Sub
End Class
