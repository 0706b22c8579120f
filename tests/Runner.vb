Imports System.Reflection
Imports System.Threading

''' <summary>Marks a test: a public shared Sub that throws when its job is broken.</summary>
<AttributeUsage(AttributeTargets.Method)>
Public Class FactAttribute
    Inherits Attribute
End Class

''' <summary>
''' Runs every Fact on the main thread, as the editor runs, each on a fresh copy of the stand-in
''' game, and prints one line a test and "N passed, N failed".
''' </summary>
Public Module Runner
    Public Dir As String = Application.StartupPath & "/"
    Private passed, failed As Integer
    Private current As String

    Public Function Main(args() As String) As Integer
        Environment.CurrentDirectory = Dir
        If Not Directory.Exists(Dir & "pristine") Then
            Directory.CreateDirectory(Dir & "pristine")
            For Each f In Directory.GetFiles(Dir & "data") : File.Copy(f, Dir & "pristine/" & Path.GetFileName(f)) : Next
        End If
        Dim watchdog As New Thread(AddressOf Watch) With {.IsBackground = True}
        watchdog.Start()
        For Each t In GetType(Runner).Assembly.GetTypes().OrderBy(Function(x) x.Name)
            For Each m In t.GetMethods().Where(Function(x) x.GetCustomAttributes(GetType(FactAttribute), False).Length > 0)
                If args.Length > 0 AndAlso Not (t.Name & "." & m.Name).Contains(args(0)) Then Continue For
                current = t.Name & "." & m.Name
                Dim began = Now
                For Each f In Directory.GetFiles(Dir & "pristine") : File.Copy(f, Dir & "data/" & Path.GetFileName(f), True) : Next
                Try
                    m.Invoke(Nothing, Nothing)
                    passed += 1
                    Console.WriteLine("PASS " & current & " (" & CInt((Now - began).TotalSeconds) & " s)")
                Catch ex As TargetInvocationException
                    failed += 1
                    Console.WriteLine("FAIL " & current & ": " & ex.InnerException.ToString())
                Finally
                    Driver.CloseAll()
                End Try
            Next
        Next
        current = Nothing
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0, 0, 1)
    End Function

    ''' <summary>A test that hangs (a tool that never answers) ends the run as a failure.</summary>
    Private Sub Watch()
        Dim last As String = Nothing, since As Date = Now
        Do
            Thread.Sleep(1000)
            If current <> last Then last = current : since = Now
            If current IsNot Nothing AndAlso (Now - since).TotalSeconds > 300 Then
                Console.WriteLine("FAIL " & current & ": timed out")
                Console.WriteLine(passed & " passed, " & failed + 1 & " failed")
                Environment.Exit(1)
            End If
        Loop
    End Sub

    Public Sub Check(ok As Boolean, what As String)
        If Not ok Then Throw New Exception(what)
    End Sub
End Module
