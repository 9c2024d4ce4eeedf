' Stands in for cmd.exe, which this machine lacks, in the one call that Form1 makes:
' cmd.exe /c copy /b A + B C writes the bytes of A, then those of B, into C.
Imports System.IO

Module Cmd

    Function Main(ByVal args() As String) As Integer
        If args.Length = 7 AndAlso args(0).ToLower() = "/c" AndAlso args(1).ToLower() = "copy" AndAlso args(2).ToLower() = "/b" AndAlso args(4) = "+" Then
            Using output As FileStream = File.Create(args(6))
                For Each name As String In {args(3), args(5)}
                    Dim data() As Byte = File.ReadAllBytes(name)
                    output.Write(data, 0, data.Length)
                Next
            End Using
            Return 0
        End If
        Console.Error.WriteLine("cmd.exe stand-in: only /c copy /b A + B C is known here")
        Return 1
    End Function

End Module
