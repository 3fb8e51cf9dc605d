Module Helpers
    ''' <summary>
    ''' A single-image 32x32 icon: header, entry, BITMAPINFOHEADER, 16 palette entries, then the
    ''' pixel rows and mask rows bottom-up. pixels(row, col) is 1-based, row 1 at the top, and -1 is
    ''' transparent (colour index 0 with its mask bit set).
    ''' </summary>
    Function MakeIcon(pixels As Integer(,), Optional width As Byte = 32, Optional bitCount As Byte = 4) As Byte()
        Dim b As New List(Of Byte)({0, 0, 1, 0, 1, 0, width, width, 16, 0, 1, 0, bitCount, 0})
        b.AddRange(BitConverter.GetBytes(744))
        b.AddRange(BitConverter.GetBytes(22))
        For Each v In {40, width, 2 * width}
            b.AddRange(BitConverter.GetBytes(v))
        Next
        b.AddRange({1, 0, bitCount, 0})
        For Each v In {0, 640, 0, 0, 0, 0}
            b.AddRange(BitConverter.GetBytes(v))
        Next
        For i = 0 To 15
            b.AddRange(PaletteEntry(i))
        Next
        Dim data(639) As Byte
        For row = 1 To 32
            For col = 1 To 32
                Dim p = pixels(row, col)
                If p = -1 Then
                    data(512 + (32 - row) * 4 + (col - 1) \ 8) += CByte(1 << (7 - (col - 1) Mod 8))
                Else
                    data((32 - row) * 16 + (col - 1) \ 2) += CByte(If(col Mod 2 = 1, 16 * p, p))
                End If
            Next
        Next
        b.AddRange(data)
        Return b.ToArray()
    End Function

    ''' <summary>Blue, green, red, reserved; every index has its own colour.</summary>
    Function PaletteEntry(i As Integer) As Byte()
        Return {CByte(i * 16), CByte(255 - i * 16), CByte(i * 7 + 1), 0}
    End Function

    Function PaletteColor(i As Integer) As Color
        Dim e = PaletteEntry(i)
        Return Color.FromArgb(e(2), e(1), e(0))
    End Function

    ''' <summary>Pixel (row, col) is (row + 2 * col) Mod 16, so rows and columns differ; three are transparent.</summary>
    Function TestPixels() As Integer(,)
        Dim p(32, 32) As Integer
        For row = 1 To 32
            For col = 1 To 32
                p(row, col) = (row + 2 * col) Mod 16
            Next
        Next
        p(1, 32) = -1
        p(32, 1) = -1
        p(3, 7) = -1
        Return p
    End Function

    Function WriteIcon() As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ico")
        File.WriteAllBytes(path, MakeIcon(TestPixels()))
        Return path
    End Function

    ''' <summary>Form1 as the program shows it.</summary>
    Function ShowForm() As Form1
        Dim form As New Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Answers the modal dialogs that the action opens, in turn: an open dialog gets the answer as
    ''' its file name and its Open button; a message box gets the button of that name. Returns each
    ''' dialog's caption and message.
    ''' </summary>
    Function Answer(action As Action, ParamArray answers() As String) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If f.Modal AndAlso seen.Count < answers.Length Then
                        Dim message = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        seen.Add(f.Text & ": " & If(message?.GetValue(f), ""))
                        Dim name = answers(seen.Count - 1)
                        Dim box = Controls(f).OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                        If box IsNot Nothing Then
                            box.Text = name
                            name = "Open"
                        End If
                        Controls(f).OfType(Of Button).First(Function(c) c.Text.Replace("&", "") = name).PerformClick()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        action()
        timer.Stop()
        Return seen
    End Function

    Function Controls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    ''' <summary>The grid button of a pixel, by the tag that createButtons gives it.</summary>
    Function GridButton(form As Form1, row As Integer, col As Integer) As Button
        Return form.GroupBox1.Controls.OfType(Of Button).Single(Function(b) CInt(b.Tag) = 100 * row + col)
    End Function

    ''' <summary>Palette button of index 0-15, or -1 for T.</summary>
    Function PaletteButton(form As Form1, index As Integer) As Button
        Dim tag = If(index = -1, -1, 100 * (index \ 8 + 1) + index Mod 8 + 1)
        Return form.GroupBox2.Controls.OfType(Of Button).Single(Function(b) CInt(b.Tag) = tag)
    End Function

    Function Open(form As Form1, path As String, ParamArray before() As String) As List(Of String)
        Return Answer(Sub() form.ToolStripMenuItem4.PerformClick(), before.Concat({path}).ToArray())
    End Function
End Module
