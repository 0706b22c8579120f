Imports System.Reflection

''' <summary>
''' Opens the editor as the program does and answers its modal dialogs: file dialogs take the
''' queued answers (Nothing cancels), message boxes are read into Messages and closed.
''' </summary>
Public Module Driver
    Private ReadOnly answers As New Queue(Of String)
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly forms As New List(Of Form)
    Private WithEvents ticker As New Timer With {.Interval = 50}
    Private shown As Form, since As Date
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public Function Editor() As WindowsApplication1.Form1
        Dim f As New WindowsApplication1.Form1()
        forms.Add(f)
        f.Show()
        Application.DoEvents()
        ticker.Start()
        Return f
    End Function

    Public Sub Answer(path As String)
        answers.Enqueue(path)
    End Sub

    Private Function Field(o As Object, name As String) As Object
        Dim t = o.GetType()
        Do Until t.GetField(name, Hidden) IsNot Nothing : t = t.BaseType : Loop
        Return t.GetField(name, Hidden).GetValue(o)
    End Function

    Private Sub ticker_Tick(sender As Object, e As EventArgs) Handles ticker.Tick
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible Then Continue For
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    Messages.Add(Field(f, "msgbox_text"))
                    f.DialogResult = DialogResult.OK
                Case "DialogForm"
                    ' Mono's file dialog deadlocks when closed while it still makes thumbnails.
                    If shown IsNot f Then shown = f : since = Now
                    If answers.Count = 0 Or (Now - since).TotalSeconds < 0.5 Then Continue For
                    Dim d = Field(f, "owner"), answer = answers.Dequeue()
                    shown = Nothing
                    If answer Is Nothing Then
                        CType(Field(d, "cancelButton"), Button).PerformClick()
                    Else
                        CType(Field(d, "fileNameComboBox"), ComboBox).Text = answer
                        CType(Field(d, "openSaveButton"), Button).PerformClick()
                    End If
            End Select
        Next
    End Sub

    Public Sub CloseAll()
        ticker.Stop()
        For Each f In forms : f.Close() : f.Dispose() : Next
        forms.Clear()
        answers.Clear()
        Messages.Clear()
    End Sub

    ''' <summary>n bytes of a file from at.</summary>
    Public Function Bytes(file As String, at As Long, n As Integer) As Byte()
        Using fs As New FileStream(file, FileMode.Open, FileAccess.Read)
            Dim b(n - 1) As Byte
            fs.Seek(at, SeekOrigin.Begin)
            fs.Read(b, 0, n)
            Return b
        End Using
    End Function

    ''' <summary>An archive of the stand-in game, by its short name: BNS, IDX, JNS, TNS.</summary>
    Public Function Game(name As String) As String
        Return Dir & "data/LINKDATA_" & If(name = "IDX", "BNS.IDX", name & ".lnk")
    End Function

    ''' <summary>A solid-colour picture file made by ImageMagick, in the temp folder.</summary>
    Public Function Picture(name As String, colour As String, size As String) As String
        Dim p = Dir & "work/" & name
        Directory.CreateDirectory(Dir & "work")
        File.Delete(p)
        Shell("convert -size " & size & " xc:" & colour & " " & p, AppWinStyle.Hide, True)
        Return p
    End Function
End Module
