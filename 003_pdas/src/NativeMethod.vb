Imports System.Runtime.InteropServices

''' <summary>
''' The advapi32 token calls that cls_AccessControl (gd.vb) makes. Each sets the last Win32 error,
''' which the callers read with Marshal.GetLastWin32Error after a False result.
''' </summary>
Friend Class NativeMethod
    Friend Const TOKEN_DUPLICATE As Integer = &H2
    Friend Const TOKEN_QUERY As Integer = &H8

    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function OpenProcessToken(ByVal hProcess As IntPtr, ByVal desiredAccess As Integer, ByRef hToken As SafeTokenHandle) As Boolean
    End Function

    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function GetTokenInformation(ByVal hToken As SafeTokenHandle, ByVal tokenInfoClass As TOKEN_INFORMATION_CLASS, ByVal pTokenInfo As IntPtr, ByVal tokenInfoLength As Integer, ByRef returnLength As Integer) As Boolean
    End Function

    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function DuplicateToken(ByVal hExistingToken As SafeTokenHandle, ByVal impersonationLevel As SECURITY_IMPERSONATION_LEVEL, ByRef hDuplicateToken As SafeTokenHandle) As Boolean
    End Function

    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function GetSidSubAuthority(ByVal pSid As IntPtr, ByVal nSubAuthority As UInteger) As IntPtr
    End Function
End Class
