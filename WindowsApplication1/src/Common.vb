Imports System.IO

''' <summary>
''' What the editor and the patch program share: the two byte buffers, the patch index and the
''' file helpers. It is compiled into both programs.
''' </summary>
Module Common
    ''' <summary>Bytes read by File_read, File_read2 and ReadAllBytes.</summary>
    Public hex_j() As Byte
    ''' <summary>Bytes that File_Write and File_Write2 write.</summary>
    Public hex_xie() As Byte
    ''' <summary>The patch index: for each of the ten payloads its start, last index and archive offset.</summary>
    Public wushuang_path_start(9) As Long, wushuang_path_big(9) As Long, wushuang_path_op(9) As Long

    ''' <summary>Hex text, in any letter case, to its number.</summary>
    Public Function NOC(ByVal text As String) As Long
        Return Convert.ToInt64(text, 16)
    End Function

    ''' <summary>hex_j = the bytes of path from start to its end.</summary>
    Public Sub File_read2(ByVal start As Long, ByVal path As String)
        Dim all() As Byte = File.ReadAllBytes(path)
        ReDim hex_j(all.Length - start - 1)
        Array.Copy(all, start, hex_j, 0, hex_j.Length)
    End Sub

    ''' <summary>Writes hex_xie(0..n), never past its end, into the existing file at start.</summary>
    Public Sub File_Write(ByVal start As Long, ByVal n As Long, ByVal path As String)
        Write_at(start, n, path, FileMode.Open)
    End Sub

    ''' <summary>The same as File_Write into a new or emptied file.</summary>
    Public Sub File_Write2(ByVal start As Long, ByVal n As Long, ByVal path As String)
        Write_at(start, n, path, FileMode.Create)
    End Sub

    Private Sub Write_at(ByVal start As Long, ByVal n As Long, ByVal path As String, ByVal mode As FileMode)
        Using fs As New FileStream(path, mode, FileAccess.Write)
            fs.Seek(start, SeekOrigin.Begin)
            fs.Write(hex_xie, 0, CInt(Math.Min(n + 1, hex_xie.Length)))
        End Using
    End Sub
End Module
