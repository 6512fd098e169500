' Stand-in for Microsoft.VisualBasic.Compatibility (VB6 support), which Mono lacks: pixel to twip conversion
' from the screen's real DPI (1440 twips per inch). Only the members the core calls.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>
    ''' VB6 conversion helpers.
    ''' </summary>
    Public Module Support

        ''' <summary>
        ''' Converts a horizontal length in screen pixels to twips.
        ''' </summary>
        Public Function PixelsToTwipsX(x As Double) As Double
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Return x * 1440 / g.DpiX
            End Using
        End Function

        ''' <summary>
        ''' Converts a vertical length in screen pixels to twips.
        ''' </summary>
        Public Function PixelsToTwipsY(y As Double) As Double
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Return y * 1440 / g.DpiY
            End Using
        End Function

    End Module

End Namespace
