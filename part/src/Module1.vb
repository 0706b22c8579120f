''' <summary>
''' The patch program's paths: the edition archive, the BNS archive, the folder the payload is
''' extracted to, and the patch exe itself.
''' </summary>
Module Module1
    Public D2_path, lnk_path, tem_path, me_path As String
End Module
