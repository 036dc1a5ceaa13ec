' Reports whether Windows is 64-bit and gives a short Windows version name. Is64BitOS asks WMI for
' the processors' AddressWidth on the local machine and caches the answer in pen_os_bit, so later
' calls skip the query. getOSInfo_alt reads Environment.OSVersion on each call and maps the
' platform and version numbers to a name.
Imports System.Management
Imports Microsoft.VisualBasic

Module mod_WinVersion
    ''' <summary>
    ''' This starts as undefined and is set only by Is64BitOS after its first query completes.
    ''' </summary>
    Private pen_os_bit As _os_bitness = _os_bitness.undefined

    Public Function Is64BitOS() As Boolean
        Dim b_res As Boolean = False
        Select Case pen_os_bit
            Case _os_bitness.os64
                Return True
            Case _os_bitness.os86
                Return False
            Case _os_bitness.undefined
                '---- set the os_bit enum
                b_res = Is64BitOperatingSystem(".", Nothing, Nothing, Nothing)
                If b_res = True Then
                    pen_os_bit = _os_bitness.os64
                Else
                    pen_os_bit = _os_bitness.os86
                End If
                Return b_res
            Case Else
                Return False
        End Select
    End Function

    Private Enum _os_bitness
        undefined
        os86
        os64
    End Enum
    Private Function Is64BitOperatingSystem(ByVal machineName As String, ByVal domain As String, ByVal userName As String, ByVal password As String) As Boolean
        Dim options As ConnectionOptions = Nothing
        If Not String.IsNullOrEmpty(userName) Then
            options = New ConnectionOptions()
            options.Username = userName
            options.Password = password
            options.Authority = "NTLMDOMAIN:" & domain
        End If
        ' The scope path is built as \\machine\root\cimv2, with "." used for an empty machine
        ' name. Credentials are applied only when userName is non-empty, with the domain given as
        ' an NTLMDOMAIN authority.
        Dim scope As New ManagementScope("\\" & If(String.IsNullOrEmpty(machineName), ".", machineName) & "\root\cimv2", options)
        scope.Connect()
        Dim query As New ObjectQuery("SELECT AddressWidth FROM Win32_Processor")
        Dim searcher As New ManagementObjectSearcher(scope, query)
        Dim results As ManagementObjectCollection = searcher.Get
        Dim result As ManagementObject
        ' Returns True as soon as any processor reports an AddressWidth of "64"; if no processors
        ' are returned, or none reports 64, the result is False.
        For Each result In results
            If (result("AddressWidth").ToString = "64") Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns a short name from Environment.OSVersion, or "" when unmatched. 6.1 yields "7", 6.2
    ''' "8", any later 6.x "8.1"; major versions above 6 yield "".
    ''' </summary>
    Public Function getOSInfo_alt() As String
        '  Get OS version and platform information from a Version object

        Dim os As OperatingSystem = Environment.OSVersion

        Dim osVersion As Version = os.Version
        getOSInfo_alt = ""

        ' Win32Windows versions are told apart by Minor alone: 0, 10 or 90. Under Minor 10, build
        ' 2222 selects "98SE", and any other minor leaves "".
        If os.Platform = PlatformID.Win32Windows Then
            'This is a pre-NT version of Windows

            Select Case osVersion.Minor

                Case 0
                    getOSInfo_alt = "95"
                Case 10
                    If osVersion.Build = 2222 Then
                        getOSInfo_alt = "98SE"
                    Else
                        getOSInfo_alt = "98"
                    End If
                Case 90
                    getOSInfo_alt = "Me"
                Case Else
                    ' Unknown 4.x version
            End Select

        ElseIf os.Platform = PlatformID.Win32NT Then
            ' NT names depend on Major, and Minor is checked only for 5 and 6. Major 3 gives "NT
            ' 3.51" whatever the minor, and 5.1 or 5.2 gives "xp".
            Select Case osVersion.Major
                Case 3
                    getOSInfo_alt = "NT 3.51"
                Case 4
                    getOSInfo_alt = "NT 4.0"
                Case 5
                    If osVersion.Minor = 0 Then
                        getOSInfo_alt = "2000"
                    Else
                        getOSInfo_alt = "xp"
                    End If
                Case 6
                    If osVersion.Minor = 0 Then
                        getOSInfo_alt = "Vista"
                    ElseIf osVersion.Minor = 1 Then
                        getOSInfo_alt = "7"
                    ElseIf osVersion.Minor = 2 Then
                        getOSInfo_alt = "8"
                    Else
                        getOSInfo_alt = "8.1"
                    End If
            End Select
        End If
    End Function
End Module
