Imports WindowsApplication1.Module1

''' <summary>Model export and import through the two console tools' stand-ins.</summary>
Public Class ModelTests
    ''' <summary>Exports a 3D row's model as work/name; returns the pair joined, or Nothing.</summary>
    Private Shared Function Export(f As WindowsApplication1.Form1, row As Integer, name As String) As Byte()
        ' Export adds .ORCem and .ORCM to this base path, so a name stands for one pair of files
        ' under work/.
        Dim target = Dir & "work/" & name
        Directory.CreateDirectory(Dir & "work")
        ' Both files are deleted first, so any file found afterwards was written by this click,
        ' and a missing .ORCem means nothing was exported.
        File.Delete(target & ".ORCem") : File.Delete(target & ".ORCM")
        ' The row index applies to the list of the chosen kind, so the kind is set before the row.
        f.ComboBox8.SelectedItem = "3D贴图"
        f.ListBox2.SelectedIndex = row
        Answer(target)
        f.Button19.PerformClick()
        ' Only the .ORCem is tested here; if it exists but the .ORCM does not, ReadAllBytes throws
        ' rather than returning Nothing.
        If Not File.Exists(target & ".ORCem") Then Return Nothing
        ' The .ORCem bytes come first and the .ORCM bytes follow, so callers compare one array
        ' with the model's bytes in the game file.
        Return File.ReadAllBytes(target & ".ORCem").Concat(File.ReadAllBytes(target & ".ORCM")).ToArray()
    End Function

    ''' <summary>
    ''' Import takes only the .ORCem path of a pair that Export wrote under the same name; the later
    ''' checks show the whole joined pair reaching the row.
    ''' </summary>
    Private Shared Sub Import(f As WindowsApplication1.Form1, row As Integer, name As String)
        f.ListBox2.SelectedIndex = row
        Answer(Dir & "work/" & name & ".ORCem")
        f.Button20.PerformClick()
    End Sub

    <Fact> Public Shared Sub Export_writes_the_model_pair()
        Dim f = Editor()
        Dim model = Export(f, 4, "hero")
        ' The slice of BNS is 256 bytes long, so both files together must be exactly 256 bytes and
        ' equal row 4's model from moxing(4).
        Check(model IsNot Nothing AndAlso model.SequenceEqual(Bytes(Game("BNS"), moxing(4), 256)), "the pair joins to row 4's model")
        Check(Messages.Last().StartsWith("导出完成!"), "done message")
    End Sub

    <Fact> Public Shared Sub Export_of_a_row_without_a_model_says_so()
        Dim f = Editor()
        ' Row 54 has no model, so Export finds no .ORCem and returns Nothing.
        Check(Export(f, 54, "none") Is Nothing, "no files")
        Check(Messages.Last() = "您选择的模型没有找到,请选择其他项导出.", "not found message")
    End Sub

    <Fact> Public Shared Sub Import_writes_the_joined_model_at_the_row_twice_in_a_run()
        Dim f = Editor()
        Dim other = Export(f, 5, "other")
        Import(f, 4, "other")
        Check(Messages.Last().StartsWith("导入完成!"), "done message")
        ' Row 4 is read back through the editor's own export, so this compares the round trip.
        Check(Export(f, 4, "again").SequenceEqual(other), "row 4 now holds row 5's model")
        Dim first = Export(f, 6, "third")
        Import(f, 9, "third")
        ' This check reads BNS directly over the joined length, so the second import is checked at
        ' row 9's own offset.
        Check(Bytes(Game("BNS"), moxing(9), first.Length).SequenceEqual(first), "row 9 holds row 6's model")
    End Sub

    <Fact> Public Shared Sub Import_and_export_with_no_row_say_so_and_report_no_success()
        Dim f = Editor()
        Export(f, 4, "hero")
        ' Row -1 clears the selection; the pair exported just before is valid, so the import lacks
        ' only a row.
        Import(f, -1, "hero")
        Check(Not Messages.Last().StartsWith("导入完成!"), "import: no success message")
        Check(Export(f, -1, "none") Is Nothing And Not Messages.Last().StartsWith("导出完成!"), "export: no files, no success message")
    End Sub
End Class
