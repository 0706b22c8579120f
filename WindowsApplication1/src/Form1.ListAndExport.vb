Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picking an item rebuilds ListBox2. The item text must match a Case label exactly, or the
    ''' list keeps its old contents.
    ''' </summary>
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Texture saving and model export both use this dialog, and each sets its own Filter before
    ''' showing it.
    ''' </summary>
    Private WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

    ''' <summary>
    ''' mouse_x and mouse_y hold the grab point in PictureBox2's own coordinates. mouse_mm is True
    ''' only between MouseDown and MouseUp, so MouseMove drags only while a button is held.
    ''' </summary>
    Public mouse_x As Long, mouse_y As Long, mouse_mm As Boolean

    ''' <summary>
    ''' Clears ListBox2 and refills it for the chosen group. Entries start as plain numbers from
    ''' zero, so an item's position equals its number.
    ''' </summary>
    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
        ComboBox7.Items.Clear() ' the list is cleared below, and Mono raises no ListBox2 event for that
        Select Case ComboBox8.Text
            Case "3D贴图"
                ListBox2.Items.Clear()
                ' Adds 532 entries, 0 to 531. Each starts as the integer i, and the Select below
                ' may replace it with the text "i name", which keeps the number at the front.
                For i = 0 To 531 : ListBox2.Items.Add(i)
                    ' The name ranges repeat. Indices 4 to 53 and 131 to 180 share names with an
                    ' offset of 127, so 4 and 131 are both 赵云. Indices 63 to 91 and 181 to 209
                    ' share names with an offset of 118, so 63 and 181 are both 真田幸村.
                    Select Case i
                        Case 0 : ListBox2.Items(i) = "" + CStr(i) + " 马"
                        Case 1 : ListBox2.Items(i) = "" + CStr(i) + " 马具"
                        Case 2 : ListBox2.Items(i) = "" + CStr(i) + " 马"
                        Case 3 : ListBox2.Items(i) = "" + CStr(i) + " 效果"
                        Case 4, 131 : ListBox2.Items(i) = "" + CStr(i) + " 赵云"
                        Case 5, 132 : ListBox2.Items(i) = "" + CStr(i) + " 关羽"
                        Case 6, 133 : ListBox2.Items(i) = "" + CStr(i) + " 张飞"
                        Case 7, 134 : ListBox2.Items(i) = "" + CStr(i) + " 夏侯惇"
                        Case 8, 135 : ListBox2.Items(i) = "" + CStr(i) + " 典韦"
                        Case 9, 136 : ListBox2.Items(i) = "" + CStr(i) + " 许褚"
                        Case 10, 137 : ListBox2.Items(i) = "" + CStr(i) + " 周瑜"
                        Case 11, 138 : ListBox2.Items(i) = "" + CStr(i) + " 陆逊"
                        Case 12, 139 : ListBox2.Items(i) = "" + CStr(i) + " 太史慈"
                        Case 13, 140 : ListBox2.Items(i) = "" + CStr(i) + " 貂婵"
                        Case 14, 141 : ListBox2.Items(i) = "" + CStr(i) + " 诸葛亮"
                        Case 15, 142 : ListBox2.Items(i) = "" + CStr(i) + " 曹操"
                        Case 16, 143 : ListBox2.Items(i) = "" + CStr(i) + " 吕布"
                        Case 17, 144 : ListBox2.Items(i) = "" + CStr(i) + " 孙尚香"
                        Case 18, 145 : ListBox2.Items(i) = "" + CStr(i) + " 刘备"
                        Case 19, 146 : ListBox2.Items(i) = "" + CStr(i) + " 孙坚"
                        Case 20, 147 : ListBox2.Items(i) = "" + CStr(i) + " 孙权"
                        Case 21, 148 : ListBox2.Items(i) = "" + CStr(i) + " 董卓"
                        Case 22, 149 : ListBox2.Items(i) = "" + CStr(i) + " 袁绍"
                        Case 23, 150 : ListBox2.Items(i) = "" + CStr(i) + " 马超"
                        Case 24, 151 : ListBox2.Items(i) = "" + CStr(i) + " 黄忠"
                        Case 25, 152 : ListBox2.Items(i) = "" + CStr(i) + " 夏侯渊"
                        Case 26, 153 : ListBox2.Items(i) = "" + CStr(i) + " 张辽"
                        Case 27, 154 : ListBox2.Items(i) = "" + CStr(i) + " 司马懿"
                        Case 28, 155 : ListBox2.Items(i) = "" + CStr(i) + " 吕蒙"
                        Case 29, 156 : ListBox2.Items(i) = "" + CStr(i) + " 甘宁"
                        Case 30, 157 : ListBox2.Items(i) = "" + CStr(i) + " 姜维"
                        Case 31, 158 : ListBox2.Items(i) = "" + CStr(i) + " 张角"
                        Case 32, 159 : ListBox2.Items(i) = "" + CStr(i) + " 徐晃"
                        Case 33, 160 : ListBox2.Items(i) = "" + CStr(i) + " 张郃"
                        Case 34, 161 : ListBox2.Items(i) = "" + CStr(i) + " 甄宓"
                        Case 35, 162 : ListBox2.Items(i) = "" + CStr(i) + " 黄盖"
                        Case 36, 163 : ListBox2.Items(i) = "" + CStr(i) + " 孙策"
                        Case 37, 164 : ListBox2.Items(i) = "" + CStr(i) + " 魏延"
                        Case 38, 165 : ListBox2.Items(i) = "" + CStr(i) + " 庞统"
                        Case 39, 166 : ListBox2.Items(i) = "" + CStr(i) + " 孟获"
                        Case 40, 167 : ListBox2.Items(i) = "" + CStr(i) + " 祝融"
                        Case 41, 168 : ListBox2.Items(i) = "" + CStr(i) + " 大乔"
                        Case 42, 169 : ListBox2.Items(i) = "" + CStr(i) + " 小乔"
                        Case 43, 170 : ListBox2.Items(i) = "" + CStr(i) + " 曹仁"
                        Case 44, 171 : ListBox2.Items(i) = "" + CStr(i) + " 周泰"
                        Case 45, 172 : ListBox2.Items(i) = "" + CStr(i) + " 月英"
                        Case 46, 173 : ListBox2.Items(i) = "" + CStr(i) + " 曹丕"
                        Case 47, 174 : ListBox2.Items(i) = "" + CStr(i) + " 庞德"
                        Case 48, 175 : ListBox2.Items(i) = "" + CStr(i) + " 凌统"
                        Case 49, 176 : ListBox2.Items(i) = "" + CStr(i) + " 关平"
                        Case 50, 177 : ListBox2.Items(i) = "" + CStr(i) + " 星彩"
                        Case 51, 178 : ListBox2.Items(i) = "" + CStr(i) + " 左慈"
                        Case 52, 179 : ListBox2.Items(i) = "" + CStr(i) + " 远吕志"
                        Case 53, 180 : ListBox2.Items(i) = "" + CStr(i) + " 妲己"
                        ' Indices 54 to 62 match here and get no name, so they stay plain
                        ' integers. So do 92 to 130 and every index above 209, since no case lists
                        ' them.
                        Case 54, 55, 56, 57, 58, 59, 60, 61, 62
                        Case 63, 181 : ListBox2.Items(i) = "" + CStr(i) + " 真田幸村"
                        Case 64, 182 : ListBox2.Items(i) = "" + CStr(i) + " 前田庆次"
                        Case 65, 183 : ListBox2.Items(i) = "" + CStr(i) + " 织田信长"
                        Case 66, 184 : ListBox2.Items(i) = "" + CStr(i) + " 明智光秀"
                        Case 67, 185 : ListBox2.Items(i) = "" + CStr(i) + " 石川五右卫门"
                        Case 68, 186 : ListBox2.Items(i) = "" + CStr(i) + " 上山谦信"
                        Case 69, 187 : ListBox2.Items(i) = "" + CStr(i) + " 织田市"
                        Case 70, 188 : ListBox2.Items(i) = "" + CStr(i) + " 阿国"
                        Case 71, 189 : ListBox2.Items(i) = "" + CStr(i) + " 女忍"
                        Case 72, 190 : ListBox2.Items(i) = "" + CStr(i) + " 杂贺孙市"
                        Case 73, 191 : ListBox2.Items(i) = "" + CStr(i) + " 武田信玄"
                        Case 74, 192 : ListBox2.Items(i) = "" + CStr(i) + " 伊达政宗"
                        Case 75, 193 : ListBox2.Items(i) = "" + CStr(i) + " 浓姬"
                        Case 76, 194 : ListBox2.Items(i) = "" + CStr(i) + " 服部半藏"
                        Case 77, 195 : ListBox2.Items(i) = "" + CStr(i) + " 森兰丸"
                        Case 78, 196 : ListBox2.Items(i) = "" + CStr(i) + " 今川义元"
                        Case 79, 197 : ListBox2.Items(i) = "" + CStr(i) + " 丰臣秀吉"
                        Case 80, 198 : ListBox2.Items(i) = "" + CStr(i) + " 本多忠胜"
                        Case 81, 199 : ListBox2.Items(i) = "" + CStr(i) + " 稻姬"
                        Case 82, 200 : ListBox2.Items(i) = "" + CStr(i) + " 德川家康"
                        Case 83, 201 : ListBox2.Items(i) = "" + CStr(i) + " 石田三成"
                        Case 84, 202 : ListBox2.Items(i) = "" + CStr(i) + " 浅井长政"
                        Case 85, 203 : ListBox2.Items(i) = "" + CStr(i) + " 岛左近"
                        Case 86, 204 : ListBox2.Items(i) = "" + CStr(i) + " 岛津义弘"
                        Case 87, 205 : ListBox2.Items(i) = "" + CStr(i) + " 立花誾千代"
                        Case 88, 206 : ListBox2.Items(i) = "" + CStr(i) + " 直江兼续"
                        Case 89, 207 : ListBox2.Items(i) = "" + CStr(i) + " 宁宁"
                        Case 90, 208 : ListBox2.Items(i) = "" + CStr(i) + " 风魔小太郎"
                        Case 91, 209 : ListBox2.Items(i) = "" + CStr(i) + " 宫本武藏"
                    End Select
                Next
            ' Each 2D group only numbers its entries, and its count is the loop bound plus one,
            ' here 79. Every (日) group has a (中) group of the same size.
            Case "2D贴图(日)"
                ListBox2.Items.Clear()
                For i = 0 To 78 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图2(日)"
                ListBox2.Items.Clear()
                For i = 0 To 56 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图3(日)"
                ListBox2.Items.Clear()
                For i = 0 To 188 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图4(日)"
                ListBox2.Items.Clear()
                For i = 0 To 315 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图5(日)"
                ListBox2.Items.Clear()
                For i = 0 To 79 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图6(日)"
                ListBox2.Items.Clear()
                For i = 0 To 78 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图7(日)"
                ListBox2.Items.Clear()
                For i = 0 To 364 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图8(日)"
                ListBox2.Items.Clear()
                For i = 0 To 474 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图9(日)"
                ListBox2.Items.Clear()
                For i = 0 To 56 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图10(日)"
                ListBox2.Items.Clear()
                For i = 0 To 315 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图(中)"
                ListBox2.Items.Clear()
                For i = 0 To 78 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图2(中)"
                ListBox2.Items.Clear()
                For i = 0 To 56 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图3(中)"
                ListBox2.Items.Clear()
                For i = 0 To 188 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图4(中)"
                ListBox2.Items.Clear()
                For i = 0 To 315 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图5(中)"
                ListBox2.Items.Clear()
                For i = 0 To 79 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图6(中)"
                ListBox2.Items.Clear()
                For i = 0 To 78 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图7(中)"
                ListBox2.Items.Clear()
                For i = 0 To 364 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图8(中)"
                ListBox2.Items.Clear()
                For i = 0 To 474 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图9(中)"
                ListBox2.Items.Clear()
                For i = 0 To 56 : ListBox2.Items.Add(i)
                Next
            Case "2D贴图10(中)"
                ListBox2.Items.Clear()
                For i = 0 To 315 : ListBox2.Items.Add(i)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Converts the current texture to the format chosen by file extension. The converter under
    ''' sys_path reads Angel_tem\tem.dds and writes tem.&lt;ext&gt; into Angel_tem, and that file is
    ''' then copied to the chosen path.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        ' A failing convert, delete or copy ends the save at that step and shows the error.
        On Error GoTo failed

        SaveFileDialog1.Filter = "位图(*.BMP)|*.bmp|JPG(*.jpg)|*.jpg|PNG(*.png)|*.png"
        If (SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then
            op_path = SaveFileDialog1.FileName
            ' Takes the last three characters of the chosen name. For "a.jpeg" that is "peg",
            ' which matches no case, so nothing is converted or written, yet the sound below still
            ' plays.
            Select Case LCase(Mid(SaveFileDialog1.FileName, Len(SaveFileDialog1.FileName) - 2, 3))
                Case "jpg"
                    ' Wait is True, so this call blocks until the converter exits and the copy
                    ' below finds tem.jpg already written.
                    Shell("""" + sys_path + "d3dref91.dll"" -ft jpg -o """ + sys_path + "Angel_tem"" """ + sys_path + "Angel_tem\tem.dds""", AppWinStyle.Hide, True)
                    ' File.Copy without overwrite throws when the target exists, so any file at
                    ' op_path, such as one the dialog offered to replace, is deleted first.
                    IO.File.Delete(op_path)
                    IO.File.Copy(sys_path + "Angel_tem\tem.jpg", op_path)
                Case "bmp"
                    Shell("""" + sys_path + "d3dref91.dll"" -ft BMP -o """ + sys_path + "Angel_tem"" """ + sys_path + "Angel_tem\tem.dds""", AppWinStyle.Hide, True)
                    IO.File.Delete(op_path)
                    IO.File.Copy(sys_path + "Angel_tem\tem.bmp", op_path)
                Case "png"
                    Shell("""" + sys_path + "d3dref91.dll"" -ft png -o """ + sys_path + "Angel_tem"" """ + sys_path + "Angel_tem\tem.dds""", AppWinStyle.Hide, True)
                    IO.File.Delete(op_path)
                    IO.File.Copy(sys_path + "Angel_tem\tem.png", op_path)
            End Select
            ' Plays app_path\sound\click.wav asynchronously once the save has worked.
            Dim snd As New System.Media.SoundPlayer
            snd.SoundLocation = app_path + "sound\click.wav"
            snd.Play()
        End If
        Exit Sub
failed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

    End Sub

    Private Sub TextBox44_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox44.TextChanged

    End Sub

    ''' <summary>
    ''' Records where inside PictureBox2 the button went down; MouseMove measures the drag from this
    ''' point.
    ''' </summary>
    Private Sub PictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown
        mouse_mm = True
        mouse_x = e.X
        mouse_y = e.Y
    End Sub

    Private Sub PictureBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseMove
        If mouse_mm = True Then
            ' e.X is relative to the box, which has already moved, so adding e.X - mouse_x keeps
            ' the grabbed pixel under the cursor. Example: grabbed at (10,10) with the cursor now
            ' at (15,12) in box coordinates, the box moves 5 right and 2 down, and the cursor is
            ' back at (10,10).
            PictureBox2.Left = PictureBox2.Left + e.X - mouse_x
            PictureBox2.Top = PictureBox2.Top + e.Y - mouse_y
        End If
    End Sub

    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        mouse_mm = False
    End Sub

    Private Sub RadioButton1_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Exports the selected model. It writes the model to LINKDATA_BNS.lnk with a 16-byte
    ''' LINKDATA_BNS.IDX, drives two external tools under app_path by posting keystrokes and close
    ''' messages, then copies their 0.ORCem and 0.ORCM output to the chosen path.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        ' The first failing statement, such as no row selected or a target pair that already
        ' exists, ends the export there and shows the error.
        On Error GoTo failed
        Dim bnsnf As Long
        ' Called with 16 for the header read; the lines below use hex_j indices 0 to 11 from it.
        File_read(moxing(ListBox2.SelectedIndex), 16, tietu_path)
        ' Joins bytes 8 to 11, highest index first, as two-digit hex pairs and hands the string to
        ' NOC. Example: bytes 8 to 11 of 34 12 00 00 give "00001234". The result sp is the length
        ' used for the full read and both writes below.
        Dim sp As Long = NOC(Hex(hex_j(11)).PadLeft(2, "0") + Hex(hex_j(10)).PadLeft(2, "0") + Hex(hex_j(9)).PadLeft(2, "0") + Hex(hex_j(8)).PadLeft(2, "0"))
        ' The first four bytes must equal a fixed signature; any other entry goes to the message
        ' at the end.
        If hex_j(0) = 95 And hex_j(1) = 77 And hex_j(2) = 49 And hex_j(3) = 71 Then
            ' "*.*" lists every file. ".ORCem" and ".ORCM" are appended to the chosen name, so an
            ' extension the user typed stays in front of the added one.
            SaveFileDialog1.Filter = "模型(*.ORCem and ORCM)|*.*"
            If (SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then
                op_path = SaveFileDialog1.FileName
                ' Reads the same entry again, now sp bytes long, into hex_j.
                File_read(moxing(ListBox2.SelectedIndex), sp, tietu_path)
                ' Arrays are reference types, so hex_xie now refers to the same array as hex_j
                ' when File_Write2 is called for sp bytes into LINKDATA_BNS.lnk.
                hex_xie = hex_j
                File_Write2(0, sp, app_path + "LINKDATA_BNS.lnk")
                ' ReDim without Preserve gives hex_xie a new zero-filled array of 16 elements, 0
                ' to 15, and leaves hex_j untouched.
                ReDim hex_xie(15)
                ' Stores sp as three bytes, high byte first at index 9. Example: sp = &H12345 pads
                ' to "012345" and gives 01, 23, 45. Above &HFFFFFF the string is longer than six
                ' characters, and the three pairs then come from its leading digits.
                hex_xie(9) = NOC(Mid(Hex(sp).PadLeft(6, "0"), 1, 2))
                hex_xie(10) = NOC(Mid(Hex(sp).PadLeft(6, "0"), 3, 2))
                hex_xie(11) = NOC(Mid(Hex(sp).PadLeft(6, "0"), 5, 2))
                ' The index file is zero apart from bytes 9 to 11.
                File_Write2(0, 15, app_path + "LINKDATA_BNS.IDX")

                '==========第一部分松绑OROCHIIE。EXE=======
                Shell("""" + app_path + "OROCHIIE.exe""")
                ' Polls with no delay until FindWindow returns a top-level window whose title
                ' equals this program's own executable path.
                Do Until bnsnf <> 0
                    bnsnf = FindWindow(vbNullString, Application.ExecutablePath)
                Loop
                ' Posts the virtual keys &H31 and &H30, the digits 1 and 0, each followed by Enter
                ' (13), as typed input.
                PostMessage(bnsnf, WM_KEYDOWN, &H31, 0)
                PostMessage(bnsnf, WM_KEYDOWN, 13, 0)
                PostMessage(bnsnf, WM_KEYDOWN, &H30, 0)
                PostMessage(bnsnf, WM_KEYDOWN, 13, 0)

                ' Resets the handle; without this the loop below would exit at once with the old
                ' one.
                bnsnf = 0
                Do Until bnsnf <> 0
                    ' Waits for a window with exactly this title, then closes it; &H10 is
                    ' WM_CLOSE.
                    bnsnf = FindWindow(vbNullString, "完成模型导出!BY OROCHI_FIE")
                Loop
                PostMessage(bnsnf, &H10, 0, 0)
                bnsnf = 0
                Do Until bnsnf <> 0
                    bnsnf = FindWindow(vbNullString, Application.ExecutablePath)
                Loop
                PostMessage(bnsnf, &H10, 0, 0)
                ' Waits until the window is gone, so the first tool has ended before the second is
                ' started.
                Do Until bnsnf = 0
                    bnsnf = FindWindow(vbNullString, Application.ExecutablePath)
                Loop
                '=====第一部分完.第二部分容易。ORC.EXE====================
                Shell("""" + app_path + "ORC.exe""")
                ' Repeats the same reset, wait and keystroke sequence for the second tool.
                bnsnf = 0
                Do Until bnsnf <> 0
                    bnsnf = FindWindow(vbNullString, Application.ExecutablePath)
                Loop
                PostMessage(bnsnf, WM_KEYDOWN, &H31, 0)
                PostMessage(bnsnf, WM_KEYDOWN, 13, 0)
                PostMessage(bnsnf, WM_KEYDOWN, &H30, 0)
                PostMessage(bnsnf, WM_KEYDOWN, 13, 0)
                bnsnf = 0
                Do Until bnsnf <> 0
                    bnsnf = FindWindow(vbNullString, "完成!By ORCM_conv")
                Loop
                ' Closes the second tool's completion window. Unlike the first tool, nothing waits
                ' for its main window to disappear before its output is copied.
                PostMessage(bnsnf, &H10, 0, 0)


                bnsnf = 0
                Do Until bnsnf <> 0
                    bnsnf = FindWindow(vbNullString, Application.ExecutablePath)
                Loop
                PostMessage(bnsnf, &H10, 0, 0)
                ' File.Copy without overwrite fails if the target exists; the error is then shown
                ' instead of the success message.
                IO.File.Copy(app_path + "0.ORCem", op_path + ".ORCem")
                IO.File.Copy(app_path + "0.ORCM", op_path + ".ORCM")
                MsgBox("导出完成!转换核心程序为ToolSmith(SampleDev,李明)制作，本程序只提供自动应答。", MsgBoxStyle.Information)
                Dim snd As New System.Media.SoundPlayer
                snd.SoundLocation = app_path + "sound\click.wav"
                snd.Play()
            End If
        Else
            ' Shown when the header signature does not match.
            MsgBox("您选择的模型没有找到,请选择其他项导出.")
        End If
        Exit Sub
failed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub
End Class
