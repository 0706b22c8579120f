' Extracts data appended to this program's own executable and writes byte ranges of it into
' link-data files under the folder in TextBox1. On load, the last 16 bytes of the executable give
' the start and last index of two blocks. These blocks are saved as tem.ddx and tem.txt in the
' Templates folder, and tem.txt is shown in TextBox2. Button1 reads tem.ddx as a table of ten
' records and copies each record's range into LINKDATA_BNS or the selected JNS/TNS file. The radio
' buttons and TextBox1 keep the shared D2_path and lnk_path fields in step.
Imports System.IO
Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selects the JNS target; the next two lines set both paths anyway, so they hold even if
        ' no CheckedChanged event fires.
        RadioButton1.Checked = True
        D2_path = TextBox1.Text + "\data\LINKDATA_JNS.lnk"
        lnk_path = TextBox1.Text + "\data\LINKDATA_BNS.lnk"
        tem_path = Environment.GetFolderPath(Environment.SpecialFolder.Templates) + "\"
        me_path = Application.ExecutablePath

        ' The whole executable is loaded so its 16-byte trailer can be read from the end of the
        ' array.
        hex_j = System.IO.File.ReadAllBytes(me_path)
        Dim t As Integer
        Dim wushuang_path_b(3) As Integer
        ' Each entry joins four bytes as eight hex digits, first byte most significant, and passes
        ' them to NOC. Entries 0 and 1 are the first block's start and last index; 2 and 3 are the
        ' second block's. For example, trailer bytes 00 00 10 00 00 00 01 FF give start &H1000 and
        ' last index &H1FF.
        wushuang_path_b(0) = NOC(Hex(hex_j(UBound(hex_j) - 15)).PadLeft(2, "0") + Hex(hex_j(UBound(hex_j) - 14)).PadLeft(2, "0") + Hex(hex_j(UBound(hex_j) - 13)).PadLeft(2, "0") + Hex(hex_j(UBound(hex_j) - 12)).PadLeft(2, "0"))
        wushuang_path_b(1) = NOC(Hex(hex_j(UBound(hex_j) - 11)).PadLeft(2, "0") + Hex(hex_j(UBound(hex_j) - 10)).PadLeft(2, "0") + Hex(hex_j(UBound(hex_j) - 9)).PadLeft(2, "0") + Hex(hex_j(UBound(hex_j) - 8)).PadLeft(2, "0"))
        wushuang_path_b(2) = NOC(Hex(hex_j(UBound(hex_j) - 7)).PadLeft(2, "0") + Hex(hex_j(UBound(hex_j) - 6)).PadLeft(2, "0") + Hex(hex_j(UBound(hex_j) - 5)).PadLeft(2, "0") + Hex(hex_j(UBound(hex_j) - 4)).PadLeft(2, "0"))
        wushuang_path_b(3) = NOC(Hex(hex_j(UBound(hex_j) - 3)).PadLeft(2, "0") + Hex(hex_j(UBound(hex_j) - 2)).PadLeft(2, "0") + Hex(hex_j(UBound(hex_j) - 1)).PadLeft(2, "0") + Hex(hex_j(UBound(hex_j) - 0)).PadLeft(2, "0"))
        ' The second value is a last index, not a length: &H1FF sizes the array to 512 bytes,
        ' copied from hex_j(&H1000) through hex_j(&H11FF).
        ReDim hex_xie(wushuang_path_b(1))


        For t = 0 To wushuang_path_b(1)
            hex_xie(t) = hex_j(t + wushuang_path_b(0))
        Next
        File_Write2(0, wushuang_path_b(1), tem_path + "tem.ddx")
        ' hex_xie is reused, so the first block must be written before this ReDim discards it.
        ReDim hex_xie(wushuang_path_b(3))
        For t = 0 To wushuang_path_b(3)
            hex_xie(t) = hex_j(t + wushuang_path_b(2))
        Next
        File_Write2(0, wushuang_path_b(3), tem_path + "tem.txt")
        TextBox2.Text = System.IO.File.ReadAllText(tem_path + "tem.txt")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim t As Integer
        ' Relies on the tem.ddx that Form1_Load wrote to the Templates folder; the table below is
        ' then read from the start of hex_j.
        File_read2(0, tem_path + "tem.ddx")
        ' Ten 12-byte records, each holding three big-endian values: start, last index, and the
        ' value passed first to File_Write. Record t spans bytes t*12 to t*12+11, so record 3 is
        ' bytes 36 to 47.
        For t = 0 To 9
            wushuang_path_start(t) = NOC(Hex(hex_j(t * 12 + 0)).PadLeft(2, "0") + Hex(hex_j(t * 12 + 1)).PadLeft(2, "0") + Hex(hex_j(t * 12 + 2)).PadLeft(2, "0") + Hex(hex_j(t * 12 + 3)).PadLeft(2, "0"))
            wushuang_path_big(t) = NOC(Hex(hex_j(t * 12 + 4)).PadLeft(2, "0") + Hex(hex_j(t * 12 + 5)).PadLeft(2, "0") + Hex(hex_j(t * 12 + 6)).PadLeft(2, "0") + Hex(hex_j(t * 12 + 7)).PadLeft(2, "0"))
            wushuang_path_op(t) = NOC(Hex(hex_j(t * 12 + 8)).PadLeft(2, "0") + Hex(hex_j(t * 12 + 9)).PadLeft(2, "0") + Hex(hex_j(t * 12 + 10)).PadLeft(2, "0") + Hex(hex_j(t * 12 + 11)).PadLeft(2, "0"))
        Next
        ReDim hex_xie(wushuang_path_big(0))
        For t = 0 To wushuang_path_big(0)
            hex_xie(t) = hex_j(t + wushuang_path_start(0))
        Next
        File_Write(wushuang_path_op(0), wushuang_path_big(0), lnk_path)

        ' Every record except 0 and 2 skips its first 128 bytes. For example, start 5000 and last
        ' index 1127 copy 1000 bytes, hex_j(5128) through hex_j(6127).
        ReDim hex_xie(wushuang_path_big(1) - 128)
        For t = 0 To wushuang_path_big(1) - 128
            hex_xie(t) = hex_j(t + wushuang_path_start(1) + 128)
        Next
        File_Write(wushuang_path_op(1), wushuang_path_big(1) - 128, lnk_path)

        ReDim hex_xie(wushuang_path_big(2))
        For t = 0 To wushuang_path_big(2)
            hex_xie(t) = hex_j(t + wushuang_path_start(2))
        Next
        File_Write(wushuang_path_op(2), wushuang_path_big(2), lnk_path)


        ' Records 3 to 9 go to D2_path, whichever of JNS or TNS is selected; records 0 to 2 go to
        ' lnk_path.
        ReDim hex_xie(wushuang_path_big(3) - 128)
        For t = 0 To wushuang_path_big(3) - 128
            hex_xie(t) = hex_j(t + wushuang_path_start(3) + 128)
        Next
        File_Write(wushuang_path_op(3), wushuang_path_big(3) - 128, D2_path)

        ReDim hex_xie(wushuang_path_big(4) - 128)
        For t = 0 To wushuang_path_big(4) - 128
            hex_xie(t) = hex_j(t + wushuang_path_start(4) + 128)
        Next
        File_Write(wushuang_path_op(4), wushuang_path_big(4) - 128, D2_path)

        ReDim hex_xie(wushuang_path_big(5) - 128)
        For t = 0 To wushuang_path_big(5) - 128
            hex_xie(t) = hex_j(t + wushuang_path_start(5) + 128)
        Next
        File_Write(wushuang_path_op(5), wushuang_path_big(5) - 128, D2_path)


        ReDim hex_xie(wushuang_path_big(6) - 128)
        For t = 0 To wushuang_path_big(6) - 128
            hex_xie(t) = hex_j(t + wushuang_path_start(6) + 128)
        Next
        File_Write(wushuang_path_op(6), wushuang_path_big(6) - 128, D2_path)

        ReDim hex_xie(wushuang_path_big(7) - 128)
        For t = 0 To wushuang_path_big(7) - 128
            hex_xie(t) = hex_j(t + wushuang_path_start(7) + 128)
        Next
        File_Write(wushuang_path_op(7), wushuang_path_big(7) - 128, D2_path)


        ReDim hex_xie(wushuang_path_big(8) - 128)
        For t = 0 To wushuang_path_big(8) - 128
            hex_xie(t) = hex_j(t + wushuang_path_start(8) + 128)
        Next
        File_Write(wushuang_path_op(8), wushuang_path_big(8) - 128, D2_path)

        ReDim hex_xie(wushuang_path_big(9) - 128)
        For t = 0 To wushuang_path_big(9) - 128
            hex_xie(t) = hex_j(t + wushuang_path_start(9) + 128)
        Next
        File_Write(wushuang_path_op(9), wushuang_path_big(9) - 128, D2_path)

        MsgBox("安装完成!", MsgBoxStyle.Information)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Assigning TextBox1 raises TextChanged, which rebuilds both paths for the new folder.
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then TextBox1.Text = FolderBrowserDialog1.SelectedPath

    End Sub


    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            D2_path = TextBox1.Text + "\data\LINKDATA_JNS.lnk"
            lnk_path = TextBox1.Text + "\data\LINKDATA_BNS.lnk"
        End If
    End Sub


    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            ' lnk_path is the same in both modes; only D2_path differs.
            D2_path = TextBox1.Text + "\data\LINKDATA_TNS.lnk"
            lnk_path = TextBox1.Text + "\data\LINKDATA_BNS.lnk"
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Rebuilds paths on every folder edit, since the radio handlers only run when the
        ' selection changes.
        If RadioButton1.Checked Then
            D2_path = TextBox1.Text + "\data\LINKDATA_JNS.lnk"
            lnk_path = TextBox1.Text + "\data\LINKDATA_BNS.lnk"
        Else
            D2_path = TextBox1.Text + "\data\LINKDATA_TNS.lnk"
            lnk_path = TextBox1.Text + "\data\LINKDATA_BNS.lnk"
        End If
    End Sub

End Class
