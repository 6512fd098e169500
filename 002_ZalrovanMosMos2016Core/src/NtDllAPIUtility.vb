' Reads the running OS major and minor version through ntdll's RtlGetVersion. The caller-sized
' structure is filled in place, and GetOsVersionByRtlGetVersion returns Nothing when the call
' reports a nonzero status.
Imports System.Runtime.InteropServices

Public Class NtDllAPIUtility

    ''' <summary>
    ''' Declared as a class, so it is passed by reference; the In and Out attributes copy the filled
    ''' fields back after the call.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Public Class RTL_OSVERSIONINFOEXW
        Public dwOSVersionInfoSize As UInteger
        Public dwMajorVersion As UInteger
        Public dwMinorVersion As UInteger
        Public dwBuildNumber As UInteger
        Public dwPlatformId As UInteger
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> _
        Public szCSDVersion As String
        Public wServicePackMajor As UInt16
        Public wServicePackMinor As UInt16
        Public wSuiteMask As UInt16
        Public bProductType As Byte
        Public bReserved As Byte
    End Class

    <DllImport("ntdll.dll", ExactSpelling:=True)> _
    Private Shared Function RtlGetVersion(<[In](), Out()> ByVal PRTL_OSVERSIONINFOW As RTL_OSVERSIONINFOEXW) As Int32
    End Function

    Public Shared Function GetOsVersionByRtlGetVersion() As Version
        Dim osInfo As New RTL_OSVERSIONINFOEXW()
        ' The native function reads this size to know which structure layout it was given, so it
        ' must be set before the call.
        osInfo.dwOSVersionInfoSize = CType(Marshal.SizeOf(osInfo), UInteger)

        Dim result As Int32 = RtlGetVersion(osInfo)

        ' Zero means success. Any other status gives Nothing, and the build number is not carried
        ' into the Version.
        If result = 0 Then
            Return New Version(CType(osInfo.dwMajorVersion, Int32), CType(osInfo.dwMinorVersion, Int32))
        End If
        Return Nothing
    End Function

End Class
