Partial Public Class Main
    ''' <summary>
    ''' Starts the program by calling Run on a single-threaded apartment thread, which COM and
    ''' Windows Forms code needs.
    ''' </summary>
    <STAThread>
    Public Shared Sub Main()
        Run()
    End Sub
End Class
