Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Timer1 is switched on by both check boxes whenever either is toggled, and nothing in this
    ''' file switches it off again.
    ''' </summary>
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    ''' <summary>
    ''' The hex grid holds one byte per cell as two hex digits, with 16 columns and 500 rows, so one
    ''' page shows 8000 bytes; every offset calculation below depends on those two numbers.
    ''' </summary>
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Holds the zero-based page number, and ToolStripTextBox1_TextChanged redraws the grid from
    ''' it.
    ''' </summary>
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    ''' <summary>
    ''' Shows "/ " followed by the last page number; the navigation buttons remove the two-character
    ''' prefix to get the number back.
    ''' </summary>
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TextBox50 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox49 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox48 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox47 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox46 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox45 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox53 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox52 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox51 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox55 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox54 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Imports a model: it copies the chosen pair of files next to the application, runs orc.exe,
    ''' answers it with posted key-down messages, closes its completion window, then writes the
    ''' converted bytes into the archive at the slot chosen in ListBox2.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        ' Any failing step, such as a missing companion .ORCM file or no row selected, ends the
        ' import there and shows the error instead of the success message.
        On Error GoTo failed
        Dim hwnd, i, num As Integer
        hwnd = 0
        num = 1
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.Filter = "模型(*.ORCem and ORCM)|*.ORCem"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            op_path = OpenFileDialog1.FileName
            File.Delete(app_path & "0.ORCem")
            File.Delete(app_path & "0.ORCM")
            File.Copy(op_path, app_path & "0.ORCem", True)
            ' The companion file must sit beside the chosen one with the same base name: the last
            ' six characters (".ORCem") are cut off and ".ORCM" is added, so "D:\m\hero.ORCem"
            ' becomes "D:\m\hero.ORCM".
            File.Copy(Mid(op_path, 1, Len(op_path) - 6) & ".ORCM", app_path & "0.ORCM", True)
            Shell("""" & app_path & "orc.exe""")
            ' This loop has no pause or limit, so the UI thread keeps polling FindWindow until a
            ' window with that title appears.
            While hwnd = 0
                hwnd = FindWindow(vbNullString, Application.ExecutablePath)
            End While                                                                             '如果没有窗口就循环查询直到出现，然后返回窗口句柄
            ' Message &H100 is the Win32 key-down message, and four are posted in this fixed order
            ' to the window just found.
            PostMessage(hwnd, WM_KEYDOWN, 50, 0)
            PostMessage(hwnd, WM_KEYDOWN, 13, 0)
            PostMessage(hwnd, WM_KEYDOWN, 48, 0)
            PostMessage(hwnd, WM_KEYDOWN, 13, 0)
            hwnd = 0
            While hwnd = 0
                hwnd = FindWindow(vbNullString, "完成!By ORCem_conv")
            End While
            ' Message &H10 is the Win32 close message and dismisses the converter's completion
            ' window before its output is read.
            PostMessage(hwnd, &H10, 0, 0)
            File_read2(0, app_path & "0_new.ORCM")
            Dim u As Integer
            ' Bytes 8 to 11 of the converted file are joined as hex text with the highest byte
            ' first, for example 00 10 00 00 gives "00001000", and NOC of that text is taken as
            ' the number of bytes to copy.
            u = NOC((Hex(hex_j(11))).PadLeft(2, "0") & (Hex(hex_j(10))).PadLeft(2, "0") & (Hex(hex_j(9))).PadLeft(2, "0") & (Hex(hex_j(8))).PadLeft(2, "0"))
            ' ReDim gives hex_xie a fresh array of exactly u elements, indices 0 to u-1, which are
            ' then copied one by one from hex_j.
            ReDim hex_xie(u - 1)
            For i = 0 To u - 1
                hex_xie(i) = hex_j(i)
            Next

            ' The target offset comes from moxing at the selected ListBox2 index, so an item must
            ' be selected before importing.
            File_Write(moxing(ListBox2.SelectedIndex), UBound(hex_xie), tietu_path)
            MsgBox("导入完成!转换核心程序为Modder(SampleAuthor,张三)制作，本程序只提供自动应答。", 64, "提示!")
            Dim x As New System.Media.SoundPlayer()
            x.SoundLocation = app_path & "sound\click.wav"
            x.Play()
        End If
        Exit Sub
failed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Plays the open or close sound to match the new check state, after starting Timer1.
    ''' </summary>
    Private Sub CheckBox13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox13.CheckedChanged
        Timer1.Enabled = True
        Dim x As New System.Media.SoundPlayer()
        If CheckBox13.Checked = True Then
            x.SoundLocation = app_path & "sound\open.wav"
            x.Play()

        Else
            x.SoundLocation = app_path & "sound\close.wav"
            x.Play()

        End If
    End Sub

    Private Sub CheckBox14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox14.CheckedChanged
        Timer1.Enabled = True
        Dim x As New System.Media.SoundPlayer()
        If CheckBox14.Checked = True Then
            x.SoundLocation = app_path & "sound\open.wav"
            x.Play()

        Else
            x.SoundLocation = app_path & "sound\close.wav"
            x.Play()
        End If
    End Sub

    Private Sub Form1_ResizeBegin(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button21_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)


    End Sub

    Private Sub TabPage6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Draws the row headers of the hex grid itself; e.Handled = True stops the default drawing. A
    ''' header shows its value, the page offset of its row, or before any is set RowIndex+1 in hex.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting

        '首先判断列序号小于0行序号大于等于0的单元格，也就是行标题的所有单元格
        If e.ColumnIndex < 0 And e.RowIndex >= 0 Then
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All And Not DataGridViewPaintParts.ContentForeground)  '先画背景，获取原来的效果

            Dim indexRct As Rectangle = e.CellBounds  '获取该单元格的大小
            ' Shrinking by 2 pixels on every side keeps the right-aligned text off the header
            ' border.
            indexRct.Inflate(-2, -2)  '矩形边缘向内缩2
            TextRenderer.DrawText(e.Graphics, If(e.Value, Hex(e.RowIndex + 1)).ToString(), e.CellStyle.Font, indexRct, e.CellStyle.ForeColor, TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
            e.Handled = True
        End If
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Loads the selected motion: two 3-byte fields are read from an entry table in moder_path
    ''' whose entries are 32 bytes apart, one giving the motion's size and the other its start, then
    ''' the motion bytes are read from tietu_path and page 0 is shown.
    ''' </summary>
    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3.SelectedIndexChanged

        File_read(NOC("29A9") + ListBox3.SelectedIndex * 32, 3, moder_path)   '读动作地址
        Dim anysize As Integer
        ' The three bytes are joined as hex text with the first byte highest, and the result is
        ' used as the motion size in bytes for Label60 and the page bound.
        anysize = NOC(Hex(hex_j(0)).PadLeft(2, "0") + Hex(hex_j(1)).PadLeft(2, "0") + Hex(hex_j(2)).PadLeft(2, "0"))
        Label60.Text = anysize
        ' Stores the last zero-based page: a size of 16000 gives 16000/8000-1 = 1, and 12000 gives
        ' 12000\8000 = 1; both have two pages.
        If anysize Mod 8000 = 0 Then ToolStripLabel1.Text = "/ " & anysize / 8000 - 1 Else ToolStripLabel1.Text = "/ " & anysize \ 8000
        '改动作
        File_read(NOC("29A1") + ListBox3.SelectedIndex * 32, 3, moder_path)   '读动作长度
        Dim mo, o As Integer
        ' The second field counts units of NOC("800"), so it is multiplied by that value to give
        ' the byte offset where the motion starts, and mov_start keeps it for later writes.
        mo = NOC(Hex(hex_j(0)).PadLeft(2, "0") + Hex(hex_j(1)).PadLeft(2, "0") + Hex(hex_j(2)).PadLeft(2, "0")) * NOC("800")
        mov_start = mo
        File_read(mo, anysize, tietu_path)
        ' Arrays are reference types, so after this line hex_xie and hex_j refer to the same
        ' array, and an edit made through either name changes both.
        hex_xie = hex_j
        ' Always fills all 8000 cells from hex_j, whatever the motion size.
        For o = 0 To 8000 - 1
            DataGridView1.Rows(o \ 16).Cells(o Mod 16).Value = (Hex(hex_j(o))).PadLeft(2, "0")
        Next
        ' Puts the page box back on the first page, which ToolStripTextBox1_TextChanged uses to
        ' choose the offset it shows.
        ToolStripTextBox1.Text = 0

    End Sub

    Private Sub AxDataGrid1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DataGridView1_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        ' Setting the flag here tells a user edit apart from the code's own cell fills, which also
        ' change cell values but leave the flag False.
        change_start = True
    End Sub

    Private Sub DataGridView1_CellContentClick_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    Private Sub Button21_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button21_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ToolStripButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        ToolStripTextBox1.Text = 0

    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Moves back one page but never below page 0.
        If ToolStripTextBox1.Text > 0 Then ToolStripTextBox1.Text = Val(ToolStripTextBox1.Text) - 1

    End Sub


    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click

        ' Jumps to the last page by taking the label text from its third character, so "/ 3" gives
        ' "3".
        ToolStripTextBox1.Text = Mid(ToolStripLabel1.Text, 3, Len(ToolStripLabel1.Text) - 2)

    End Sub


    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        ' Moves forward one page while the current page is below the last page number shown in the
        ' label.
        If ToolStripTextBox1.Text < Val(Mid(ToolStripLabel1.Text, 3, Len(ToolStripLabel1.Text) - 2)) Then ToolStripTextBox1.Text = Val(ToolStripTextBox1.Text) + 1
    End Sub


    Private Sub ToolStripTextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ToolStripTextBox1_OwnerChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub


    ''' <summary>
    ''' Redraws one page: u is the byte offset of its first cell, for example page 2 gives u =
    ''' 16000.
    ''' </summary>
    Private Sub ToolStripTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox1.TextChanged
        Dim p As Integer
        Dim u As Integer
        u = Val(ToolStripTextBox1.Text) * 8000
        For p = 0 To 8000 - 1
            ' The grid shows exactly Label60's size of bytes: cells whose absolute index p+u is at
            ' or past that size are shown empty instead of reading hex_j.
            If p + u < Val(Label60.Text) Then DataGridView1.Rows(p \ 16).Cells(p Mod 16).Value = (Hex(hex_j(p + u))).PadLeft(2, "0") Else DataGridView1.Rows(p \ 16).Cells(p Mod 16).Value = ""
        Next
        For p = 0 To 500 - 1
            ' Each row header value is the hex offset of its first byte, padded to 8 digits: on
            ' page 1, row 0 gets "00001F40" (8000).
            DataGridView1.Rows(p).HeaderCell.Value = Hex(p * 16 + u).PadLeft(8, "0")  '刷新
        Next

    End Sub

    ''' <summary>
    ''' Turns a user's edit back into an absolute byte index and stores the new value in both
    ''' hex_xie and hex_j, because they are not always the same array (see the ReDim in
    ''' Button20_Click).
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If change_start = True Then
            Dim num As Integer
            ' For example, row 3, column 5 on page 1 gives 3*16+5+8000 = 8053.
            num = e.RowIndex * 16 + e.ColumnIndex + Val(ToolStripTextBox1.Text) * 8000
            hex_xie(num) = NOC(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            hex_j(num) = NOC(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            ' The flag is cleared, so only the first value change after each CellBeginEdit is
            ' stored.
            change_start = False
        End If
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        ' Writes the edited bytes back into tietu_path at the start offset saved when the motion
        ' was selected, passing UBound(hex_xie) as the count argument.
        File_Write(mov_start, UBound(hex_xie), tietu_path)
        Dim x As New System.Media.SoundPlayer()
        x.SoundLocation = app_path & "sound\click.wav"
        x.Play()

    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        SaveFileDialog1.Filter = "动作文件(*.act)|*.act"
        Dim dr As DialogResult
        dr = SaveFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            ' Exports the current bytes to the chosen .act file, starting at offset 0 of that
            ' file.
            File_Write2(0, UBound(hex_xie), SaveFileDialog1.FileName)
            Dim x As New System.Media.SoundPlayer()
            x.SoundLocation = app_path & "sound\click.wav"
            x.Play()

        End If
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        OpenFileDialog1.Filter = "动作文件(*.act)|*.act"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            ' An .act file is read into hex_j, shared with hex_xie, and written at once into the
            ' archive at mov_start; the grid is not redrawn here.
            File_read2(0, OpenFileDialog1.FileName)
            hex_xie = hex_j
            File_Write(mov_start, UBound(hex_xie), tietu_path)
            Dim x As New System.Media.SoundPlayer()
            x.SoundLocation = app_path & "sound\click.wav"
            x.Play()

        End If
    End Sub

    Private Sub Button21_Click_4(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The remaining buttons only put the chosen file's path into their text box; the filter limits
    ''' each dialog to motion, model or image files.
    ''' </summary>
    Private Sub Button21_Click_5(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        OpenFileDialog1.Filter = "动作文件(*.act)|*.act"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            TextBox45.Text = OpenFileDialog1.FileName

        End If
    End Sub

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        OpenFileDialog1.Filter = "位图(*.BMP)|*.bmp|JPG(*.jpg)|*.jpg|PNG(*.png)|*.png"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            TextBox46.Text = OpenFileDialog1.FileName
        End If
    End Sub


    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        OpenFileDialog1.Filter = "模型(*.ORCem)|*.ORCem"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            TextBox47.Text = OpenFileDialog1.FileName

        End If
    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        OpenFileDialog1.Filter = "模型(*.ORCM)|*.ORCM"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            TextBox48.Text = OpenFileDialog1.FileName

        End If
    End Sub

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        OpenFileDialog1.Filter = "位图(*.BMP)|*.bmp|JPG(*.jpg)|*.jpg|PNG(*.png)|*.png"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            TextBox49.Text = OpenFileDialog1.FileName

        End If
    End Sub

    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        OpenFileDialog1.Filter = "位图(*.BMP)|*.bmp|JPG(*.jpg)|*.jpg|PNG(*.png)|*.png"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            TextBox50.Text = OpenFileDialog1.FileName

        End If
    End Sub

    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        OpenFileDialog1.Filter = "位图(*.BMP)|*.bmp|JPG(*.jpg)|*.jpg|PNG(*.png)|*.png"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            TextBox51.Text = OpenFileDialog1.FileName

        End If
    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        OpenFileDialog1.Filter = "位图(*.BMP)|*.bmp|JPG(*.jpg)|*.jpg|PNG(*.png)|*.png"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            TextBox52.Text = OpenFileDialog1.FileName

        End If
    End Sub

    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        OpenFileDialog1.Filter = "位图(*.BMP)|*.bmp|JPG(*.jpg)|*.jpg|PNG(*.png)|*.png"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            TextBox53.Text = OpenFileDialog1.FileName

        End If
    End Sub

    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        OpenFileDialog1.Filter = "位图(*.BMP)|*.bmp|JPG(*.jpg)|*.jpg|PNG(*.png)|*.png"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            TextBox54.Text = OpenFileDialog1.FileName

        End If
    End Sub

    Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
        OpenFileDialog1.Filter = "位图(*.BMP)|*.bmp|JPG(*.jpg)|*.jpg|PNG(*.png)|*.png"
        OpenFileDialog1.FileName = ""
        Dim dr As DialogResult
        dr = OpenFileDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            TextBox55.Text = OpenFileDialog1.FileName

        End If
    End Sub
End Class
