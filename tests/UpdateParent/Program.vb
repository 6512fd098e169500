Imports System.IO

' "--launch <exe> <args>" starts <exe> as this process's child and waits to be closed by it;
' any other start records its arguments in restarted.txt beside this program.
Module Program
    Sub Main(args As String())
        If args.Length > 1 AndAlso args(0) = "--launch" Then
            Process.Start(args(1), String.Join(" ", args.Skip(2)))
            Threading.Thread.Sleep(120000)
        Else
            File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "restarted.txt"), String.Join(" ", args))
        End If
    End Sub
End Module
