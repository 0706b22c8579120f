Imports WindowsApplication1.Module1

''' <summary>The editor's start and its texture jobs, on the stand-in game.</summary>
Public Class TextureTests
    ''' <summary>Opens 3D row, sub-texture k; returns the preview.</summary>
    Private Shared Function Preview(f As WindowsApplication1.Form1, row As Integer, k As Integer) As Bitmap
        ' The kind is set first, then the row, then the sub-texture, because each list depends on
        ' the one before.
        f.ComboBox8.SelectedItem = "3D贴图"
        f.ListBox2.SelectedIndex = row
        f.ComboBox7.SelectedIndex = k
        Return CType(f.PictureBox2.Image, Bitmap)
    End Function

    Private Shared Sub Near(c As Color, r As Integer, g As Integer, b As Integer)
        ' DXT compression is lossy, so each channel may differ by up to 15.
        Check(Math.Abs(c.R - r) < 16 And Math.Abs(c.G - g) < 16 And Math.Abs(c.B - b) < 16, "colour " & c.ToString())
    End Sub

    ''' <summary>The DXT data that the converter makes of a picture (the DDS less its 128-byte header).</summary>
    Private Shared Function Dxt(picture As String, format As String) As Byte()
        ' Shell waits for convert to exit. dxt5 adds an alpha channel, and mipmaps=0 keeps only
        ' the full-size image, so the data after the 128-byte header is exactly that image.
        Shell("convert " & picture & If(format = "dxt5", " -alpha set", "") & " -define dds:compression=" & format & " -define dds:mipmaps=0 " & Dir & "work/want.dds", AppWinStyle.Hide, True)
        Return File.ReadAllBytes(Dir & "work/want.dds").Skip(128).ToArray()
    End Function

    <Fact> Public Shared Sub Kinds_fill_the_list()
        Dim f = Editor()
        Check(f.ComboBox8.Items.Count = 21, "21 kinds")
        f.ComboBox8.SelectedItem = "2D贴图3(日)"
        Check(f.ListBox2.Items.Count = 189, "189 rows")
        f.ComboBox8.SelectedItem = "3D贴图"
        Check(f.ListBox2.Items.Count = 532 And f.ListBox2.Items(4).ToString() = "4 赵云", "532 rows, 4 赵云")
    End Sub

    <Fact> Public Shared Sub Preview_shows_each_sub_texture_in_its_size_and_colour()
        Dim f = Editor()
        Dim image = Preview(f, 4, 0)
        Check(f.ComboBox7.Items.Count = 3, "row 4 has sub-textures 0 to 2")
        Check(image.Width = 64 And image.Height = 64, "sub-texture 0 is 64x64")
        ' Row 4's three sub-textures differ only in green: 0, 80 and 160.
        Near(image.GetPixel(10, 10), 148, 0, 211)
        image = Preview(f, 4, 1)
        Check(image.Width = 32 And image.Height = 32, "sub-texture 1 is 32x32")
        Near(image.GetPixel(10, 10), 148, 80, 211)
        ' The last sub-texture's length comes from the slot's end: 2048 + 8, 64 high and 32 wide.
        image = Preview(f, 4, 2)
        Check(image.Width = 32 And image.Height = 64, "sub-texture 2 is 32 wide, 64 high")
        Near(image.GetPixel(10, 10), 148, 160, 211)
        f.ComboBox8.SelectedItem = "2D贴图(日)"
        Check(f.ComboBox7.Items.Count = 0, "a 2D kind leaves no sub-textures")
    End Sub

    <Fact> Public Shared Sub Drag_moves_the_preview_with_the_pointer()
        Dim f = Editor()
        Preview(f, 1, 0)
        Dim at = f.PictureBox2.Location
        ' OnMouseDown, OnMouseMove and OnMouseUp are protected, so they are invoked through
        ' reflection to raise the events the form handles.
        Dim raise = Sub(name As String, x As Integer, y As Integer) GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.PictureBox2, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
        raise("OnMouseDown", 10, 10)
        raise("OnMouseMove", 25, 17)
        raise("OnMouseUp", 25, 17)
        raise("OnMouseMove", 40, 40)
        ' A press at (10, 10) and a move to (25, 17) give (+15, +7); the move after mouse up must
        ' not shift the picture.
        Check(f.PictureBox2.Location = New Point(at.X + 15, at.Y + 7), "moved by the drag only")
    End Sub

    <Fact> Public Shared Sub Export_writes_jpg_bmp_and_png()
        Dim f = Editor()
        Preview(f, 7, 1)
        Directory.CreateDirectory(Dir & "work")
        For Each kind In {"jpg", "bmp", "png"}
            Dim target = Dir & "work/out." & kind
            File.Delete(target)
            Answer(target)
            f.Button18.PerformClick()
            ' The first two bytes give the format: FF D8 for JPEG, 42 4D ("BM") for BMP, and 89 50
            ' for PNG.
            Dim head = BitConverter.ToString(File.ReadAllBytes(target), 0, 2)
            Check(head = If(kind = "jpg", "FF-D8", If(kind = "bmp", "42-4D", "89-50")), kind & " format")
            ' Loading from a MemoryStream keeps the file itself from staying locked while the
            ' image is open.
            Using saved = Image.FromStream(New MemoryStream(File.ReadAllBytes(target)))
                Check(saved.Width = 32 And saved.Height = 32, kind & " size")
            End Using
        Next
    End Sub

    <Fact> Public Shared Sub Import_3D_lands_as_DXT5_at_the_chosen_sub_texture()
        Dim f = Editor()
        Preview(f, 4, 1)
        ' The second time the work folder has a space in its path and the picture's name is upper case.
        For Each name In {"red.png", "BLUE.PNG"}
            Dim colour = Picture(name, name.Remove(name.Length - 4), "32x32")
            Answer(colour)
            f.Button17.PerformClick()
            ' Row 4 has byte 16 = 2: sub-texture 1 is at 0x18 + 8 + 12 + e(1) = slot + 4156.
            Check(Bytes(Game("BNS"), tietu_n(4) + 4156, 1024).SequenceEqual(Dxt(colour, "dxt5")), "DXT5 of " & name & " at sub-texture 1")
            ' Switching to sub-texture 0 and back reloads the preview, so the pixel shows what was
            ' written.
            f.ComboBox7.SelectedIndex = 0
            f.ComboBox7.SelectedIndex = 1
            Near(CType(f.PictureBox2.Image, Bitmap).GetPixel(5, 5), If(name = "red.png", 255, 0), 0, If(name = "red.png", 0, 255))
            ' sys_path changes at the end of the first pass, so only the second import uses the
            ' new folder.
            sys_path = Dir & "game folder\"
            Directory.CreateDirectory(Dir & "game folder/Angel_tem")
            File.Copy(Dir & "d3dref91.dll", Dir & "game folder/Angel_tem/d3dref91.dll", True)
        Next
    End Sub

    <Fact> Public Shared Sub Import_3D_into_a_slot_with_byte_16_of_1_goes_to_slot_plus_44()
        Dim f = Editor()
        Dim blue = Picture("blue.bmp", "blue", "64x64")
        Preview(f, 3, 1)
        Answer(blue)
        f.Button17.PerformClick()
        ' DXT5 takes 16 bytes per 4x4 block, so 64x64 is 256 × 16 = 4096 bytes, against 1024 for
        ' 32x32.
        Check(Bytes(Game("BNS"), tietu_n(3) + 44, 4096).SequenceEqual(Dxt(blue, "dxt5")), "DXT5 at slot + 44")
    End Sub

    <Fact> Public Shared Sub Import_2D_writes_the_edition_file_in_the_kind_format()
        Dim f = Editor()
        Dim green = Picture("green.jpg", "lime", "32x32")
        Dim tns = File.ReadAllBytes(Game("TNS"))
        f.ComboBox8.SelectedItem = "2D贴图(日)"
        f.ListBox2.SelectedIndex = 3
        Answer(green)
        f.Button17.PerformClick()
        Check(Bytes(Game("JNS"), tietu_j_n(3) + 44, 1024).SequenceEqual(Dxt(green, "dxt5")), "DXT5 in JNS")
        ' A (日) kind writes only JNS.
        Check(File.ReadAllBytes(Game("TNS")).SequenceEqual(tns), "TNS untouched by a (日) kind")
        Dim jns = File.ReadAllBytes(Game("JNS"))
        f.ComboBox8.SelectedItem = "2D贴图5(中)"
        f.ListBox2.SelectedIndex = 2
        Answer(green)
        f.Button17.PerformClick()
        Dim slot = tietu_j_n5(2) + 44
        ' DXT1 takes 8 bytes per 4x4 block, so 32x32 is 64 × 8 = 512 bytes.
        Check(Bytes(Game("TNS"), slot, 512).SequenceEqual(Dxt(green, "dxt1")), "DXT1 in TNS for kind 5")
        ' The 16 bytes after the DXT1 data must still match the old file.
        Check(Bytes(Game("TNS"), slot + 512, 16).SequenceEqual(tns.Skip(slot + 512).Take(16)), "no more than the DXT1 data")
        Check(File.ReadAllBytes(Game("JNS")).SequenceEqual(jns), "JNS untouched by a (中) kind")
    End Sub

    <Fact> Public Shared Sub Import_cancelled_changes_nothing()
        Dim f = Editor()
        Dim bns = File.ReadAllBytes(Game("BNS"))
        Preview(f, 4, 0)
        ' Answering Nothing plays the part of a cancelled dialog.
        Answer(Nothing)
        f.Button17.PerformClick()
        Check(File.ReadAllBytes(Game("BNS")).SequenceEqual(bns), "BNS unchanged")
    End Sub

    <Fact> Public Shared Sub Import_with_no_row_or_an_unreadable_picture_says_so_and_writes_nothing()
        Dim f = Editor()
        Dim jns = File.ReadAllBytes(Game("JNS"))
        f.ComboBox8.SelectedItem = "2D贴图(日)"
        Answer(Picture("green.jpg", "lime", "32x32"))
        f.Button17.PerformClick()
        ' No row is selected, so this click must add exactly one message.
        Check(Messages.Count = 1, "no row: a message")
        f.ListBox2.SelectedIndex = 3
        File.WriteAllText(Dir & "work/broken.png", "")
        ' An empty file cannot be read as a picture, so the second count of 2 means this click
        ' adds exactly one more message.
        Answer(Dir & "work/broken.png")
        f.Button17.PerformClick()
        Check(Messages.Count = 2, "unreadable picture: a message")
        ' JNS must be unchanged after both failed imports.
        Check(File.ReadAllBytes(Game("JNS")).SequenceEqual(jns), "JNS unchanged")
    End Sub
End Class
