Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets what every job reads: the editor sits in the game's folder, its sounds, tools,
    ''' patch.dll and slots.txt beside it, and the archives under data\.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        app_path = Application.StartupPath & "\"
        sys_path = app_path
        tietu_path = app_path & "data\LINKDATA_BNS.lnk"
        moder_path = app_path & "data\LINKDATA_BNS.IDX"
        tietu_path2 = app_path & "data\LINKDATA_JNS.lnk"
        tietu_path3 = app_path & "data\LINKDATA_TNS.lnk"
        Dim tables = Slot_tables()
        tietu_n = tables("tietu_n")
        tietu_big = tables("tietu_big")
        moxing = tables("moxing")
        tietu_j_n = tables("tietu_j_n")
        tietu_j_n2 = tables("tietu_j_n2")
        tietu_j_n3 = tables("tietu_j_n3")
        tietu_j_n4 = tables("tietu_j_n4")
        tietu_j_n5 = tables("tietu_j_n5")
        tietu_j_n6 = tables("tietu_j_n6")
        tietu_j_n7 = tables("tietu_j_n7")
        tietu_j_n8 = tables("tietu_j_n8")
        tietu_j_n9 = tables("tietu_j_n9")
        tietu_j_n10 = tables("tietu_j_n10")
        Dim i As Integer
        ' Motion k is IDX entry 333 + k, 32 bytes each from 0x29A0.
        For i = 0 To (FileLen(moder_path) - NOC("29A0")) \ 32 - 1
            ListBox3.Items.Add(i)
            ComboBox9.Items.Add(i)
        Next
        For i = 0 To Math.Min(UBound(tietu_n), UBound(moxing))
            ComboBox10.Items.Add(i)
        Next
        For i = 0 To Math.Min(UBound(tietu_j_n), Math.Min(UBound(tietu_j_n5), UBound(tietu_j_n6)))
            ComboBox13.Items.Add(i)
        Next
        ' ComboBox16 picks the first of four tietu_j_n7 rows.
        For i = 0 To UBound(tietu_j_n7) - 3
            ComboBox16.Items.Add(i)
        Next
    End Sub


    ''' <summary>
    ''' Imports a picked image into a target file in steps that must run in order. The image is
    ''' copied under a fixed name into the Angel_tem folder beneath sys_path, and the converter is
    ''' run on that copy. The DDS it leaves there is loaded through File_read2 and its header is
    ''' dropped into hex_xie. File_Write then places hex_xie at an offset found from the ComboBox8
    ''' kind and the ListBox2 row. The buffers hex_j and hex_xie and the path op_path are not
    ''' declared here and are shared with File_read2, File_read and File_Write.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        ' Any runtime error, such as a failed copy, a missing DDS or a bad index, ends the import
        ' at that step and shows the error, so nothing stale is written and no sound plays.
        On Error GoTo failed

        ' The filter only restricts what the dialog lists; a typed name with another ending still
        ' returns OK and then matches none of the extension branches below.
        OpenFileDialog1.Filter = "位图(*.BMP)|*.bmp|JPG(*.jpg)|*.jpg|PNG(*.png)|*.png"
        ' Clearing FileName stops the previous pick from being offered again as the default name.
        OpenFileDialog1.FileName = ""

        ' Cancelling the dialog skips everything, including the sound.
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' In VB.NET the As Long applies to all four names, so each starts at 0. ian1 is the
            ' copy loop index, ian2 the slot start from a table, ian3 the tietu_big entry and ian4
            ' the final write offset.
            Dim ian1, ian2, ian3, ian4 As Long

            ' op_path is not declared in this method, so the picked path stays in that wider
            ' variable after the handler ends.
            op_path = OpenFileDialog1.FileName
            ' The extension is put in lower case, so "a.PNG" takes the "png" branches; Windows
            ' paths ignore case, so op_path still names the picked file.
            op_path = Mid(op_path, 1, Len(op_path) - 3) & LCase(Mid(op_path, Len(op_path) - 2, 3))
            ' Mid with start Len - 2 and length 3 yields the last three characters: for
            ' "C:\img\a.png" (12 characters) it reads characters 10 to 12, giving "png". A name
            ' such as "a.jpeg" yields "peg" and takes no branch, so no copy is made; Case Else
            ' deletes intem.dds, so the load below fails instead of reading an earlier import's.
            Select Case Mid(op_path, Len(op_path) - 2, 3)

                Case "bmp"
                    ' File.Delete does nothing when the file is absent, and File.Copy without an
                    ' overwrite argument throws if the destination exists, so the old copy must go
                    ' first. intem.dds is removed too, so output left by an earlier import cannot
                    ' be read back as this one's.
                    File.Delete(sys_path & "Angel_tem\intem.bmp")
                    File.Delete(sys_path & "Angel_tem\intem.dds")
                    ' Only a copy is handed to the converter; the picked image itself is never
                    ' modified.
                    File.Copy(op_path, sys_path & "Angel_tem\intem.bmp")
                Case "jpg"
                    File.Delete(sys_path & "Angel_tem\intem.jpg")
                    File.Delete(sys_path & "Angel_tem\intem.dds")
                    ' The copy keeps the source extension in its name, so the converter is given
                    ' intem.jpg, intem.bmp or intem.png to match the real content.
                    File.Copy(op_path, (sys_path & "Angel_tem\intem.jpg"))
                Case "png"
                    File.Delete(sys_path & "Angel_tem\intem.png")
                    File.Delete(sys_path & "Angel_tem\intem.dds")
                    File.Copy(op_path, sys_path & "Angel_tem\intem.png")
                Case Else
                    File.Delete(sys_path & "Angel_tem\intem.dds")
            End Select

            ' ComboBox8.Text is compared with exact captions. Text matching none of them skips
            ' conversion and writing, leaving only the temporary copy and the sound.
            Select Case ComboBox8.Text

                ' The 3D kind is the only one whose offset depends on bytes read back from the
                ' target file; every 2D kind adds 44 to a table entry.
                Case "3D贴图"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            ' Shell's second argument 0 hides the converter window, and True makes
                            ' the call wait until it exits, which is what lets File_read2 on the
                            ' next step find a finished intem.dds. The -o argument names the
                            ' Angel_tem folder, so the code relies on the output landing there as
                            ' intem.dds.
                            ' Both paths are quoted, for a folder with a space, and the folder has
                            ' no final backslash, which would escape its closing quote.
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    ' From here hex_j is treated as the bytes of intem.dds.
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ' A DDS file begins with a 4-byte magic value and a 124-byte header, 128 bytes
                    ' in all, so only what follows them goes into hex_xie. If hex_j holds exactly
                    ' a 1000-byte file, its upper bound is 999, hex_xie gets upper bound 871, and
                    ' 872 bytes are copied.
                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        ' ian1 + 128 skips the header, and since ian1 stops at the upper bound of
                        ' hex_xie, the last element read is the last element of hex_j.
                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ' The same ListBox2 row indexes both tietu_n and tietu_big, so those tables
                    ' must list the same slots in the same order.
                    ian2 = tietu_n(ListBox2.SelectedIndex)
                    ian3 = tietu_big(ListBox2.SelectedIndex)
                    ' File_read refills hex_j from tietu_path, given the slot start ian2 and ian3
                    ' + 17. The DDS bytes were copied out just above, which is why that copy has
                    ' to come before this call.
                    File_read(ian2, ian3 + 17, tietu_path)

                    ' hex_j(16) is now the seventeenth byte read from the target slot, not a DDS
                    ' byte; when it equals 1, the offset is the same ian2 + 44 used by the 2D
                    ' kinds.
                    If hex_j(16) = 1 Then
                        ian4 = ian2 + 44

                    Else
                        ' With k = 4 * hex_j(16) + 4 * the ComboBox7 choice, the bytes at
                        ' NOC("18") + k through NOC("1b") + k are each formatted as two hex digits
                        ' and joined highest position first, the little-endian reading of a 32-bit
                        ' value. For bytes 10, 02, 00, 00 (lowest position first), Hex(2) gives
                        ' "2", PadLeft makes it "02", and the text is "00000210". NOC of that text
                        ' is added to ian2, NOC("18"), 4 * hex_j(16) and 12.
                        ian4 = ian2 + NOC("18") + 4 * hex_j(16) + 12 + NOC(Hex(hex_j(NOC("1b") + 4 * hex_j(16) + 4 * ComboBox7.SelectedItem)).PadLeft(2, "0") & Hex(hex_j(NOC("1a") + 4 * hex_j(16) + 4 * ComboBox7.SelectedItem)).PadLeft(2, "0") & Hex(hex_j(NOC("19") + 4 * hex_j(16) + 4 * ComboBox7.SelectedItem)).PadLeft(2, "0") & Hex(hex_j(NOC("18") + 4 * hex_j(16) + 4 * ComboBox7.SelectedItem)).PadLeft(2, "0"))
                    End If

                    ' File_Write gets the offset, the upper bound of hex_xie (one less than its
                    ' byte count) and tietu_path, the same file File_read just read.
                    File_Write(ian4, UBound(hex_xie), tietu_path)

                ' Every 2D branch repeats the convert, load and strip steps and differs only in
                ' the format argument, the offset table and the target file.
                Case "2D贴图(日)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    ' Whichever of the three copies was converted, the result is loaded from the
                    ' single name intem.dds, which is why each extension branch removed that name
                    ' beforehand.
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ' The 2D kinds leave ian3 unused and read nothing back from the target, so
                    ' their offset depends only on this table entry for the selected row.
                    ian2 = tietu_j_n(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    ' All Japanese-edition 2D kinds write into tietu_path2.
                    File_Write(ian4, UBound(hex_xie), tietu_path2)

                ' The numbered 2D kinds 2 to 10 each use the table with the matching suffix,
                ' tietu_j_n2 through tietu_j_n10.
                Case "2D贴图2(日)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ' Like the other tables, tietu_j_n2 needs an entry for every row ListBox2 can
                    ' show while this kind is chosen.
                    ian2 = tietu_j_n2(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path2)

                Case "2D贴图3(日)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n3(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path2)

                Case "2D贴图4(日)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n4(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path2)

                Case "2D贴图5(日)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            ' Kinds 5, 8 and 10, in both editions, pass dxt1 where every other
                            ' branch passes dxt5. DXT1 stores each 4x4 block in 8 bytes and DXT5
                            ' in 16, so the same image gives half as many data bytes to write.
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n5(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path2)

                Case "2D贴图6(日)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n6(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path2)

                Case "2D贴图7(日)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n7(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path2)

                Case "2D贴图8(日)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            ' Like kind 5, this branch asks for dxt1.
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n8(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path2)

                Case "2D贴图9(日)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n9(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path2)

                Case "2D贴图10(日)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            ' Kind 10 also asks for dxt1.
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ' tietu_j_n10 is the last table; a further kind would need its own Case with a
                    ' caption exactly matching the ComboBox8 text, plus its own table.
                    ian2 = tietu_j_n10(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path2)

                ' The Chinese-edition kinds reuse the same tietu_j_n tables as the Japanese ones
                ' and differ only in the target file, so each slot offset has to hold for both
                ' files.
                Case "2D贴图(中)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    ' Every Chinese-edition 2D kind writes into tietu_path3.
                    File_Write(ian4, UBound(hex_xie), tietu_path3)

                Case "2D贴图2(中)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ' Chinese kind 2 reads tietu_j_n2, the same table as Japanese kind 2.
                    ian2 = tietu_j_n2(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path3)

                Case "2D贴图3(中)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n3(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path3)

                Case "2D贴图4(中)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n4(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path3)

                Case "2D贴图5(中)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            ' In the Chinese edition too, kind 5 passes dxt1.
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n5(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path3)

                Case "2D贴图6(中)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n6(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path3)

                Case "2D贴图7(中)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n7(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path3)

                Case "2D贴图8(中)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            ' Chinese kind 8 asks for dxt1, matching its Japanese counterpart.
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n8(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path3)

                Case "2D贴图9(中)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n9(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    File_Write(ian4, UBound(hex_xie), tietu_path3)

                Case "2D贴图10(中)"

                    Select Case Mid(op_path, Len(op_path) - 2, 3)

                        Case "bmp"

                            ' Chinese kind 10 asks for dxt1 as well.
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.bmp""", 0, True)
                        Case "jpg"
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.jpg""", 0, True)
                        Case "png"
                            Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\intem.png""", 0, True)
                    End Select
                    File_read2(0, sys_path & "Angel_tem\intem.dds")

                    ReDim hex_xie(UBound(hex_j) - 128)
                    For ian1 = 0 To UBound(hex_j) - 128 Step 1

                        hex_xie(ian1) = hex_j(ian1 + 128)
                    Next


                    ian2 = tietu_j_n10(ListBox2.SelectedIndex)

                    ian4 = ian2 + 44

                    ' After the last kind, control falls out of the Select to the sound, whether
                    ' or not any case matched.
                    File_Write(ian4, UBound(hex_xie), tietu_path3)

            End Select


            ' SoundPlayer.Play loads click.wav from app_path, a different base from sys_path, and
            ' plays it without blocking this handler. A missing or unreadable sound file raises an
            ' error that the handler below shows.
            Dim player As New System.Media.SoundPlayer
            player.SoundLocation = app_path + "sound\click.wav"
            player.Play()


        End If

        Exit Sub
failed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub


End Class
