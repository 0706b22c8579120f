Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox

    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        On Error Resume Next
        ' Disposing the current image frees it before the old preview file is deleted.
        PictureBox2.Image.Dispose()
        IO.File.Delete(sys_path & "Angel_tem\tem.jpg")

        PictureBox2.Image = Nothing
        Dim tietu_file_n As Long, tietu_file_n_b As Long
        ' The ListBox2 selection indexes the parallel arrays tietu_n and tietu_big. File_read is
        ' then given the tietu_n value and the tietu_big value plus 17.
        tietu_file_n = tietu_n(ListBox2.SelectedIndex)
        tietu_file_n_b = tietu_big(ListBox2.SelectedIndex)
        Call File_read(tietu_file_n, tietu_file_n_b + 17, tietu_path)
        Dim r_n As Long
        ' Start offset of the chosen sub-image: 0x18 plus hex_j(16)*4 plus 12, plus the 4-byte
        ' table entry at 0x18 + hex_j(16)*4 + item*4. That entry's bytes are joined as two-digit
        ' hex from offset 0x1b down to 0x18, so the entry is read as little-endian.
        r_n = NOC("18") + hex_j(16) * 4 + 12 + NOC(Hex(hex_j(NOC("1b") + hex_j(16) * 4 + ComboBox7.SelectedItem * 4)).PadLeft(2, "0") + Hex(hex_j(NOC("1a") + hex_j(16) * 4 + ComboBox7.SelectedItem * 4)).PadLeft(2, "0") + Hex(hex_j(NOC("19") + hex_j(16) * 4 + ComboBox7.SelectedItem * 4)).PadLeft(2, "0") + Hex(hex_j(NOC("18") + hex_j(16) * 4 + ComboBox7.SelectedItem * 4)).PadLeft(2, "0"))
        Dim i As Integer, tietu_len As Long
        ' When the item equals hex_j(16), no following table entry is read. The length then runs
        ' from r_n to UBound(hex_j) minus 8.
        If ComboBox7.SelectedItem <> hex_j(16) Then
            ' Otherwise the length is the next table entry, 4 bytes further on, minus the current
            ' one.
            tietu_len = NOC(Hex(hex_j(NOC("1b") + hex_j(16) * 4 + 4 + ComboBox7.SelectedItem * 4)).PadLeft(2, "0") + Hex(hex_j(NOC("1a") + hex_j(16) * 4 + 4 + ComboBox7.SelectedItem * 4)).PadLeft(2, "0") + Hex(hex_j(NOC("19") + hex_j(16) * 4 + 4 + ComboBox7.SelectedItem * 4)).PadLeft(2, "0") + Hex(hex_j(NOC("18") + hex_j(16) * 4 + 4 + ComboBox7.SelectedItem * 4)).PadLeft(2, "0")) - NOC(Hex(hex_j(NOC("1b") + hex_j(16) * 4 + ComboBox7.SelectedItem * 4)).PadLeft(2, "0") + Hex(hex_j(NOC("1a") + hex_j(16) * 4 + ComboBox7.SelectedItem * 4)).PadLeft(2, "0") + Hex(hex_j(NOC("19") + hex_j(16) * 4 + ComboBox7.SelectedItem * 4)).PadLeft(2, "0") + Hex(hex_j(NOC("18") + hex_j(16) * 4 + ComboBox7.SelectedItem * 4)).PadLeft(2, "0"))
        Else
            tietu_len = UBound(hex_j) - r_n - 8
        End If
        ' Array bounds are inclusive, so this holds tietu_len + 129 bytes. Indices 0–127 take the
        ' tietu_dds header template, and the rest copy hex_j starting at r_n.
        ReDim hex_xie(0 To tietu_len + 128)
        For i = 0 To tietu_len + 128
            If i < 128 Then
                hex_xie(i) = tietu_dds(i)
            Else
                hex_xie(i) = hex_j(i - 128 + r_n)
            End If
        Next i
        ' A DDS header keeps height at offset 12 and width at offset 16, little-endian. Each known
        ' length sets both; for example, 16392 writes 0x80, 0x00 to each, giving 128 by 128. Any
        ' other length keeps the template's values.
        Select Case tietu_len
            Case 16384 + 8
                hex_xie(12) = NOC("80")
                hex_xie(13) = NOC("00")
                hex_xie(16) = NOC("80")
                hex_xie(17) = NOC("00")
            Case 4096 + 8
                hex_xie(12) = NOC("40")
                hex_xie(13) = NOC("00")
                hex_xie(16) = NOC("40")
                hex_xie(17) = NOC("00")
            Case 2048 + 8
                hex_xie(12) = NOC("40")
                hex_xie(13) = NOC("00")
                hex_xie(16) = NOC("20")
                hex_xie(17) = NOC("00")
            Case 8192 + 8
                hex_xie(12) = NOC("80")
                hex_xie(13) = NOC("00")
                hex_xie(16) = NOC("40")
                hex_xie(17) = NOC("00")
            Case 1024 + 8
                hex_xie(12) = NOC("20")
                hex_xie(13) = NOC("00")
                hex_xie(16) = NOC("20")
                hex_xie(17) = NOC("00")
            Case 32768 + 8
                hex_xie(12) = NOC("80")
                hex_xie(13) = NOC("00")
                hex_xie(16) = "00"
                hex_xie(17) = NOC("01")
            Case 262144 + 8
                hex_xie(12) = NOC("00")
                hex_xie(13) = NOC("02")
                hex_xie(16) = "00"
                hex_xie(17) = NOC("02")
        End Select
        ' This runs after the length cases, so for these items its header bytes override whatever
        ' the length chose.
        Select Case ComboBox7.SelectedItem
            Case 88, 89, 53, 90
                hex_xie(12) = "00"
                hex_xie(13) = NOC("01")
                hex_xie(16) = NOC("40")
                hex_xie(17) = "00"
        End Select

        Call File_Write2(0, tietu_len + 128, sys_path & "Angel_tem\tem.dds")
        ' Passing True makes Shell wait for the converter to exit, so tem.jpg exists before the
        ' next line loads it.
        Shell("""" & sys_path & "Angel_tem\d3dref91.dll"" -ft jpg -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\tem.dds""", AppWinStyle.Hide, True)
        PictureBox2.Image = New Bitmap(Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(sys_path & "Angel_tem\tem.jpg"))))


    End Sub

    ''' <summary>
    ''' A 3D row lists its sub-textures, 0 to the slot's byte 16, in ComboBox7; any other choice leaves it empty.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        ComboBox7.Items.Clear()
        If ComboBox8.Text = "3D贴图" And ListBox2.SelectedIndex >= 0 Then
            File_read(tietu_n(ListBox2.SelectedIndex), 16, tietu_path)
            For k As Integer = 0 To hex_j(16)
                ComboBox7.Items.Add(k)
            Next
        End If
    End Sub
End Class
