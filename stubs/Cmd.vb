' Stand-in for Windows' command interpreter, for running the program under Mono. It knows only the
' three commands that Form1 calls: /C del "<file>", /C ren "<file>" "<new name>" and
' /C copy "<from>" "<to>". A backslash in a path is a folder separator, as cmd takes it.
Imports System.IO

Module Cmd
    Function Main(ByVal args As String()) As Integer
        Dim paths As String() = args.Skip(2).Select(Function(a) a.Replace("\", "/")).ToArray()
        Try
            Select Case args(1)
                Case "del"
                    If Not File.Exists(paths(0)) Then Throw New FileNotFoundException("Could not find " & args(2))
                    File.Delete(paths(0))
                Case "ren"
                    ' Fails when the file is missing or the new name already exists.
                    File.Move(paths(0), Path.Combine(Path.GetDirectoryName(paths(0)), paths(1)))
                Case "copy"
                    File.Copy(paths(0), paths(1), True)
            End Select
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function
End Module
