Imports WindowsApplication1.Module1

''' <summary>The patch builder, and the patches it builds run as their own processes.</summary>
Public Class PatchTests
    Private Shared ReadOnly Work As String = Dir & "work/"

    Private Shared Function Int(b() As Byte, at As Integer) As Long
        ' This reads four bytes big-endian, so 00 00 1F 40 gives 8000. The bytes are widened to
        ' Long before shifting, so a top byte of 128 or more cannot make the result negative.
        Return CLng(b(at)) << 24 Or CLng(b(at + 1)) << 16 Or CLng(b(at + 2)) << 8 Or b(at + 3)
    End Function

    ''' <summary>Fills the builder and builds work/p.exe: motion 3, 3D row 3, 2D row 2, 2D7 rows 10 to 13.</summary>
    Private Shared Function Build(f As WindowsApplication1.Form1) As Byte()
        Directory.CreateDirectory(Work)
        f.TabControl1.SelectedIndex = 2
        ' Byte i is i Mod 251, which does not repeat every 256 bytes, so a copy shifted by a whole
        ' number of 256-byte steps still fails the comparison.
        File.WriteAllBytes(Work & "p.act", Enumerable.Range(0, 8000).Select(Function(i) CByte(i Mod 251)).ToArray())
        Dim model = Enumerable.Range(0, 300).Select(Function(i) CByte(i Mod 13)).ToArray()
        ' Bytes 8 and 9 (44, 1) are what the build test looks for at payload 2's start.
        model(0) = 95 : model(1) = 77 : model(2) = 49 : model(3) = 71 : model(8) = 44 : model(9) = 1 : model(10) = 0 : model(11) = 0
        ' The 300-byte model is split 100/200 across the two files, so a payload 2 of 299 + 1
        ' bytes shows that the builder joined both.
        File.WriteAllBytes(Work & "p.ORCem", model.Take(100).ToArray())
        File.WriteAllBytes(Work & "p.ORCM", model.Skip(100).ToArray())
        f.TextBox45.Text = Work & "p.act"
        f.TextBox46.Text = Picture("p3d.png", "red", "64x64")
        f.TextBox47.Text = Work & "p.ORCem"
        f.TextBox48.Text = Work & "p.ORCM"
        For Each box In {f.TextBox49, f.TextBox50, f.TextBox51, f.TextBox52, f.TextBox53, f.TextBox54, f.TextBox55}
            ' Each picture's colour is its box's last digit times 0x102030. TextBox49 gives 9 *
            ' 0x102030 = 0x9121B0, and TextBox50 gives 0, which is black.
            box.Text = Picture(box.Name & ".png", "#" & Hex(&H102030 * box.Name.Last().ToString()).PadLeft(6, "0"), "32x32")
        Next
        f.TextBox56.Text = "说明 readme"
        ' These indexes pick the rows that the build test's expected offsets also use, so changing
        ' one means changing both.
        f.ComboBox9.SelectedIndex = 3
        f.ComboBox10.SelectedIndex = 3
        f.ComboBox13.SelectedIndex = 2
        f.ComboBox16.SelectedIndex = 10
        ' The old exe is deleted so that the bytes read back come from this build.
        File.Delete(Work & "p.exe")
        Answer(Work & "p.exe")
        f.Button30.PerformClick()
        Return File.ReadAllBytes(Work & "p.exe")
    End Function

    <Fact> Public Shared Sub Browse_buttons_fill_their_boxes_and_cancel_leaves_them()
        Dim f = Editor()
        f.TabControl1.SelectedIndex = 2
        Directory.CreateDirectory(Work)
        For Each name In {"b.act", "b.png", "b.ORCem", "b.ORCM"} : File.WriteAllText(Work & name, "") : Next
        ' Each browse button is paired with the box it fills and the file it picks; Button30
        ' builds the patch, so it is not in the list.
        Dim pairs = {(f.Button21, f.TextBox45, "b.act"), (f.Button22, f.TextBox46, "b.png"), (f.Button23, f.TextBox47, "b.ORCem"), (f.Button24, f.TextBox48, "b.ORCM"),
            (f.Button25, f.TextBox49, "b.png"), (f.Button26, f.TextBox50, "b.png"), (f.Button27, f.TextBox51, "b.png"), (f.Button28, f.TextBox52, "b.png"),
            (f.Button29, f.TextBox53, "b.png"), (f.Button31, f.TextBox54, "b.png"), (f.Button32, f.TextBox55, "b.png")}
        For Each p In pairs
            Answer(Work & p.Item3)
            p.Item1.PerformClick()
            ' The second click is answered with Nothing, and the check after it requires the first
            ' path to stay in the box.
            Answer(Nothing)
            p.Item1.PerformClick()
            Check(p.Item2.Text = Work & p.Item3, p.Item1.Name & " fills " & p.Item2.Name)
        Next
    End Sub

    <Fact> Public Shared Sub Build_writes_stub_index_payloads_readme_and_locator()
        Dim f = Editor()
        Dim exe = Build(f)
        Dim stub = File.ReadAllBytes(Dir & "patch.dll")
        Dim n = exe.Length
        ' The last 16 bytes of the exe hold four big-endian integers, read here as stub length,
        ' block, readme offset and readme length.
        Dim stubLength = Int(exe, n - 16), block = Int(exe, n - 12), readme = Int(exe, n - 8), readmeLength = Int(exe, n - 4)
        Check(stubLength = stub.Length And exe.Take(stub.Length).SequenceEqual(stub), "patch.dll first")
        ' The readme starts one byte past stubLength + block, and the file ends 17 bytes after it:
        ' the 16-byte locator plus one byte.
        Check(readme = stubLength + block + 1 And n = readme + readmeLength + 17, "locator")
        Check(Text.Encoding.UTF8.GetString(exe, readme, readmeLength) = "说明 readme", "readme")
        ' Each index entry is 12 bytes (start, size less one, archive offset), so the third word
        ' of each of the 10 entries is an archive offset.
        Dim ops = Enumerable.Range(0, 10).Select(Function(k) Int(exe, stub.Length + 12 * k + 8)).ToArray()
        Dim motion = Bytes(Game("IDX"), &H29A1 + 3 * 32, 3)
        ' The motion's offset is the 24-bit big-endian number in its 32-byte IDX entry times 2048;
        ' for example, 00 00 05 gives 10240. Textures go 44 bytes into their slot, and the model
        ' goes at moxing(3) itself.
        Dim want = {(motion(0) * 65536L + motion(1) * 256L + motion(2)) * 2048, tietu_n(3) + 44, moxing(3), tietu_j_n(2) + 44, tietu_j_n5(2) + 44,
            tietu_j_n6(2) + 44, tietu_j_n7(10) + 44, tietu_j_n7(11) + 44, tietu_j_n7(12) + 44, tietu_j_n7(13) + 44}
        Check(ops.SequenceEqual(want), "archive offsets " & String.Join(",", ops))
        Dim start0 = Int(exe, stub.Length), big0 = Int(exe, stub.Length + 4)
        ' Ten 12-byte entries take 120 bytes, so payload 0 starts at 120, and its 8000 bytes are
        ' stored as size 7999.
        Check(start0 = 120 And big0 = 7999 And exe.Skip(stub.Length + 120).Take(8000).SequenceEqual(File.ReadAllBytes(Work & "p.act")), "payload 0 is the .act")
        Dim start2 = Int(exe, stub.Length + 24), big2 = Int(exe, stub.Length + 28)
        ' start2 is counted from the stub's end, and the bytes 44 and 1 set in Build identify the
        ' joined model.
        Check(big2 = 299 And exe(stub.Length + start2 + 8) = 44 And exe(stub.Length + start2 + 9) = 1, "payload 2 is the joined model")
        ' Entry 1 starts right after payload 0: 120 + 7999 + 1 = 8120.
        Check(Int(exe, stub.Length + 12) = start0 + big0 + 1, "payloads back to back")
    End Sub

    <Fact> Public Shared Sub Build_with_no_motion_chosen_says_so_and_writes_no_patch()
        Dim f = Editor()
        Build(f)
        ' After a full build every other field is still valid, so the missing motion is the only
        ' gap.
        f.ComboBox9.SelectedIndex = -1
        ' The exe from Build is deleted, so File.Exists reflects only this click.
        File.Delete(Work & "p.exe")
        Answer(Work & "p.exe")
        f.Button30.PerformClick()
        Check(Not File.Exists(Work & "p.exe") And Messages.Count = 1, "a message and no patch")
    End Sub

    Private Shared Function Xdo(args As String) As String
        Dim p = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The output is read to its end before WaitForExit, so a full pipe cannot stall the child.
        Dim out = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return out.Trim()
    End Function

    ''' <summary>The X window named name (ASCII: xdotool finds no Chinese names), waited for.</summary>
    Private Shared Function Window(name As String) As String
        For i = 1 To 200
            ' ^ and $ make the name an exact match, and the first ID listed is used; the loop
            ' waits up to 200 × 100 ms.
            Dim found = Xdo("search --name ""^" & name & "$""")
            If found <> "" Then Return found.Split(ChrW(10))(0)
            Threading.Thread.Sleep(100)
        Next
        Throw New Exception("no window " & name)
    End Function

    ''' <summary>
    ''' Runs work/p.exe as its own process, types the game folder, picks the edition (the radio
    ''' button dx from the Patch button in design units) and installs.
    ''' </summary>
    Private Shared Sub Install(game As String, edition As Integer)
        ' Lets the editor take its closed dialog off the screen before a patch window opens over it.
        For i = 1 To 20 : Application.DoEvents() : Threading.Thread.Sleep(50) : Next
        Dim home = Work & "home/"
        Directory.CreateDirectory(home & "Templates")
        Dim info As New ProcessStartInfo("mono", Work & "p.exe") With {.UseShellExecute = False}
        ' HOME points at work/home, which is where the readme check looks for Templates/tem.txt.
        info.EnvironmentVariables("HOME") = home
        Using patch = Process.Start(info)
            Try
                Dim button = Window("Patch")
                Threading.Thread.Sleep(1000) ' the patch window settles before it is clicked
                Check(File.ReadAllText(home & "Templates/tem.txt").StartsWith("说明 readme"), "readme extracted")
                ' With the pointer on the button's corner, getmouselocation gives the button's
                ' screen X and Y as the first two values.
                Xdo("mousemove --window " & button & " 0 0")
                Dim at = Xdo("getmouselocation --shell").Split(ChrW(10)).Select(Function(l) Val(l.Split("="c)(1))).ToArray()
                ' The WIDTH line less its six-character prefix, divided by 114, scales the
                ' design-unit offsets to screen pixels.
                Dim scale = Val(Xdo("getwindowgeometry --shell " & button).Split(ChrW(10)).First(Function(l) l.StartsWith("WIDTH")).Substring(6)) / 114
                Dim click = Sub(dx As Integer, dy As Integer) Xdo("mousemove " & CInt(at(0) + dx * scale) & " " & CInt(at(1) + dy * scale) & " click 1")
                ' The point (-167, -13) from the Patch button is the spot clicked before the game
                ' folder is typed.
                click(-167, -13)
                Threading.Thread.Sleep(300)
                Xdo("type --delay 10 " & game)
                ' edition is the radio button's dx; (50, 10) then lies inside the Patch button.
                click(edition, 11)
                click(50, 10)
                ' This returns once a window named part appears, or throws after the wait; in
                ' either case the Finally block kills the patch.
                Window("part")
            Finally
                patch.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>Archive bytes at each payload's offset against the payloads in work/p.exe (textures less their DDS header).</summary>
    Private Shared Sub Landed(exe() As Byte, edition As String)
        Dim block = File.ReadAllBytes(Dir & "patch.dll").Length
        For k = 0 To 9
            Dim start = Int(exe, block + 12 * k), big = Int(exe, block + 12 * k + 4), op = Int(exe, block + 12 * k + 8)
            ' Entries 0 and 2 (motion and model) are compared whole; texture entries leave out
            ' their first 128 bytes in the exe.
            Dim skip = If(k = 0 Or k = 2, 0, 128)
            Dim want = exe.Skip(block + start + skip).Take(big + 1 - skip)
            ' The first three entries land in BNS, and the rest land in the edition's file.
            Check(Bytes(Game(If(k < 3, "BNS", edition)), op, big + 1 - skip).SequenceEqual(want), "payload " & k & " in place")
        Next
    End Sub

    <Fact> Public Shared Sub Patch_installs_into_the_Japanese_edition_and_the_editor_sees_it()
        Dim f = Editor()
        Dim exe = Build(f)
        Dim tns = File.ReadAllBytes(Game("TNS"))
        ' Dir is typed as the game folder, and -311 is the radio button for the Japanese edition.
        Install(Dir, -311)
        Landed(exe, "JNS")
        ' Installing into one edition must leave the other edition's file byte for byte as it was.
        Check(File.ReadAllBytes(Game("TNS")).SequenceEqual(tns), "TNS untouched")
        f = Editor()
        f.ComboBox8.SelectedItem = "3D贴图"
        f.ListBox2.SelectedIndex = 3
        f.ComboBox7.SelectedIndex = 0
        Dim c = CType(f.PictureBox2.Image, Bitmap).GetPixel(5, 5)
        Check(c.R > 240 And c.G < 16 And c.B < 16, "the new 3D texture previews red")
        f.ListBox3.SelectedIndex = 3
        ' Motion 3 now holds p.act, whose byte i is i Mod 251, so byte 1 is "01" and byte 16 (row
        ' 1, cell 0) is "10".
        Check(f.DataGridView1.Rows(0).Cells(1).Value = "01" And f.DataGridView1.Rows(1).Cells(0).Value = "10", "the new motion")
    End Sub

    <Fact> Public Shared Sub Patch_installs_into_the_Chinese_edition()
        Dim exe = Build(Editor())
        Dim jns = File.ReadAllBytes(Game("JNS"))
        Install(Dir, -244)
        Landed(exe, "TNS")
        Check(File.ReadAllBytes(Game("JNS")).SequenceEqual(jns), "JNS untouched")
    End Sub
End Class
