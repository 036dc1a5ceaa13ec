Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports Microsoft.Win32.SafeHandles
Imports pdas.gd.SharedEnums

Module gd
    Public WithEvents cls_DBM As pdas_DB_manager.cls_pdas_DB_manager
    Public l_MaxCapacity As Integer = 0
    Public b_IsMySQL_Up As Boolean = False
    Public b_DisplayLanguageSelector As Boolean = False
    Public pen_OS_Type As en_OS_Type = en_OS_Type.x86
    Public cls_PDAS_Settings As New ep_cls_pdas_Settings.cls_PDAS_Settings
    Public cls_DocStorageManager As New cls_file_StorageManager
    Public cls_DocManager As New cls_DocManager
    Public b_EmulatePortable As Boolean = False
    Public s_EmulatedPortableDrive As String = "j:\"
    Public b_ShowClientEmulator As Boolean = False
    Public b_BoostIDELoad As Boolean = False


    Public Enum en_OS_Type
        x86
        x64
    End Enum

    ''' <summary>
    ''' Replacing cls_DBM in _activate_dbm moves this WithEvents subscription to the new instance,
    ''' so only the current manager's errors trigger a reconnect.
    ''' </summary>
    Private Sub cls_DBM__onError(ex As Exception) Handles cls_DBM._onError
        _wait_and_try_to_reconnect()
    End Sub
    ''' <summary>
    ''' Reconnects the management connection first and stops there if it fails, so the searcher and
    ''' indexer are not reconnected after a failed management connect.
    ''' </summary>
    Private Sub _wait_and_try_to_reconnect()
        Try
            ' SpinWait busy-loops for a short, CPU-dependent number of iterations on the calling
            ' thread; it does not yield or sleep for a fixed time.
            System.Threading.Thread.SpinWait(100)
            If (cls_DBM.cls_MySQL_mgmt.database_connect(cls_PDAS_Settings.s_DB_connection_string) = False) Then
                Throw New Exception("Failed to connect to MySQL DB!")
            End If
            ' Only the management connection's result decides failure; the return values of the
            ' searcher and indexer connects are not checked.
            cls_DBM.cls_MySQL_searcher.database_connect(cls_PDAS_Settings.s_DB_connection_string)
            cls_DBM.cls_MySQL_indexer.database_connect(cls_PDAS_Settings.s_DB_connection_string)
        Catch ex As Exception
            ' The exception goes to lex and is not rethrown, so the error handler always returns
            ' normally.
            lex(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new manager on every call. Any exception, including one from the constructor,
    ''' becomes a False result.
    ''' </summary>
    Function _activate_dbm() As Boolean
        Try
            cls_DBM = New pdas_DB_manager.cls_pdas_DB_manager(cls_PDAS_Settings)
            ' When the management connection fails, False is returned before the indexer and
            ' searcher are connected.
            If (cls_DBM.cls_MySQL_mgmt.database_connect(cls_PDAS_Settings.s_DB_connection_string) = False) Then
                Return False
            End If
            cls_DBM.cls_MySQL_indexer.database_connect(cls_PDAS_Settings.s_DB_connection_string)
            cls_DBM.cls_MySQL_searcher.database_connect(cls_PDAS_Settings.s_DB_connection_string)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True whenever any debugger is attached, not only when running inside the IDE.
    ''' </summary>
    Function b_IsInIDE() As Boolean
        Return Debugger.IsAttached
    End Function
    ''' <summary>
    ''' The hash comes only from s_DocPlainText, so documents with equal plain text get equal s_MD5
    ''' values.
    ''' </summary>
    Sub CountMD5(ByRef cls_Doc As cls_Document)
        Dim cls_md5 As New cls_MD5
        cls_Doc.s_MD5 = cls_md5._get_MD5fromString(cls_Doc.s_DocPlainText)
    End Sub
    ''' <summary>
    ''' Formats with the current culture's group separator, and plain spaces are turned into dots.
    ''' For example, 1234567 becomes "1,234,567" under a comma culture and "1.234.567" under a space
    ''' culture. Negative values keep their sign.
    ''' </summary>
    Public Function _FormatLargeNumber(l_Value As Integer) As String
        ' A pattern made only of # digits prints nothing for zero, so zero needs this explicit
        ' return.
        If l_Value = 0 Then Return "0"

        Return Replace(Format(l_Value, "###,###,###,###,###"), " ", ".")
    End Function

    ''' <summary>
    ''' Entries go onto a stack, so the newest entry is the first one popped.
    ''' </summary>
    Public Sub fi_log(s_Data As String)
        cls_DocManager.stk_FE_Log.Push(s_Data)
    End Sub

    ''' <summary>
    ''' Members take implicit values starting at 0, so Undefined is the default of an unset field.
    ''' Inserting or reordering members shifts the numeric values of the members after it.
    ''' </summary>
    Class SharedEnums
        Enum pen_Server_MessageType
            Undefined
            ProgressUpdate
            SearchResultsArrived
        End Enum
        Enum pen_Client_MessageType
            Undefined
            ProgressUpdateReuqst
            IndexRequest
            SearchRequest
            SearchThenIndexRequest
            pdas_status_update_request
        End Enum
    End Class

End Module

    Public Class cls_AccessControl

        '''
        ''' The function checks whether the primary access token of the process belongs 
        ''' to user account that is a member of the local Administrators group, even if 
        ''' it currently is not elevated.
        ''' 
        ''' <returns>
        ''' Returns true if the primary access token of the process belongs to user 
        ''' account that is a member of the local Administrators group. Returns false 
        ''' if the token does not.
        ''' </returns>
        ''' <exception cref="System.ComponentModel.Win32Exception">
        ''' When any native Windows API call fails, the function throws a Win32Exception 
        ''' with the last error code.
        ''' </exception>
        ''' <remarks>TOKEN_QUERY access right to the primary access token of the process.</remarks>
        '''
        Friend Function IsUserInAdminGroup() As Boolean
            ' There is no Catch, so a Win32Exception reaches the caller after Finally has released
            ' everything allocated so far.
            Dim fInAdminGroup As Boolean = False
            Dim hToken As SafeTokenHandle = Nothing
            Dim hTokenToCheck As SafeTokenHandle = Nothing
            Dim pElevationType As IntPtr = IntPtr.Zero
            Dim pLinkedToken As IntPtr = IntPtr.Zero
            Dim cbSize As Integer = 0

            Try
                ' Open the access token of the current process for query and duplicate.
                If Not NativeMethod.OpenProcessToken(Process.GetCurrentProcess().Handle, NativeMethod.TOKEN_QUERY Or NativeMethod.TOKEN_DUPLICATE, hToken) Then
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If

                ' Determine whether system is running Windows Vista or later operating 
                ' systems (major version >= 6) because they support linked tokens, but 
                ' previous versions (major version < 6) do not.
                If Environment.OSVersion.Version.Major >= 6 Then
                    ' Running Windows Vista or later (major version >= 6). 
                    ' Determine token type: limited, elevated, or default. 

                    ' Allocate a buffer for the elevation type information.
                    cbSize = 4
                    pElevationType = Marshal.AllocHGlobal(cbSize)
                    If pElevationType = IntPtr.Zero Then
                        Throw New Win32Exception(Marshal.GetLastWin32Error())
                    End If

                    ' Retrieve token elevation type information.
                    If Not NativeMethod.GetTokenInformation(hToken, TOKEN_INFORMATION_CLASS.TokenElevationType, pElevationType, cbSize, cbSize) Then
                        Throw New Win32Exception(Marshal.GetLastWin32Error())
                    End If

                    ' Marshal the TOKEN_ELEVATION_TYPE enum from native to .NET.
                    Dim elevType As TOKEN_ELEVATION_TYPE = CType(Marshal.ReadInt32(pElevationType), TOKEN_ELEVATION_TYPE)

                    ' If limited, get the linked elevated token for further check.
                    If elevType = TOKEN_ELEVATION_TYPE.TokenElevationTypeLimited Then
                        ' Allocate a buffer for the linked token.
                        cbSize = IntPtr.Size
                        ' TokenLinkedToken returns a single handle, so a pointer-sized buffer is
                        ' enough on both x86 and x64.
                        pLinkedToken = Marshal.AllocHGlobal(cbSize)
                        If pLinkedToken = IntPtr.Zero Then
                            Throw New Win32Exception(Marshal.GetLastWin32Error())
                        End If

                        ' Get the linked token.
                        If Not NativeMethod.GetTokenInformation(hToken, TOKEN_INFORMATION_CLASS.TokenLinkedToken, pLinkedToken, cbSize, cbSize) Then
                            Throw New Win32Exception(Marshal.GetLastWin32Error())
                        End If

                        ' Marshal the linked token value from native to .NET.
                        Dim hLinkedToken As IntPtr = Marshal.ReadIntPtr(pLinkedToken)
                        ' Wrapping the linked handle in a SafeTokenHandle lets the Finally block
                        ' close it like the duplicated token.
                        hTokenToCheck = New SafeTokenHandle(hLinkedToken)
                    End If
                End If

                ' CheckTokenMembership requires an impersonation token. If we just got a 
                ' linked token, it already is an impersonation token.  If we did not get 
                ' a linked token, duplicate the original into an impersonation token for 
                ' CheckTokenMembership.
                If hTokenToCheck Is Nothing Then
                    ' Identification level is enough to query group membership without acting as
                    ' the user.
                    If Not NativeMethod.DuplicateToken(hToken, SECURITY_IMPERSONATION_LEVEL.SecurityIdentification, hTokenToCheck) Then
                        Throw New Win32Exception(Marshal.GetLastWin32Error())
                    End If
                End If

                ' Check if the token to be checked contains admin SID.
                ' http://msdn.microsoft.com/en-us/library/aa379596(VS.85).aspx:
                ' To determine whether a SID is enabled in a token, that is, whether it 
                ' has the SE_GROUP_ENABLED attribute, call CheckTokenMembership.
                Dim id As WindowsIdentity = New WindowsIdentity(hTokenToCheck.DangerousGetHandle())
                Dim principal As WindowsPrincipal = New WindowsPrincipal(id)
                fInAdminGroup = principal.IsInRole(WindowsBuiltInRole.Administrator)
            Finally
                ' Centralized cleanup for all allocated resources.
                If hToken IsNot Nothing Then
                    hToken.Close()
                    hToken = Nothing
                End If

                If hTokenToCheck IsNot Nothing Then
                    hTokenToCheck.Close()
                    hTokenToCheck = Nothing
                End If

                ' The buffers are freed independently of the handles, because either allocation
                ' may exist without the other after an early throw.
                If pElevationType <> IntPtr.Zero Then
                    Marshal.FreeHGlobal(pElevationType)
                    pElevationType = IntPtr.Zero
                End If

                If pLinkedToken <> IntPtr.Zero Then
                    Marshal.FreeHGlobal(pLinkedToken)
                    pLinkedToken = IntPtr.Zero
                End If
            End Try

            Return fInAdminGroup
        End Function

        ''' 
        ''' The function checks whether the current Windows user has the 
        ''' Administrator role.
        ''' 
        ''' <returns>
        ''' Returns true if the user belongs to the Administrators group. Otherwise 
        ''' returns false.
        ''' </returns>
        ''' 
        Friend Function IsRunAsAdmin() As Boolean
            ' Get current Windows user
            Dim wp As System.Security.Principal.WindowsPrincipal = New System.Security.Principal.WindowsPrincipal(WindowsIdentity.GetCurrent)

            ' Check if this user has the Administrator role.
            Return wp.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
        End Function
        ''' 
        ''' The function determines whether the current process is elevated.
        ''' 
        ''' <returns>
        ''' Returns true if the process is elevated. Returns false if it is not.
        ''' </returns>
        ''' <exception cref="System.ComponentModel.Win32Exception">
        ''' When any native Windows API call fails, the function throws a Win32Exception 
        ''' with the last error code.
        ''' </exception>
        ''' <remarks>This function does not work on Windows 2000 or earlier.</remarks>
        ''' 
        Friend Function IsProcessElevated() As Boolean
            ' False is returned only when the query succeeds and the token is not elevated; every
            ' failure throws instead.
            Dim fIsElevated As Boolean = False
            Dim hToken As SafeTokenHandle = Nothing
            Dim cbTokenElevation As Integer = 0
            Dim pTokenElevation As IntPtr = IntPtr.Zero

            Try
                ' Open the access token of the current process with TOKEN_QUERY.
                If Not NativeMethod.OpenProcessToken(Process.GetCurrentProcess().Handle, NativeMethod.TOKEN_QUERY, hToken) Then
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If

                ' Allocate a buffer for the elevation information.
                cbTokenElevation = Marshal.SizeOf(GetType(TOKEN_ELEVATION))
                ' The buffer size comes from the managed TOKEN_ELEVATION layout, so that struct
                ' must match the native size.
                pTokenElevation = Marshal.AllocHGlobal(cbTokenElevation)
                If pTokenElevation = IntPtr.Zero Then
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If

                ' Retrieve token elevation information.
                If Not NativeMethod.GetTokenInformation(hToken, TOKEN_INFORMATION_CLASS.TokenElevation, pTokenElevation, cbTokenElevation, cbTokenElevation) Then

                    ' When the process is run on operating systems prior to Windows 
                    ' Vista, GetTokenInformation returns false with the error code 
                    ' ERROR_INVALID_PARAMETER because TokenElevation is not supported 
                    ' on those operating systems.
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If

                ' Marshal the TOKEN_ELEVATION struct from native to .NET object.
                Dim elevation As TOKEN_ELEVATION = CType(Marshal.PtrToStructure(pTokenElevation, GetType(TOKEN_ELEVATION)), TOKEN_ELEVATION)

                ' TOKEN_ELEVATION.TokenIsElevated is a non-zero value if the token 
                ' has elevated privileges; otherwise, a zero value.
                fIsElevated = (elevation.TokenIsElevated <> 0)
            Finally
                If hToken IsNot Nothing Then
                    hToken.Close()
                    hToken = Nothing
                End If

                If pTokenElevation <> IntPtr.Zero Then
                    Marshal.FreeHGlobal(pTokenElevation)
                    pTokenElevation = IntPtr.Zero
                    cbTokenElevation = 0
                End If
            End Try

            Return fIsElevated
        End Function
        ''' 
        ''' The function gets the integrity level of the current process. Integrity 
        ''' level is only available on Windows Vista and newer operating systems, thus 
        ''' GetProcessIntegrityLevel throws an exception if it is called on systems 
        ''' prior to Windows Vista.
        ''' 
        ''' <exception cref="System.ComponentModel.Win32Exception">
        ''' When any native Windows API call fails, the function throws a Win32Exception 
        ''' with the last error code.
        ''' </exception>
        ''' <returns>Returns the integrity level of the current process.</returns>
        ''' 
        ''' <remarks>
        ''' GetProcessIntegrityLevel does not work on Windows 2000 or earlier.
        ''' </remarks>
        ''' 
        Friend Function GetProcessIntegrityLevel() As Integer
            ' -1 never reaches the caller, because every failure throws before IL is assigned.
            Dim IL As Integer = -1
            Dim hToken As SafeTokenHandle = Nothing
            Dim cbTokenIL As Integer = 0
            Dim pTokenIL As IntPtr = IntPtr.Zero

            Try
                ' Open the access token of the current process with TOKEN_QUERY.
                If Not NativeMethod.OpenProcessToken(Process.GetCurrentProcess().Handle, NativeMethod.TOKEN_QUERY, hToken) Then
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If

                ' Then we must query the size of the integrity level information 
                ' associated with the token. Note that we expect GetTokenInformation 
                ' to return false with the ERROR_INSUFFICIENT_BUFFER error code 
                ' because we've given it a null buffer. On exit cbTokenIL will tell 
                ' the size of the group information.
                If Not NativeMethod.GetTokenInformation(hToken, TOKEN_INFORMATION_CLASS.TokenIntegrityLevel, IntPtr.Zero, 0, cbTokenIL) Then
                    Dim errorCode As Integer = Marshal.GetLastWin32Error()
                    ' 122 is ERROR_INSUFFICIENT_BUFFER, the expected result of the size probe; any
                    ' other error is a real failure.
                    If (errorCode <> 122) Then
                        ' When the process is run on operating systems prior to 
                        ' Windows Vista, GetTokenInformation returns false with the 
                        ' ERROR_INVALID_PARAMETER error code because 
                        ' TokenIntegrityLevel is not supported on those OS's.
                        Throw New Win32Exception(errorCode)
                    End If
                End If

                ' Now we allocate a buffer for the integrity level information.
                pTokenIL = Marshal.AllocHGlobal(cbTokenIL)
                If pTokenIL = IntPtr.Zero Then
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If

                ' Now we ask for the integrity level information again. This may fail 
                ' if an administrator has added this account to an additional group 
                ' between our first call to GetTokenInformation and this one.
                If Not NativeMethod.GetTokenInformation(hToken, TOKEN_INFORMATION_CLASS.TokenIntegrityLevel, pTokenIL, cbTokenIL, cbTokenIL) Then
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If

                ' Marshal the TOKEN_MANDATORY_LABEL struct from native to .NET object.
                Dim tokenIL As TOKEN_MANDATORY_LABEL = CType(Marshal.PtrToStructure(pTokenIL, GetType(TOKEN_MANDATORY_LABEL)), TOKEN_MANDATORY_LABEL)

                ' Integrity Level SIDs are in the form of S-1-16-0xXXXX. (e.g. 
                ' S-1-16-0x1000 stands for low integrity level SID). There is one and 
                ' only one subauthority.
                Dim pIL As IntPtr = NativeMethod.GetSidSubAuthority(tokenIL.Label.Sid, 0)
                IL = Marshal.ReadInt32(pIL)
            Finally
                If hToken IsNot Nothing Then
                    hToken.Close()
                    hToken = Nothing
                End If

                If pTokenIL <> IntPtr.Zero Then
                    Marshal.FreeHGlobal(pTokenIL)
                    pTokenIL = IntPtr.Zero
                    cbTokenIL = 0
                End If
            End Try

            Return IL
        End Function
    End Class

''' <summary>
''' Closes the token with CloseHandle when the handle is closed, disposed or finalized.
''' </summary>
Friend Class SafeTokenHandle
    Inherits SafeHandleZeroOrMinusOneIsInvalid

    ''' <summary>
    ''' P/Invoke uses this parameterless constructor to create the handle for out parameters such as
    ''' the token from OpenProcessToken.
    ''' </summary>
    Private Sub New()
        MyBase.New(True)
    End Sub

    ''' <summary>
    ''' Takes ownership of a raw handle obtained elsewhere, such as the linked token, so that it is
    ''' closed exactly once.
    ''' </summary>
    Friend Sub New(ByVal handle As IntPtr)
        MyBase.New(True)
        MyBase.SetHandle(handle)
    End Sub

    ''' <summary>
    ''' The base class treats 0 and -1 as invalid, so ReleaseHandle is only called for a real
    ''' handle.
    ''' </summary>
    Protected Overrides Function ReleaseHandle() As Boolean
        Return CloseHandle(handle)
    End Function

    Friend Declare Auto Function CloseHandle Lib "kernel32.dll" _
        (ByVal handle As IntPtr) As Boolean
End Class
