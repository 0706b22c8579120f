Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the patch executable when the user confirms a save path. It stages the selected
    ''' images in Angel_tem under fixed names and converts each one to a .dds, then runs ORC.exe on
    ''' the model pair. It packs ten payloads behind a 120-byte index into hex_xie. It then copies
    ''' patch.dll to the chosen path and appends the payload block, the readme text and a 16-byte
    ''' locator. The work passes through the shared buffers hex_j and hex_xie, so the order of the
    ''' File_read2, assignment and File_Write calls matters.
    ''' </summary>
    Private Sub Button30_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button30.Click
        ' Any failing step, such as a missing image, an empty box, a failed conversion or a combo
        ' with no choice, ends the build there and shows the error; no sound plays.
        On Error GoTo failed
        SaveFileDialog1.Filter = "执行文件(*.exe)|*.exe"
        SaveFileDialog1.FileName = ""
        ' bb is the loop counter, aaaa2 is the payload upper bound, aaaa holds the four locator
        ' values, and hwnd holds a window handle. It starts at zero, which makes the first wait loop
        ' run.
        Dim bb As Integer
        Dim aaaa2 As Integer
        Dim aaaa() As Integer
        Dim hwnd As Integer
        ' Nothing is staged, converted or written unless the user confirms a file name.
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            ' Each image slot maps to a fixed staging name: TextBox46 to 3d, 49 to 2d, 50 to 2d5,
            ' 51 to 2d6, 52 to 2d71, 53 to 2d72, 54 to 2d73, 55 to 2d74. An empty box leaves
            ' whatever that slot already holds in Angel_tem.
            If TextBox46.Text <> "" Then
                ' The last three characters, in lower case, pick the case: "a.png" and "a.PNG"
                ' are copied, but "a.jpeg" matches no case, so nothing is copied
                ' for that slot.
                ' Case Else then deletes the slot's old .dds, so that no stale one is packed.
                Select Case LCase(Microsoft.VisualBasic.Mid(TextBox46.Text, Len(TextBox46.Text) - 2, 3))
                    Case "bmp"
                        ' The old .dds is deleted along with the old source, so a stale conversion
                        ' from an earlier run is not packed if the new conversion produces
                        ' nothing. File.Delete does not throw when the file is absent.
                        System.IO.File.Delete(sys_path & "Angel_tem\3d.bmp")
                        System.IO.File.Delete(sys_path & "Angel_tem\3d.dds")
                        System.IO.File.Copy(TextBox46.Text, sys_path & "Angel_tem\3d.bmp")
                    Case "jpg"
                        System.IO.File.Delete(sys_path & "Angel_tem\3d.jpg")
                        System.IO.File.Delete(sys_path & "Angel_tem\3d.dds")
                        System.IO.File.Copy(TextBox46.Text, sys_path & "Angel_tem\3d.jpg")
                    Case "png"
                        System.IO.File.Delete(sys_path & "Angel_tem\3d.png")
                        System.IO.File.Delete(sys_path & "Angel_tem\3d.dds")
                        System.IO.File.Copy(TextBox46.Text, sys_path & "Angel_tem\3d.png")
                    Case Else
                        System.IO.File.Delete(sys_path & "Angel_tem\3d.dds")
                End Select
            End If

            ' Same staging pattern as the 3d slot, under the name 2d.
            If TextBox49.Text <> "" Then
                Select Case LCase(Microsoft.VisualBasic.Mid(TextBox49.Text, Len(TextBox49.Text) - 2, 3))
                    Case "bmp"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d.bmp")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d.dds")
                        System.IO.File.Copy(TextBox49.Text, sys_path & "Angel_tem\2d.bmp")
                    Case "jpg"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d.jpg")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d.dds")
                        System.IO.File.Copy(TextBox49.Text, sys_path & "Angel_tem\2d.jpg")
                    Case "png"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d.png")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d.dds")
                        System.IO.File.Copy(TextBox49.Text, sys_path & "Angel_tem\2d.png")
                    Case Else
                        System.IO.File.Delete(sys_path & "Angel_tem\2d.dds")
                End Select
            End If


            ' Staged as 2d5. This is the one slot later converted with dxt1 rather than dxt5.
            If TextBox50.Text <> "" Then
                Select Case LCase(Microsoft.VisualBasic.Mid(TextBox50.Text, Len(TextBox50.Text) - 2, 3))
                    Case "bmp"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d5.bmp")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d5.dds")
                        System.IO.File.Copy(TextBox50.Text, sys_path & "Angel_tem\2d5.bmp")
                    Case "jpg"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d5.jpg")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d5.dds")
                        System.IO.File.Copy(TextBox50.Text, sys_path & "Angel_tem\2d5.jpg")
                    Case "png"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d5.png")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d5.dds")
                        System.IO.File.Copy(TextBox50.Text, sys_path & "Angel_tem\2d5.png")
                    Case Else
                        System.IO.File.Delete(sys_path & "Angel_tem\2d5.dds")
                End Select
            End If


            ' Staged as 2d6.
            If TextBox51.Text <> "" Then
                Select Case LCase(Microsoft.VisualBasic.Mid(TextBox51.Text, Len(TextBox51.Text) - 2, 3))
                    Case "bmp"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d6.bmp")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d6.dds")
                        System.IO.File.Copy(TextBox51.Text, sys_path & "Angel_tem\2d6.bmp")
                    Case "jpg"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d6.jpg")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d6.dds")
                        System.IO.File.Copy(TextBox51.Text, sys_path & "Angel_tem\2d6.jpg")
                    Case "png"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d6.png")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d6.dds")
                        System.IO.File.Copy(TextBox51.Text, sys_path & "Angel_tem\2d6.png")
                    Case Else
                        System.IO.File.Delete(sys_path & "Angel_tem\2d6.dds")
                End Select
            End If

            ' Staged as 2d71. Slots 2d71 to 2d74 later receive four consecutive entries of
            ' tietu_j_n7.
            If TextBox52.Text <> "" Then
                Select Case LCase(Microsoft.VisualBasic.Mid(TextBox52.Text, Len(TextBox52.Text) - 2, 3))
                    Case "bmp"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d71.bmp")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d71.dds")
                        System.IO.File.Copy(TextBox52.Text, sys_path & "Angel_tem\2d71.bmp")
                    Case "jpg"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d71.jpg")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d71.dds")
                        System.IO.File.Copy(TextBox52.Text, sys_path & "Angel_tem\2d71.jpg")
                    Case "png"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d71.png")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d71.dds")
                        System.IO.File.Copy(TextBox52.Text, sys_path & "Angel_tem\2d71.png")
                    Case Else
                        System.IO.File.Delete(sys_path & "Angel_tem\2d71.dds")
                End Select
            End If


            ' Staged as 2d72.
            If TextBox53.Text <> "" Then
                Select Case LCase(Microsoft.VisualBasic.Mid(TextBox53.Text, Len(TextBox53.Text) - 2, 3))
                    Case "bmp"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d72.bmp")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d72.dds")
                        System.IO.File.Copy(TextBox53.Text, sys_path & "Angel_tem\2d72.bmp")
                    Case "jpg"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d72.jpg")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d72.dds")
                        System.IO.File.Copy(TextBox53.Text, sys_path & "Angel_tem\2d72.jpg")
                    Case "png"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d72.png")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d72.dds")
                        System.IO.File.Copy(TextBox53.Text, sys_path & "Angel_tem\2d72.png")
                    Case Else
                        System.IO.File.Delete(sys_path & "Angel_tem\2d72.dds")
                End Select
            End If

            ' Staged as 2d73.
            If TextBox54.Text <> "" Then
                Select Case LCase(Microsoft.VisualBasic.Mid(TextBox54.Text, Len(TextBox54.Text) - 2, 3))
                    Case "bmp"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d73.bmp")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d73.dds")
                        System.IO.File.Copy(TextBox54.Text, sys_path & "Angel_tem\2d73.bmp")
                    Case "jpg"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d73.jpg")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d73.dds")
                        System.IO.File.Copy(TextBox54.Text, sys_path & "Angel_tem\2d73.jpg")
                    Case "png"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d73.png")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d73.dds")
                        System.IO.File.Copy(TextBox54.Text, sys_path & "Angel_tem\2d73.png")
                    Case Else
                        System.IO.File.Delete(sys_path & "Angel_tem\2d73.dds")
                End Select
            End If

            ' Staged as 2d74, the last of the eight image slots.
            If TextBox55.Text <> "" Then
                Select Case LCase(Microsoft.VisualBasic.Mid(TextBox55.Text, Len(TextBox55.Text) - 2, 3))
                    Case "bmp"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d74.bmp")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d74.dds")
                        System.IO.File.Copy(TextBox55.Text, sys_path & "Angel_tem\2d74.bmp")
                    Case "jpg"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d74.jpg")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d74.dds")
                        System.IO.File.Copy(TextBox55.Text, sys_path & "Angel_tem\2d74.jpg")
                    Case "png"
                        System.IO.File.Delete(sys_path & "Angel_tem\2d74.png")
                        System.IO.File.Delete(sys_path & "Angel_tem\2d74.dds")
                        System.IO.File.Copy(TextBox55.Text, sys_path & "Angel_tem\2d74.png")
                    Case Else
                        System.IO.File.Delete(sys_path & "Angel_tem\2d74.dds")
                End Select
            End If

            ' Converts each staged image by running d3dref91.dll as a command with Wait set to
            ' True. Each conversion therefore finishes before the next one starts and before its
            ' .dds is read. The -o argument puts the output in Angel_tem, and the later reads
            ' expect it under the same base name with a .dds extension.
            Select Case LCase(Microsoft.VisualBasic.Mid(TextBox46.Text, Len(TextBox46.Text) - 2, 3))
                Case "bmp"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\3d.bmp""", AppWinStyle.Hide, True)
                Case "jpg"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\3d.jpg""", AppWinStyle.Hide, True)
                Case "png"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\3d.png""", AppWinStyle.Hide, True)
            End Select

            ' The extension is taken again from the text box, so the branch converts the file that
            ' was just staged under that extension.
            Select Case LCase(Microsoft.VisualBasic.Mid(TextBox49.Text, Len(TextBox49.Text) - 2, 3))
                Case "bmp"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d.bmp""", AppWinStyle.Hide, True)
                Case "jpg"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d.jpg""", AppWinStyle.Hide, True)
                Case "png"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d.png""", AppWinStyle.Hide, True)
            End Select


            ' DXT1 and DXT5 are block-compressed DDS formats, and only this slot asks for DXT1.
            Select Case LCase(Microsoft.VisualBasic.Mid(TextBox50.Text, Len(TextBox50.Text) - 2, 3))
                Case "bmp"
                    Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d5.bmp""", AppWinStyle.Hide, True)
                Case "jpg"
                    Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d5.jpg""", AppWinStyle.Hide, True)
                Case "png"
                    Shell("d3dref91.dll -m 1 -f dxt1 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d5.png""", AppWinStyle.Hide, True)
            End Select

            ' The remaining slots repeat the DXT5 conversion for their own staging names.
            Select Case LCase(Microsoft.VisualBasic.Mid(TextBox51.Text, Len(TextBox51.Text) - 2, 3))
                Case "bmp"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d6.bmp""", AppWinStyle.Hide, True)
                Case "jpg"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d6.jpg""", AppWinStyle.Hide, True)
                Case "png"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d6.png""", AppWinStyle.Hide, True)
            End Select

            Select Case LCase(Microsoft.VisualBasic.Mid(TextBox52.Text, Len(TextBox52.Text) - 2, 3))
                Case "bmp"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d71.bmp""", AppWinStyle.Hide, True)
                Case "jpg"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d71.jpg""", AppWinStyle.Hide, True)
                Case "png"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d71.png""", AppWinStyle.Hide, True)
            End Select

            Select Case LCase(Microsoft.VisualBasic.Mid(TextBox53.Text, Len(TextBox53.Text) - 2, 3))
                Case "bmp"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d72.bmp""", AppWinStyle.Hide, True)
                Case "jpg"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d72.jpg""", AppWinStyle.Hide, True)
                Case "png"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d72.png""", AppWinStyle.Hide, True)
            End Select

            Select Case LCase(Microsoft.VisualBasic.Mid(TextBox54.Text, Len(TextBox54.Text) - 2, 3))
                Case "bmp"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d73.bmp""", AppWinStyle.Hide, True)
                Case "jpg"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d73.jpg""", AppWinStyle.Hide, True)
                Case "png"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d73.png""", AppWinStyle.Hide, True)
            End Select

            Select Case LCase(Microsoft.VisualBasic.Mid(TextBox55.Text, Len(TextBox55.Text) - 2, 3))
                Case "bmp"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d74.bmp""", AppWinStyle.Hide, True)
                Case "jpg"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d74.jpg""", AppWinStyle.Hide, True)
                Case "png"
                    Shell("d3dref91.dll -m 1 -f dxt5 -o """ & sys_path & "Angel_tem"" """ & sys_path & "Angel_tem\2d74.png""", AppWinStyle.Hide, True)
            End Select

            ' The model converter runs only when both model boxes are filled. Otherwise
            ' Angel_tem\0.ORCM is packed as it was left by an earlier run. The converter reads its
            ' inputs under fixed names in app_path, so each new run overwrites them.
            If TextBox47.Text <> "" And TextBox48.Text <> "" Then
                System.IO.File.Delete(app_path & "0.ORCem")
                System.IO.File.Delete(app_path & "0.ORCM")
                System.IO.File.Copy(TextBox47.Text, app_path & "0.ORCem", True)
                System.IO.File.Copy(TextBox48.Text, app_path & "0.ORCM", True)
                ' ORC.exe is started without waiting, and the loops below poll for its windows
                ' instead.
                Shell("ORC.exe", AppWinStyle.Hide)
                ' The loop has no exit other than FindWindow returning a nonzero handle, so the
                ' button hangs if that window never appears.
                Do While hwnd = 0
                    hwnd = FindWindow(vbNullString, Application.ExecutablePath)
                Loop
                ' Posts a fixed sequence of four messages to the found window, which drives the
                ' converter without user input.
                PostMessage(hwnd, WM_KEYDOWN, 50, 0)
                PostMessage(hwnd, WM_KEYDOWN, 13, 0)
                PostMessage(hwnd, WM_KEYDOWN, 48, 0)
                PostMessage(hwnd, WM_KEYDOWN, 13, 0)
                ' hwnd is reset so the second wait loop runs until the completion window titled
                ' "完成!By ORCem_conv" exists.
                hwnd = 0
                Do While hwnd = 0
                    hwnd = FindWindow(vbNullString, "完成!By ORCem_conv")
                Loop
                ' Closes the completion window. The converter's output, 0_new.ORCM, is then taken
                ' as the staged model.
                PostMessage(hwnd, 16, 0, 0)
                System.IO.File.Copy(app_path & "0_new.ORCM", sys_path & "Angel_tem\0.ORCM", True)
            End If
            ' The action file is staged as 0.act. An empty TextBox45 makes the copy fail, and
            ' that ends the build.
            System.IO.File.Copy(TextBox45.Text, sys_path & "Angel_tem\0.act", True)
            ' File_read2 leaves each file's bytes in the shared hex_j, which is captured right
            ' after each call. The order fixes the payload slots: 0 is the action file, 1 is 3d, 2
            ' is the model, and 3 to 9 are the 2d textures.
            File_read2(0, sys_path & "Angel_tem\0.act")
            wushuang_path1 = hex_j
            File_read2(0, sys_path & "Angel_tem\3d.dds")
            wushuang_path2 = hex_j
            File_read2(0, sys_path & "Angel_tem\0.ORCM")
            wushuang_path3 = hex_j
            File_read2(0, sys_path & "Angel_tem\2d.dds")
            wushuang_path4 = hex_j
            File_read2(0, sys_path & "Angel_tem\2d5.dds")
            wushuang_path5 = hex_j
            File_read2(0, sys_path & "Angel_tem\2d6.dds")
            wushuang_path6 = hex_j
            File_read2(0, sys_path & "Angel_tem\2d71.dds")
            wushuang_path7 = hex_j
            File_read2(0, sys_path & "Angel_tem\2d72.dds")
            wushuang_path8 = hex_j
            File_read2(0, sys_path & "Angel_tem\2d73.dds")
            wushuang_path9 = hex_j
            File_read2(0, sys_path & "Angel_tem\2d74.dds")
            wushuang_path10 = hex_j
            ' Each size is stored as UBound, which is the byte count minus one. A 500-byte file
            ' gives 499.
            wushuang_path_big(0) = UBound(wushuang_path1)
            wushuang_path_big(1) = UBound(wushuang_path2)
            wushuang_path_big(2) = UBound(wushuang_path3)
            wushuang_path_big(3) = UBound(wushuang_path4)
            wushuang_path_big(4) = UBound(wushuang_path5)
            wushuang_path_big(5) = UBound(wushuang_path6)
            wushuang_path_big(6) = UBound(wushuang_path7)
            wushuang_path_big(7) = UBound(wushuang_path8)
            wushuang_path_big(8) = UBound(wushuang_path9)
            wushuang_path_big(9) = UBound(wushuang_path10)


            ' Payloads start after the index of 10 entries times 12 bytes. Each later start is the
            ' previous start plus the previous length. For example, with a 500-byte 0.act,
            ' start(1) = 120 + 499 + 1 = 620.
            wushuang_path_start(0) = 120
            For bb = 1 To 9
                wushuang_path_start(bb) = wushuang_path_start(bb - 1) + wushuang_path_big(bb - 1) + 1
            Next
            ' Reads 3 bytes from moder_path at a base offset plus 32 bytes per ComboBox9 entry.
            ' This gives each choice its own 32-byte record.
            ' With no motion chosen, index -1 would read the record before motion 0, so that
            ' raises the error that the other combos raise.
            If ComboBox9.SelectedIndex < 0 Then Err.Raise(9)
            File_read(NOC("29A1") + ComboBox9.SelectedIndex * 32, 3, moder_path)
            ' The three bytes are joined as six hex digits with the first byte most significant.
            ' Bytes 01 02 03 give "010203", and the result is then scaled by NOC("800").
            wushuang_path_op(0) = NOC(Hex(hex_j(0)).PadLeft(2, "0"c) & Hex(hex_j(1)).PadLeft(2, "0"c) & Hex(hex_j(2)).PadLeft(2, "0"c)) * NOC("800")
            ' The op values for the texture slots come from tables indexed by the combo choices,
            ' each plus 44. The model slot, op(2), takes moxing without the offset. With nothing
            ' selected, SelectedIndex is -1 and the lookup fails, which ends the build.
            wushuang_path_op(1) = tietu_n(ComboBox10.SelectedIndex) + 44
            wushuang_path_op(2) = moxing(ComboBox10.SelectedIndex)
            wushuang_path_op(3) = tietu_j_n(ComboBox13.SelectedIndex) + 44
            wushuang_path_op(4) = tietu_j_n5(ComboBox13.SelectedIndex) + 44
            wushuang_path_op(5) = tietu_j_n6(ComboBox13.SelectedIndex) + 44
            ' The four 2d7x slots use consecutive tietu_j_n7 entries starting at the ComboBox16
            ' choice. The table therefore needs three entries past the selected index.
            wushuang_path_op(6) = tietu_j_n7(ComboBox16.SelectedIndex) + 44
            wushuang_path_op(7) = tietu_j_n7(ComboBox16.SelectedIndex + 1) + 44
            wushuang_path_op(8) = tietu_j_n7(ComboBox16.SelectedIndex + 2) + 44

            wushuang_path_op(9) = tietu_j_n7(ComboBox16.SelectedIndex + 3) + 44


            ' The sum of the UBounds is the total length minus 10. After the ReDim adds 9, hex_xie
            ' has exactly 120 plus the total payload length in elements.
            aaaa2 = UBound(wushuang_path1) + UBound(wushuang_path2) + UBound(wushuang_path3) + UBound(wushuang_path4) + UBound(wushuang_path5) + UBound(wushuang_path6) + UBound(wushuang_path7) + UBound(wushuang_path8) + UBound(wushuang_path9) + UBound(wushuang_path10) + 120

            ReDim hex_xie(aaaa2 + 9)
            ' Entry bb occupies bytes bb*12 to bb*12+11 and holds three 32-bit big-endian fields:
            ' start, size (length minus one) and op. Each field is Hex padded to eight digits and
            ' split into pairs. Start 620 is "0000026C", which becomes bytes 00 00 02 6C.
            For bb = 0 To 9
                hex_xie(bb * 12 + 0) = NOC(Mid(Hex(wushuang_path_start(bb)).PadLeft(8, "0"c), 1, 2))
                hex_xie(bb * 12 + 1) = NOC(Mid(Hex(wushuang_path_start(bb)).PadLeft(8, "0"c), 3, 2))
                hex_xie(bb * 12 + 2) = NOC(Mid(Hex(wushuang_path_start(bb)).PadLeft(8, "0"c), 5, 2))
                hex_xie(bb * 12 + 3) = NOC(Mid(Hex(wushuang_path_start(bb)).PadLeft(8, "0"c), 7, 2))
                hex_xie(bb * 12 + 4) = NOC(Mid(Hex(wushuang_path_big(bb)).PadLeft(8, "0"c), 1, 2))
                hex_xie(bb * 12 + 5) = NOC(Mid(Hex(wushuang_path_big(bb)).PadLeft(8, "0"c), 3, 2))
                hex_xie(bb * 12 + 6) = NOC(Mid(Hex(wushuang_path_big(bb)).PadLeft(8, "0"c), 5, 2))
                hex_xie(bb * 12 + 7) = NOC(Mid(Hex(wushuang_path_big(bb)).PadLeft(8, "0"c), 7, 2))
                hex_xie(bb * 12 + 8) = NOC(Mid(Hex(wushuang_path_op(bb)).PadLeft(8, "0"c), 1, 2))
                hex_xie(bb * 12 + 9) = NOC(Mid(Hex(wushuang_path_op(bb)).PadLeft(8, "0"c), 3, 2))
                hex_xie(bb * 12 + 10) = NOC(Mid(Hex(wushuang_path_op(bb)).PadLeft(8, "0"c), 5, 2))
                hex_xie(bb * 12 + 11) = NOC(Mid(Hex(wushuang_path_op(bb)).PadLeft(8, "0"c), 7, 2))
            Next


            ' Each payload is copied whole to its start offset. Because the starts chain by
            ' length, the payloads sit back to back with no gaps after the index.
            For bb = 0 To wushuang_path_big(0)
                hex_xie(wushuang_path_start(0) + bb) = wushuang_path1(bb)
            Next
            For bb = 0 To wushuang_path_big(1)
                hex_xie(wushuang_path_start(1) + bb) = wushuang_path2(bb)
            Next
            For bb = 0 To wushuang_path_big(2)
                hex_xie(wushuang_path_start(2) + bb) = wushuang_path3(bb)
            Next
            For bb = 0 To wushuang_path_big(3)
                hex_xie(wushuang_path_start(3) + bb) = wushuang_path4(bb)
            Next
            For bb = 0 To wushuang_path_big(4)
                hex_xie(wushuang_path_start(4) + bb) = wushuang_path5(bb)
            Next
            For bb = 0 To wushuang_path_big(5)
                hex_xie(wushuang_path_start(5) + bb) = wushuang_path6(bb)
            Next
            For bb = 0 To wushuang_path_big(6)
                hex_xie(wushuang_path_start(6) + bb) = wushuang_path7(bb)
            Next
            For bb = 0 To wushuang_path_big(7)
                hex_xie(wushuang_path_start(7) + bb) = wushuang_path8(bb)
            Next
            For bb = 0 To wushuang_path_big(8)
                hex_xie(wushuang_path_start(8) + bb) = wushuang_path9(bb)
            Next
            For bb = 0 To wushuang_path_big(9)
                hex_xie(wushuang_path_start(9) + bb) = wushuang_path10(bb)
            Next

            ' aaaa holds, in order, the stub length, the payload block length, the readme offset
            ' and the readme length. The 16-byte locator records these same four values.
            ReDim aaaa(3)
            ' The readme text is written to a file, so its bytes can be read through File_read2
            ' like the payloads. File.WriteAllText writes it as UTF-8.
            System.IO.File.WriteAllText(sys_path & "Angel_tem\read.txt", TextBox56.Text)
            ' patch.dll becomes the output file and overwrites any existing file. The payload
            ' block is written starting at the stub's length.
            System.IO.File.Copy(app_path & "patch.dll", SaveFileDialog1.FileName, True)
            ' hex_j is reused here to measure the stub. hex_xie still holds the packed payload,
            ' which the following File_Write call writes at that offset.
            File_read2(0, SaveFileDialog1.FileName)
            aaaa(0) = UBound(hex_j) + 1
            aaaa(1) = UBound(hex_xie) + 1
            File_Write(aaaa(0), aaaa(1), SaveFileDialog1.FileName)
            File_read2(0, sys_path & "Angel_tem\read.txt")
            ' The readme offset is stub length plus block length plus one. With a 10000-byte stub
            ' and a 5000-byte block, the readme starts at 15001.
            aaaa(2) = aaaa(0) + aaaa(1) + 1
            aaaa(3) = UBound(hex_j) + 1
            ' hex_xie is switched to the readme bytes only after the payload block has been
            ' written from it. The write order must stay as it is.
            hex_xie = hex_j
            File_Write(aaaa(2), aaaa(3), SaveFileDialog1.FileName)

            ' hex_xie is rebuilt as the 16-byte locator, with the four aaaa values each written as
            ' a 32-bit big-endian number.
            ReDim hex_xie(15)
            hex_xie(0) = NOC(Mid(Hex(aaaa(0)).PadLeft(8, "0"c), 1, 2))
            hex_xie(1) = NOC(Mid(Hex(aaaa(0)).PadLeft(8, "0"c), 3, 2))
            hex_xie(2) = NOC(Mid(Hex(aaaa(0)).PadLeft(8, "0"c), 5, 2))
            hex_xie(3) = NOC(Mid(Hex(aaaa(0)).PadLeft(8, "0"c), 7, 2))
            hex_xie(4) = NOC(Mid(Hex(aaaa(1)).PadLeft(8, "0"c), 1, 2))
            hex_xie(5) = NOC(Mid(Hex(aaaa(1)).PadLeft(8, "0"c), 3, 2))
            hex_xie(6) = NOC(Mid(Hex(aaaa(1)).PadLeft(8, "0"c), 5, 2))
            hex_xie(7) = NOC(Mid(Hex(aaaa(1)).PadLeft(8, "0"c), 7, 2))
            hex_xie(8) = NOC(Mid(Hex(aaaa(2)).PadLeft(8, "0"c), 1, 2))
            hex_xie(9) = NOC(Mid(Hex(aaaa(2)).PadLeft(8, "0"c), 3, 2))
            hex_xie(10) = NOC(Mid(Hex(aaaa(2)).PadLeft(8, "0"c), 5, 2))
            hex_xie(11) = NOC(Mid(Hex(aaaa(2)).PadLeft(8, "0"c), 7, 2))
            hex_xie(12) = NOC(Mid(Hex(aaaa(3)).PadLeft(8, "0"c), 1, 2))
            hex_xie(13) = NOC(Mid(Hex(aaaa(3)).PadLeft(8, "0"c), 3, 2))
            hex_xie(14) = NOC(Mid(Hex(aaaa(3)).PadLeft(8, "0"c), 5, 2))
            hex_xie(15) = NOC(Mid(Hex(aaaa(3)).PadLeft(8, "0"c), 7, 2))
            ' The locator is placed one byte past the readme's end. In the example above, a
            ' 200-byte readme puts it at 15001 + 200 + 1 = 15202.
            File_Write(aaaa(2) + aaaa(3) + 1, 16, SaveFileDialog1.FileName)
            ' Plays a click to signal completion. SoundPlayer.Play returns at once and plays on
            ' another thread.
            Dim sp As New System.Media.SoundPlayer
            sp.SoundLocation = app_path & "sound\click.wav"
            sp.Play()

        End If
        Exit Sub
failed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub


End Class
