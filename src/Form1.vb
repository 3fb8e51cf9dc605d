''' <summary>
''' A Windows Forms pixel editor for single-image icon files that are 32 pixels wide with 16
''' colours, shown as a 32×32 grid of buttons beside a 16-button palette. Opening a file runs
''' viewICO, which checks the headers, fills rgb with the palette and _colourIndicies with pixel
''' indices and transparency, and returns the report shown in TextBox1. Only if viewICO leaves
''' isError False do drawButtons copy the pixels into Points and colour the grid, and drawPalette
''' colour the palette. Button2_Click stores the chosen colour or transparency in selColor,
''' Button_Click paints a cell into Points and sets isChanged, and saveFile writes Points back over
''' the pixel and mask bytes at dataLocation. Form1_Load must run createButtons first, because every
''' other method indexes the button arrays it fills.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' The six-byte file header, read from offset 0; viewICO accepts the file only when idReserved
    ''' is 0 and idType is 1.
    ''' </summary>
    Friend Structure ICONDIR
        Public idReserved, idType, idCount As UInt16
    End Structure

    ''' <summary>
    ''' One 16-byte directory entry, read from offsets 6 to 21. bWidth and bHeight set the size of
    ''' the pixel grid that viewICO reads and saveFile writes.
    ''' </summary>
    Friend Structure ICONDIRENTRY
        Public bWidth, bHeight, bColorCount, bReserved As Byte
        Public wPlanes, wBitCount As UInt16
        Public dwBytesInRes, dwImageOffset As UInt32
    End Structure

    ''' <summary>
    ''' The bitmap header that viewICO reads at offset 22 + 16 * (idCount - 1), which is 22 for a
    ''' single image. Only biWidth and biBitCount decide whether the file is accepted; the other
    ''' fields are just reported.
    ''' </summary>
    Friend Structure BITMAPINFOHEADER
        Public biSize, biWidth, biHeight As UInt32
        Public biPlanes, biBitCount As UInt16
        Public biCompression, biSizeImage As UInt32
        Public biXPelsPerMeter, biYPelsPerMeter As Int32
        Public biClrUsed, biClrImportant As UInt32
    End Structure

    ''' <summary>
    ''' One palette entry, with its bytes in file order: blue, green, red, reserved.
    ''' </summary>
    Private Structure TagRGBQUAD ' RGBQUAD
        Friend rgbBlue As Byte
        Friend rgbGreen As Byte
        Friend rgbRed As Byte
        Friend rgbReserved As Byte
    End Structure

    ''' <summary>
    ''' These three hold the values of the file opened last, and the text report is built from them.
    ''' </summary>
    Private getIcondir As ICONDIR
    Private getIcondirentry As ICONDIRENTRY
    Private getBitmapinfoheader As BITMAPINFOHEADER
    Private fileName As String
    Private dirName As String
    Private isChanged As Boolean
    ''' <summary>
    ''' Full path of the open file: viewICO reads it, saveFile overwrites it, and the next open
    ''' dialog gets it as InitialDirectory.
    ''' </summary>
    Dim filePath2 As String
    Dim f1 As Integer
    Dim f2 As Integer
    Dim Character As Integer
    ''' <summary>
    ''' Copied from the directory entry's bWidth and bHeight. They bound the pixel loops in both
    ''' viewICO and saveFile.
    ''' </summary>
    Dim Width2 As Integer
    Dim Height2 As Integer
    ''' <summary>
    ''' Tag of the button clicked last. Grid and palette buttons carry 100 * row + col, so row 2 col
    ''' 5 is 205; the transparent button carries -1.
    ''' </summary>
    Dim clickedTag As Integer
    ''' <summary>
    ''' -1 means nothing is chosen yet, and grid clicks are ignored; -2 means transparent; any other
    ''' value is the tag of the chosen palette button.
    ''' </summary>
    Dim selColor As Integer = -1
    ''' <summary>
    ''' Only indices 1 to 32 in each dimension are filled by createButtons, as (row, col).
    ''' </summary>
    Dim Buttons(40, 40) As System.Windows.Forms.Button
    ''' <summary>
    ''' Pixel value for each grid cell as (row, col), both 1-based with row 1 at the top: a palette
    ''' index from 0 to 15, or -1 for transparent.
    ''' </summary>
    Dim Points(40, 40) As Integer
    ''' <summary>
    ''' Palette buttons as (row, col) with rows 1–2 and columns 1–8; button (row, col) shows palette
    ''' index 8 * (row - 1) + col - 1.
    ''' </summary>
    Dim Buttons2(2, 8) As System.Windows.Forms.Button
    ''' <summary>
    ''' rgb(channel, index) holds channel 0 blue, 1 green, 2 red and 3 reserved, in the order they
    ''' appear in the file.
    ''' </summary>
    Dim rgb(3, 255) As Integer
    Dim transButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Pixels as 0-based (x, y) with y = 0 as the top row; -1 marks a pixel whose mask bit is set.
    ''' </summary>
    Private _colourIndicies As Integer(,)
    ''' <summary>
    ''' Stream offset where the pixel data starts, right after the palette; saveFile begins writing
    ''' here.
    ''' </summary>
    Private dataLocation As Integer
    ''' <summary>
    ''' All bytes of the file as it was when opened; saveFile writes them out as the .bak copy.
    ''' </summary>
    Private FileContents() As Byte
    ''' <summary>
    ''' Screen DPI measured in Form1_Load. A value of 96 selects the fixed layout in ChangeScreen
    ''' and shifts the palette buttons in createButtons.
    ''' </summary>
    Dim DpiX1 As Integer
    Dim DpiY1 As Integer
    ''' <summary>
    ''' Set by viewICO when the file is rejected or can't be read; the open handler checks it before
    ''' drawing.
    ''' </summary>
    Dim isError As Boolean

    Enum IconImageFormat
        BMP = 0
        PNG = 5
        UNKNOWN = 255
    End Enum

    ''' <summary>
    ''' Any exception from Process.Start is shown in a message box rather than passed to the menu
    ''' handler.
    ''' </summary>
    Private Sub callWebsite(Url As String)
        Try
            Process.Start(Url)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Could not open website", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' The DPI has to be known before ChangeScreen and createButtons run, since both read DpiX1.
    ''' Focus goes to the status strip so that no button shows a focus frame.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim g As System.Drawing.Graphics

        g = Me.CreateGraphics()
        DpiX1 = g.DpiX
        DpiY1 = g.DpiY
        g.Dispose()
        ChangeScreen()
        createButtons()
        Me.ActiveControl = StatusStrip1
    End Sub
    ''' <summary>
    ''' Only at 96 DPI are fixed sizes and positions applied; at any other DPI the designer layout
    ''' is left as it is.
    ''' </summary>
    Private Sub ChangeScreen()
        If DpiX1 = 96 Then
            Me.Width = 1050
            Me.Height = 715
            GroupBox2.Left = 594
            GroupBox2.Width = 428
            Label2.Top = 189
            Label1.Top = 189
            Label1.Left = 138
            PictureBox2.Top = 185
            PictureBox2.Left = 102
            PictureBox1.Left = 594
            TextBox1.Left = 594
            TextBox1.Width = 429
            TextBox1.Height = 281
            GroupBox1.Width = 570
            GroupBox1.Height = 576
        End If
    End Sub
    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        callWebsite("https://author.example/iconedit.html")
    End Sub

    ''' <summary>
    ''' Application.Exit raises FormClosing, so unsaved edits still get the save prompt in
    ''' Form1_FormClosing.
    ''' </summary>
    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        Dim result As DialogResult = MessageBox.Show("Do you want to exit the application?", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If result = DialogResult.Yes Then
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' The save prompt comes first because the state below is overwritten as soon as a new file is
    ''' chosen.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        Dim result As DialogResult
        If isChanged = True Then
            result = MessageBox.Show("Do you want to save the changes?", "Confirmation", MessageBoxButtons.YesNo,
                                             MessageBoxIcon.Question)
            If result = DialogResult.Yes Then
                saveFile()
            End If
        End If
        openFileDialog1.InitialDirectory = filePath2
        openFileDialog1.FileName = ""
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            ToolStripStatusLabel1.Text = ""
            PictureBox1.Image = Nothing
            filePath2 = openFileDialog1.FileName
            f1 = -1
            f2 = -1
            Button3.Enabled = False
            isChanged = False
            Character = 1
            Width2 = 0
            Height2 = 0

            ' The preview is optional. If Image cannot load the file, PictureBox1 stays empty, the
            ' file is closed all the same and parsing still runs.
            Try
                Using fs As IO.FileStream = New IO.FileStream(filePath2, IO.FileMode.Open)
                    PictureBox1.Image = System.Drawing.Image.FromStream(fs)
                End Using
                PictureBox1.BorderStyle = BorderStyle.None
            Catch
            End Try
            ' isError is cleared here because viewICO only ever sets it. When the file is
            ' rejected, viewICO has already run resetButtons, so the grid and palette are left
            ' disabled.
            isError = False
            TextBox1.Text = viewICO()
            If isError = False Then
                drawButtons()
                drawPalette()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Parses the file at filePath2 into the header fields, rgb, _colourIndicies and dataLocation,
    ''' and returns a text report or a short error text. Failures jump to Err_Read or Err_Icon,
    ''' which reset the buttons and set isError.
    ''' </summary>
    Public Function viewICO() As String
        '''----------------------------------------------------------------------
        Dim ICOInfo As String = ""
        '''----------------------------------------------------------------------
        Dim currentIcon As Integer
        Dim buffer() As Byte = Nothing
        Dim bits As Integer

        Dim color As Integer
        Dim paletteText As String
        Dim RGBColor As TagRGBQUAD 'RGBQUAD //aka color map
        Dim RGBstring As String
        Dim numColors As Integer
        Dim row As Integer
        Dim col As Integer
        Dim icoY As Integer
        Dim lowhigh() As Byte
        Dim index As Integer
        Dim nibble As String


        ' The reader shares read access, which lets ReadAllBytes on the next line open the same
        ' file while the reader is still open.
        Dim reader As IO.BinaryReader = New IO.BinaryReader(System.IO.File.Open(filePath2, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read))

        FileContents = My.Computer.FileSystem.ReadAllBytes(filePath2)

        ' A file that ends before all the fields below are read is not an icon either.
        On Error GoTo Err_Read

        '''----------------------------------------------------------------------
        ' ICON HEADER
        '''----------------------------------------------------------------------
        getIcondir.idReserved = reader.ReadUInt16

        getIcondir.idType = reader.ReadUInt16

        ' Both header checks use Or, so a file is rejected when either value is wrong.
        If getIcondir.idReserved <> 0 Or getIcondir.idType <> 1 Then
            ICOInfo &= "no Icon"
            GoTo Err_Icon
        End If

        getIcondir.idCount = reader.ReadUInt16

        '''----------------------------------------------------------------------
        For currentIcon = 1 To 1
            '''----------------------------------------------------------------------
            ' ICONDIRENTRY Structure
            '''----------------------------------------------------------------------
            ' Puts Reader Back At Start Of Next Icon
            reader.BaseStream.Position = 6 + (16 * (currentIcon - 1))

            getIcondirentry.bWidth = reader.ReadByte
            reader.BaseStream.Position = 7 + (16 * (currentIcon - 1))
            getIcondirentry.bHeight = reader.ReadByte
            reader.BaseStream.Position = 8 + (16 * (currentIcon - 1))
            getIcondirentry.bColorCount = reader.ReadByte
            reader.BaseStream.Position = 9 + (16 * (currentIcon - 1))
            getIcondirentry.bReserved = reader.ReadByte
            reader.BaseStream.Position = 10 + (16 * (currentIcon - 1))
            getIcondirentry.wPlanes = reader.ReadUInt16
            reader.BaseStream.Position = 12 + (16 * (currentIcon - 1))
            getIcondirentry.wBitCount = reader.ReadUInt16
            reader.BaseStream.Position = 14 + (16 * (currentIcon - 1))
            getIcondirentry.dwBytesInRes = reader.ReadUInt32
            reader.BaseStream.Position = 18 + (16 * (currentIcon - 1))
            getIcondirentry.dwImageOffset = reader.ReadUInt32
            '''----------------------------------------------------------------------


            '''----------------------------------------------------------------------
            ' BITMAPINFOHEADER 
            reader.BaseStream.Position = 22 + (16 * (getIcondir.idCount - 1))
            getBitmapinfoheader.biSize = reader.ReadUInt32
            reader.BaseStream.Position = 26 + (16 * (getIcondir.idCount - 1))
            getBitmapinfoheader.biWidth = reader.ReadUInt32
            reader.BaseStream.Position = 30 + (16 * (getIcondir.idCount - 1))
            getBitmapinfoheader.biHeight = reader.ReadUInt32
            reader.BaseStream.Position = 34 + (16 * (getIcondir.idCount - 1))
            getBitmapinfoheader.biPlanes = reader.ReadUInt16
            reader.BaseStream.Position = 36 + (16 * (getIcondir.idCount - 1))
            getBitmapinfoheader.biBitCount = reader.ReadUInt16
            reader.BaseStream.Position = 38 + (16 * (getIcondir.idCount - 1))
            getBitmapinfoheader.biCompression = reader.ReadUInt32
            reader.BaseStream.Position = 42 + (16 * (getIcondir.idCount - 1))
            getBitmapinfoheader.biSizeImage = reader.ReadUInt32
            reader.BaseStream.Position = 46 + (16 * (getIcondir.idCount - 1))
            getBitmapinfoheader.biXPelsPerMeter = reader.ReadInt32
            reader.BaseStream.Position = 50 + (16 * (getIcondir.idCount - 1))
            getBitmapinfoheader.biYPelsPerMeter = reader.ReadInt32
            reader.BaseStream.Position = 54 + (16 * (getIcondir.idCount - 1))
            getBitmapinfoheader.biClrUsed = reader.ReadInt32
            reader.BaseStream.Position = 58 + (16 * (getIcondir.idCount - 1))
            getBitmapinfoheader.biClrImportant = reader.ReadInt32
            '''----------------------------------------------------------------------


            If getBitmapinfoheader.biWidth <> 32 Or getIcondir.idCount > 1 Then
                ICOInfo &= "Unsupported icon!"
                GoTo Err_Icon
            Else
                If getBitmapinfoheader.biBitCount = 4 Then
                    bits = 16
                Else
                    ICOInfo &= "Unsupported icon!"
                    GoTo Err_Icon
                End If
            End If

            ToolStripStatusLabel1.Text = filePath2

            '''----------------------------------------------------------------------
            ' COLOR MAP
            '''----------------------------------------------------------------------
            If bits > 0 Then
                numColors = bits
                For color = 1 To numColors
                    RGBColor.rgbBlue = reader.ReadByte
                    RGBColor.rgbGreen = reader.ReadByte
                    RGBColor.rgbRed = reader.ReadByte
                    RGBColor.rgbReserved = reader.ReadByte

                    ' Each channel is right-aligned to three characters, so 7 becomes "  7" and
                    ' the columns line up.
                    RGBstring = Space(3 - Len(RGBColor.rgbBlue.ToString)) & RGBColor.rgbBlue.ToString
                    RGBstring &= "  " & Space(3 - Len(RGBColor.rgbGreen.ToString)) & RGBColor.rgbGreen.ToString
                    RGBstring &= "  " & Space(3 - Len(RGBColor.rgbRed.ToString)) & RGBColor.rgbRed.ToString
                    paletteText &= RGBstring & vbCrLf
                    rgb(0, color - 1) = RGBColor.rgbBlue
                    rgb(1, color - 1) = RGBColor.rgbGreen
                    rgb(2, color - 1) = RGBColor.rgbRed
                    rgb(3, color - 1) = RGBColor.rgbReserved

                Next color
            End If

            ' STor Aray

            Width2 = getIcondirentry.bWidth
            Height2 = getIcondirentry.bHeight
            ReDim _colourIndicies(Width2 - 1, Height2 - 1)
            dataLocation = reader.BaseStream.Position

            ' Bitmap rows are stored bottom-up, so the first row read fills icoY = Height2 - 1.
            ' Each pass of the outer While reads four bytes, which is eight pixels, and each byte
            ' holds two pixels with the left pixel in the high nibble. A 32-pixel row is 16 bytes.
            For icoY = Height2 - 1 To 0 Step -1
                col = 0
                While (col < Width2 - 1)
                    lowhigh = New Byte() {reader.ReadByte(), reader.ReadByte(), reader.ReadByte(), reader.ReadByte()}
                    index = 0
                    While (index <= 3) And (col <= (Width2 - 1))
                        ' A byte below 16 has a high nibble of 0; for example 0x0A gives pixels 0
                        ' and 10. Any larger byte formats as two hex digits, so 0xA7 becomes "a7"
                        ' and gives pixels 10 and 7.
                        If lowhigh(index) < 16 Then
                            _colourIndicies(col, icoY) = 0
                            _colourIndicies(col + 1, icoY) = lowhigh(index)
                        Else
                            nibble = lowhigh(index).ToString("x")
                            _colourIndicies(col, icoY) = CInt("&H" & nibble.Substring(0, 1))
                            _colourIndicies(col + 1, icoY) = CInt("&H" & nibble.Substring(1, 1))
                        End If
                        col += 2
                        index += 1
                    End While
                End While
            Next icoY

            Dim bitArray As System.Collections.BitArray

            ' The one-bit transparency mask follows the pixel data, with four bytes (32 bits) per
            ' row, bottom-up. A set bit overwrites that pixel's colour index with -1.
            For icoY = Height2 - 1 To 0 Step -1
                col = 0
                While (col < Width2 - 1)
                    bitArray = New System.Collections.BitArray(New Byte() {reader.ReadByte(), reader.ReadByte(), reader.ReadByte(), reader.ReadByte()})
                    Dim byteIndex As Integer = 0
                    ' byteIndex is 0, 8, 16 and 24 when this test runs and reaches 32 after the
                    ' fourth byte, which ends the loop.
                    While (byteIndex < bitArray.Length - 1) And (col < Width2 - 1)
                        For bitCounter As Integer = 0 To 7
                            If bitArray.Item(byteIndex) = True Then
                                ' BitArray numbers the bits of each byte from least significant
                                ' up, so col + 7 - bitCounter puts the most significant bit at the
                                ' leftmost pixel; for example 0x80 sets only pixel col.
                                _colourIndicies(col + 7 - bitCounter, icoY) = -1
                            End If
                            byteIndex += 1
                        Next bitCounter
                        col += 8
                    End While
                End While
            Next icoY

            ' end Aray
            If currentIcon = 1 Then
                ICOInfo = ("Windows Icon")
                ICOInfo &= vbCrLf & "Images       : " & getIcondir.idCount.ToString
            End If


            ICOInfo &= vbCrLf & vbCrLf & "Icon #" & currentIcon.ToString
            ICOInfo &= vbCrLf & "Size         : " & getIcondirentry.bWidth.ToString & "x" + getIcondirentry.bHeight.ToString
            ICOInfo &= vbCrLf & "Color Count  : " & getIcondirentry.bColorCount.ToString
            ICOInfo &= vbCrLf & "Color Planes : " & getIcondirentry.wPlanes.ToString
            ICOInfo &= vbCrLf & "Bit Count    : " & getIcondirentry.wBitCount.ToString
            ICOInfo &= vbCrLf & "Length       : " & getIcondirentry.dwBytesInRes.ToString
            ICOInfo &= vbCrLf & "Image Offset : " & getIcondirentry.dwImageOffset.ToString & vbCrLf
            ICOInfo &= vbCrLf & ("Bitmap")
            ICOInfo &= vbCrLf & ("------")
            ICOInfo &= vbCrLf & "Size             : " & getBitmapinfoheader.biSize.ToString
            ICOInfo &= vbCrLf & "Width            : " & getBitmapinfoheader.biWidth.ToString
            ICOInfo &= vbCrLf & "Height           : " & getBitmapinfoheader.biHeight.ToString
            ICOInfo &= vbCrLf & "Planes           : " & getBitmapinfoheader.biPlanes.ToString
            ICOInfo &= vbCrLf & "Bit Count        : " & getBitmapinfoheader.biBitCount.ToString
            ICOInfo &= vbCrLf & "Compression      : " & getBitmapinfoheader.biCompression.ToString
            ICOInfo &= vbCrLf & "Size Image       : " & getBitmapinfoheader.biSizeImage.ToString
            ICOInfo &= vbCrLf & "X Pels Per Meter : " & getBitmapinfoheader.biXPelsPerMeter.ToString
            ICOInfo &= vbCrLf & "Y Pels Per Meter : " & getBitmapinfoheader.biYPelsPerMeter.ToString
            ICOInfo &= vbCrLf & "Colors Used      : " & getBitmapinfoheader.biClrUsed.ToString
            ICOInfo &= vbCrLf & "Colors Important : " & getBitmapinfoheader.biClrImportant.ToString & vbCrLf
            ICOInfo &= vbCrLf & "Colors : " & vbCrLf & paletteText
            '''----------------------------------------------------------------------
        Next currentIcon
        '''----------------------------------------------------------------------

        viewICO = ICOInfo
        reader.Close()
        Exit Function

' Reached through On Error, for example when a read runs past the end of a short file, and it
' replaces any earlier text. Err_Icon keeps the message already set; both paths close the reader,
' reset the buttons and set isError.
Err_Read:
        ICOInfo = "no Icon"
Err_Icon:

        viewICO = ICOInfo
        reader.Close()
        resetButtons()
        isError = True
    End Function

    ''' <summary>
    ''' Writes Points back into the open file in place, so the file length, the headers and the
    ''' palette stay as they are. Only the pixel and mask bytes from dataLocation onward are
    ''' rewritten.
    ''' </summary>
    Private Sub saveFile()
        Dim iCol0 As Integer
        Dim iCol1 As Integer
        Dim icoX As Integer
        Dim icoY As Integer
        Dim newPoints(40, 40) As Integer

        ' The .bak copy holds the bytes read when the file was opened, and it is written only if
        ' no .bak exists yet, so an existing one is never replaced.
        If My.Computer.FileSystem.FileExists(filePath2 & ".bak") = False Then
            My.Computer.FileSystem.WriteAllBytes(filePath2 & ".bak", FileContents, False)
        End If

        Dim writer As IO.BinaryWriter = New IO.BinaryWriter(System.IO.File.Open(filePath2, IO.FileMode.Open))

        writer.BaseStream.Position = dataLocation

        ' Swaps the two indices: newPoints(col, row) = Points(row, col), so below newPoints(icoX,
        ' icoY) is the pixel at column icoX of row icoY.
        For icoY = 1 To 40
            For icoX = 1 To 40
                newPoints(icoY, icoX) = Points(icoX, icoY)
            Next
        Next


        ' Rows are written bottom-up to match the order viewICO reads them. Each pair of columns
        ' packs into one byte with the left pixel high, so 10 and 7 give 16 * 10 + 7 = 167. A
        ' transparent pixel is stored as index 0, since the mask carries the transparency.
        For icoY = Height2 To 1 Step -1

            For icoX = 1 To Width2 Step 2

                iCol0 = newPoints(icoX, icoY)
                iCol1 = newPoints(icoX + 1, icoY)
                If iCol0 = -1 Then
                    iCol0 = 0
                End If
                If iCol1 = -1 Then
                    iCol1 = 0
                End If

                iCol0 = 16 * iCol0 + iCol1
                writer.BaseStream.WriteByte(CByte(iCol0))
            Next
        Next


        Dim i As Integer
        Dim bitStr As String
        Dim iCol2 As Integer

        ' Mask rows follow the pixel rows. The 33 ties the mapping to a width of 32: for icoX = 1
        ' the group covers columns 25 to 32 and lands in newbyte(4), and for icoX = 25 it covers
        ' columns 1 to 8 and lands in newbyte(1). Writing newbyte(1) to newbyte(4) then gives the
        ' left-to-right order that viewICO reads, with the leftmost pixel in the high bit.
        For icoY = Height2 To 1 Step -1
            Dim newbyte() As Integer = New Integer(4) {}
            iCol2 = 4
            For icoX = 1 To Width2 Step 8
                bitStr = ""
                For bit = 0 To 7
                    If newPoints(33 - (icoX + bit), icoY) = -1 Then
                        bitStr = "1" + bitStr
                    Else
                        bitStr = "0" + bitStr
                    End If
                Next bit
                ' The string is read as binary, so "10000000", where only the first column of the
                ' group is transparent, gives 128.
                i = Convert.ToInt32(bitStr, 2)
                newbyte(iCol2) = i
                iCol2 = iCol2 - 1

            Next icoX

            For bytes = 1 To 4
                writer.BaseStream.WriteByte(newbyte(bytes))
            Next

        Next icoY


        ' Closing the writer ends the write; after that Save is disabled until the next edit.
        writer.Close()
        Button3.Enabled = False
        isChanged = False
    End Sub

    ''' <summary>
    ''' Called after viewICO has read an icon. Points takes the pixels from _colourIndicies, which
    ''' is 0-based (x, y), and each grid button shows its pixel the way Button_Click does.
    ''' </summary>
    Private Sub drawButtons()

        Dim row As Integer
        Dim col As Integer
        Dim objButton As System.Windows.Forms.Button

        For row = 1 To 32
            For col = 1 To 32
                objButton = Buttons(row, col)
                ' _colourIndicies is (x, y) and 0-based, while Points is (row, col) and 1-based,
                ' hence the swapped and shifted indices.
                Points(row, col) = _colourIndicies(col - 1, row - 1)
                If Points(row, col) = -1 Then
                    objButton.Text = "T"
                    objButton.BackColor = System.Drawing.Color.White
                Else
                    objButton.Text = ""
                    ' FromArgb takes red, green, blue, which rgb holds in slots 2, 1 and 0.
                    objButton.BackColor = System.Drawing.Color.FromArgb(rgb(2, Points(row, col)), rgb(1, Points(row, col)), rgb(0, Points(row, col)))
                End If
                objButton.Enabled = True
            Next col
        Next row

    End Sub

    ''' <summary>
    ''' Builds the 32×32 grid, the 2×8 palette and the transparent button, all disabled until a file
    ''' is loaded. Grid cell (row, col) sits at Left 17 * col - 3 and Top 17 * row + 2, so 16-pixel
    ''' buttons have 1-pixel gaps; row 1 col 1 is at (14, 19).
    ''' </summary>
    Private Sub createButtons()

        Dim row As Integer
        Dim col As Integer
        Dim objButton As System.Windows.Forms.Button
        Dim objButton2 As System.Windows.Forms.Button

        For row = 1 To 32
            For col = 1 To 32

                ' add button to the image

                objButton = New System.Windows.Forms.Button
                Me.GroupBox1.Controls.Add(objButton)


                ' set button properties

                objButton.Height = 16
                objButton.Width = 16
                objButton.Left = col * 17 - 3
                objButton.Top = row * 17 + 2
                objButton.BackgroundImage = Nothing
                objButton.BackgroundImageLayout = ImageLayout.Stretch
                objButton.BackColor = Color.IndianRed
                objButton.Enabled = False
                objButton.FlatStyle = FlatStyle.Flat
                ' The tag encodes the cell, for example row 3 col 12 becomes 312, which
                ' Button_Click decodes back into Points indices.
                objButton.Tag = 100 * row + col

                ' Add a handler for the Click

                AddHandler objButton.Click, AddressOf Button_Click

                ' Add the button object pointer to button array
                Buttons(row, col) = objButton

            Next col
        Next row
        ' Visible Buttons
        For row = 1 To 2
            For col = 1 To 8


                ' add button to the image

                objButton2 = New System.Windows.Forms.Button
                Me.GroupBox2.Controls.Add(objButton2)


                ' set button properties

                objButton2.Height = 32
                objButton2.Width = 32
                ' In VB, True converts to -1, so 16 * (DpiX1 = 96) is -16 at 96 DPI and 0
                ' otherwise. Button (1, 1) is placed at (29, 40) at 96 DPI and at (45, 56)
                ' otherwise.
                objButton2.Left = col * 48 - 3 + 16 * (DpiX1 = 96)
                objButton2.Top = row * 48 + 8 + 16 * (DpiX1 = 96)
                objButton2.BackgroundImage = Nothing
                objButton2.BackgroundImageLayout = ImageLayout.Stretch
                objButton2.BackColor = Color.PaleGoldenrod
                objButton2.FlatStyle = FlatStyle.Flat
                objButton2.FlatAppearance.BorderSize = 1
                objButton2.Enabled = False
                objButton2.FlatStyle = FlatStyle.Flat
                objButton2.Tag = 100 * row + col

                ' Add a handler for the Click

                AddHandler objButton2.Click, AddressOf Button2_Click

                ' Add the button object pointer to button array
                Buttons2(row, col) = objButton2

            Next col
        Next row
        ' transparant color
        objButton = New System.Windows.Forms.Button
        Me.GroupBox2.Controls.Add(objButton)

        objButton.Height = 32
        objButton.Width = 32
        ' This works out to (29, 136) at 96 DPI and (45, 152) otherwise. The tag -1 is what lets
        ' the shared Button2_Click tell it apart from the palette buttons.
        objButton.Left = 3 * 16 + 45 - 48 + (16 * (DpiX1 = 96))
        objButton.Top = 9 * 16 + 8 + (16 * (DpiX1 = 96))
        objButton.BackgroundImage = Nothing
        objButton.BackgroundImageLayout = ImageLayout.Stretch
        objButton.BackColor = Color.White
        objButton.FlatStyle = FlatStyle.Flat
        objButton.FlatAppearance.BorderSize = 1
        objButton.Enabled = False
        objButton.FlatStyle = FlatStyle.Flat
        objButton.Tag = -1
        objButton.Text = "T"
        AddHandler objButton.Click, AddressOf Button2_Click
        transButton = objButton

    End Sub

    ''' <summary>
    ''' All existing buttons go back to their disabled starting colours and the selection display is
    ''' cleared. This relies on createButtons having already filled Buttons, Buttons2 and
    ''' transButton.
    ''' </summary>
    Private Sub resetButtons()

        Dim row As Integer
        Dim col As Integer
        Dim objButton As System.Windows.Forms.Button
        Dim objButton2 As System.Windows.Forms.Button

        For row = 1 To 32
            For col = 1 To 32
                ' add button to the image

                objButton = Buttons(row, col)
                ' set button properties

                objButton.BackgroundImage = Nothing
                objButton.BackColor = Color.IndianRed
                objButton.Text = ""
                objButton.Enabled = False


            Next col
        Next row

        ' Visible Buttons
        For row = 1 To 2
            For col = 1 To 8


                ' add button to the image

                objButton2 = Buttons2(row, col)
                ' set button properties

                objButton2.BackgroundImage = Nothing
                objButton2.BackColor = Color.PaleGoldenrod
                ' Reset leaves the palette borders at 0. Button2_Click later sets the border only
                ' on the previous and the new selection.
                objButton2.FlatAppearance.BorderSize = 0
                objButton2.Enabled = False
            Next col
        Next row

        objButton = transButton
        objButton.BackgroundImage = Nothing
        objButton.BackColor = Color.White
        objButton.Enabled = False
        Label1.Text = ""
        PictureBox2.BackColor = SystemColors.Control

    End Sub

    ''' <summary>
    ''' Paints the clicked grid cell with the current selection: it stores the palette index or -1
    ''' in Points and marks the file as changed.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As EventArgs)

        Dim row As Integer
        Dim col As Integer
        Dim objButton As System.Windows.Forms.Button
        Dim r As Integer
        Dim c As Integer
        If selColor = -1 Then
            Me.ActiveControl = StatusStrip1
            Exit Sub
        End If


        objButton = DirectCast(sender, Button)
        clickedTag = objButton.Tag
        ' Decodes the tag with a floor division, so for 312 the row is Int(3.12) = 3 and the
        ' column is 312 - 300 = 12.
        r = Int(clickedTag / 100)
        c = clickedTag - (100 * r)

        ' -1 has already returned above, so any value above -2 is a palette tag; tag 205 gives
        ' palette index 8 * 1 + 5 - 1 = 12.
        If selColor > -2 Then
            row = Int(selColor / 100)
            col = selColor - (100 * row)
            objButton.BackColor = System.Drawing.Color.FromArgb(rgb(2, 8 * (row - 1) + col - 1), rgb(1, 8 * (row - 1) + col - 1), rgb(0, 8 * (row - 1) + col - 1))
            Points(r, c) = (8 * (row - 1) + col - 1)
            objButton.Text = ""
        Else
            Points(r, c) = -1
            objButton.Text = "T"
            objButton.BackColor = System.Drawing.Color.White

        End If
        Me.ActiveControl = StatusStrip1
        Button3.Enabled = True
        isChanged = True

    End Sub

    ''' <summary>
    ''' Selects a palette colour or transparency for later grid clicks, moves the thicker border to
    ''' the new choice and shows it in Label1 and PictureBox2.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        Dim row As Integer
        Dim col As Integer
        Dim objButton2 As System.Windows.Forms.Button
        objButton2 = DirectCast(sender, Button)
        clickedTag = objButton2.Tag

        ' Values above -1 are palette tags, so the old highlight is thinned only when a palette
        ' colour was selected.
        If selColor > -1 Then
            row = Int(selColor / 100)
            col = selColor - (100 * row)
            Buttons2(row, col).FlatAppearance.BorderSize = 1
        End If

        If clickedTag > -1 Then
            row = Int(clickedTag / 100)
            col = clickedTag - (100 * row)
            Buttons2(row, col).FlatAppearance.BorderSize = 2
            ' The label shows the colour's 1-based number, so tag 205 shows 13 while the palette
            ' index is 12.
            Label1.Text = 8 * (row - 1) + col
            PictureBox2.BackColor = Color.FromArgb(rgb(2, 8 * (row - 1) + col - 1), rgb(1, 8 * (row - 1) + col - 1), rgb(0, 8 * (row - 1) + col - 1))
            selColor = clickedTag
        Else
            Label1.Text = "T"
            PictureBox2.BackColor = Color.White
            selColor = -2
        End If
        Me.ActiveControl = StatusStrip1

    End Sub

    ''' <summary>
    ''' Row 1 shows palette indices 0 to 7 and row 2 shows 8 to 15, and all 16 buttons plus the
    ''' transparent one become clickable.
    ''' </summary>
    Private Sub drawPalette()

        Dim row As Integer
        Dim col As Integer
        Dim objButton As System.Windows.Forms.Button

        ' Visible Buttons
        For row = 1 To 2
            For col = 1 To 8


                ' add button to the image

                objButton = Buttons2(row, col)

                ' set button properties

                objButton.BackColor = Color.FromArgb(rgb(2, 8 * (row - 1) + col - 1), rgb(1, 8 * (row - 1) + col - 1), rgb(0, 8 * (row - 1) + col - 1))
                objButton.Enabled = True


            Next col
        Next row
        ' transparant color

        transButton.Enabled = True

    End Sub



    ''' <summary>
    ''' The Save button; it is enabled only after a grid edit and disabled again by saveFile.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        saveFile()
    End Sub

    ''' <summary>
    ''' Answering No throws away the edits. e.Cancel is never set here, so the form closes either
    ''' way.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim result As DialogResult

        If isChanged = True Then
            result = MessageBox.Show("Do you want to save the changes?", "Confirmation", MessageBoxButtons.YesNo,
                                             MessageBoxIcon.Question)
            If result = DialogResult.Yes Then
                saveFile()
            End If
        End If

    End Sub


End Class
