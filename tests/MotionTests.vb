Imports WindowsApplication1.Module1

''' <summary>The motion hex editor and the sound switches. Motion k of the stand-in game is 8000 + 500k bytes, byte j = 7k + j.</summary>
Public Class MotionTests
    ''' <summary>
    ''' Tab 1 is selected and then motion k, leaving page 0 of that motion in the grid.
    ''' </summary>
    Private Shared Function Motion(k As Integer) As WindowsApplication1.Form1
        Dim f = Editor()
        f.TabControl1.SelectedIndex = 1
        f.ListBox3.SelectedIndex = k
        Return f
    End Function

    Private Shared Function Cell(f As WindowsApplication1.Form1, index As Integer) As String
        ' The grid holds 16 bytes a row, so byte i is at row i \ 16, column i Mod 16; byte 7999 is
        ' row 499, column 15.
        Return f.DataGridView1.Rows(index \ 16).Cells(index Mod 16).Value
    End Function

    <Fact> Public Shared Sub Open_shows_size_last_page_and_page_0()
        Dim f = Motion(1)
        ' Motion 1 is 8000 + 500 = 8500 bytes, which fills pages 0 and 1, so the last page is 1.
        Check(f.Label60.Text = "8500" And f.ToolStripLabel1.Text = "/ 1", "8500 bytes, last page 1")
        ' Byte 7999 of motion 1 is (7 + 7999) And 255 = 70, shown as "46"; Hex gives upper case
        ' and the padding makes two digits.
        Check(Cell(f, 0) = "07" And Cell(f, 7999) = Hex((7 + 7999) And 255).PadLeft(2, "0"), "page 0 bytes")
        ' Row 1 starts at byte 16, so its header is 0x10 written in eight hex digits.
        Check(f.DataGridView1.Rows(1).HeaderCell.Value = "00000010", "row headers in hex")
    End Sub

    <Fact> Public Shared Sub Last_page_of_an_exact_multiple_of_8000_is_one_less()
        Dim f = Motion(0)
        ' Exactly 8000 bytes give page 0 only, with no empty page 1.
        Check(f.ToolStripLabel1.Text = "/ 0", "8000 bytes: one page")
        f.ListBox3.SelectedIndex = 16
        Check(f.Label60.Text = "16000" And f.ToolStripLabel1.Text = "/ 1", "16000 bytes: two pages")
    End Sub

    <Fact> Public Shared Sub Pages_move_within_their_bounds()
        Dim f = Motion(20)
        Dim pages As New List(Of String)
        ' Motion 20 is 18000 bytes, pages 0 to 2. Three nexts stop at 2, three previouses stop at
        ' 0, and then come last and first.
        For Each b In {f.ToolStripButton3, f.ToolStripButton3, f.ToolStripButton3, f.ToolStripButton2, f.ToolStripButton2, f.ToolStripButton2, f.ToolStripButton4, f.ToolStripButton1}
            b.PerformClick()
            pages.Add(f.ToolStripTextBox1.Text)
        Next
        Check(String.Join(" ", pages) = "1 2 2 1 0 0 2 0", "pages " & String.Join(" ", pages))
        f.ToolStripTextBox1.Text = "1"
        ' Page 1 starts at byte 8000, so its first cell is (140 + 8000) And 255 = &HCC for motion
        ' 20, and its header is 8000 = 0x1F40.
        Check(Cell(f, 0) = Hex((140 + 8000) And 255) And f.DataGridView1.Rows(0).HeaderCell.Value = "00001F40", "typed page 1")
        f.ListBox3.SelectedIndex = 1
        f.ToolStripButton4.PerformClick()
        ' Motion 1's last page holds bytes 8000 to 8499, so cells 0 to 499 are filled and the
        ' cells after them are blank.
        Check(Cell(f, 499) <> "" And Cell(f, 500) = "", "cells from the size on are empty")
    End Sub

    <Fact> Public Shared Sub Edited_cell_on_a_later_page_is_saved_at_its_offset()
        Dim f = Motion(20)
        f.ToolStripTextBox1.Text = "1"
        Dim grid = f.DataGridView1
        ' Row 3, column 5 of page 1 is byte 3 * 16 + 5 + 8000 = 8053 of the motion.
        grid.CurrentCell = grid.Rows(3).Cells(5)
        grid.BeginEdit(True)
        ' The edit is typed in lower case; the reopened grid shows "7F", so the saved byte reads
        ' back in upper case.
        grid.EditingControl.Text = "7f"
        grid.EndEdit()
        f.ToolStripButton5.PerformClick()
        Check(Bytes(Game("BNS"), mov_start + 3 * 16 + 5 + 8000, 1)(0) = &H7F, "byte 8053 of the motion is 7F")
        ' Moving to another motion and back reloads the grid from the game file.
        f.ListBox3.SelectedIndex = 0
        f.ListBox3.SelectedIndex = 20
        f.ToolStripTextBox1.Text = "1"
        Check(Cell(f, 3 * 16 + 5) = "7F", "reopened motion shows it")
    End Sub

    <Fact> Public Shared Sub Act_export_and_import()
        Dim f = Motion(1)
        Dim act = Dir & "work/m.act"
        Directory.CreateDirectory(Dir & "work")
        File.Delete(act)
        Answer(act)
        f.ToolStripButton6.PerformClick()
        Check(File.ReadAllBytes(act).Take(8500).SequenceEqual(Bytes(Game("BNS"), mov_start, 8500)), "act holds the motion")
        ' With every byte set to &H55, a byte written out of place makes the All check fail.
        File.WriteAllBytes(act, Enumerable.Repeat(CByte(&H55), 8500).ToArray())
        Answer(act)
        f.ToolStripButton7.PerformClick()
        Check(Bytes(Game("BNS"), mov_start, 8500).All(Function(b) b = &H55), "act written at the motion's start")
        f.ToolStripButton4.PerformClick()
        Check(Cell(f, 499) = "55" And Cell(f, 500) = "", "last page shows the act's last byte")
    End Sub

    <Fact> Public Shared Sub Sound_switches_play_and_the_editor_goes_on()
        Dim f = Editor()
        ' Each box is toggled twice, so both end as they began; the sleep and DoEvents let timer
        ' and sound events run between toggles.
        For Each box In {f.CheckBox13, f.CheckBox14, f.CheckBox13, f.CheckBox14}
            box.Checked = Not box.Checked
            Threading.Thread.Sleep(200)
            Application.DoEvents()
        Next
        Check(f.Timer1.Enabled, "Timer1 on")
        f.ListBox3.SelectedIndex = 2
        ' Motion 2 is 8000 + 1000 = 9000 bytes.
        Check(f.Label60.Text = "9000", "still working")
    End Sub
End Class
