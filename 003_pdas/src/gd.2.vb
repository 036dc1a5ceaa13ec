' Holds program-wide state (settings, the database manager, document managers, flags) and small
' helpers. _activate_dbm builds the manager from cls_PDAS_Settings and connects its mgmt, indexer
' and searcher parts with one connection string. An _onError event from the manager triggers a
' reconnect of the same parts. The helpers hash document text, format numbers, push log lines and
' read a registry value.
Imports pdas.gd.SharedEnums

Module gd
    ''' <summary>
    ''' Declared WithEvents so the manager's _onError reaches the handler below; replaced by each
    ''' _activate_dbm call.
    ''' </summary>
    Public WithEvents cls_DBM As pdas_DB_manager.cls_pdas_DB_manager
    Private Sub cls_DBM__onError(ex As Exception) Handles cls_DBM._onError
        _wait_and_try_to_reconnect()
    End Sub
    Private Sub _wait_and_try_to_reconnect()
        Try
            ' SpinWait busy-loops for 100 iterations, not milliseconds. If mgmt fails to connect,
            ' the throw skips the searcher and indexer and the error is logged without a retry.
            Threading.Thread.SpinWait(100)
            If (Not cls_DBM.cls_MySQL_mgmt.database_connect(gd.cls_PDAS_Settings.s_DB_connection_string)) Then
                Throw New Exception("Failed to connect to MySQL DB!")
            End If
            cls_DBM.cls_MySQL_searcher.database_connect(cls_PDAS_Settings.s_DB_connection_string)
            cls_DBM.cls_MySQL_indexer.database_connect(cls_PDAS_Settings.s_DB_connection_string)
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only the mgmt connection decides the result. False also comes back when building the manager
    ''' throws.
    ''' </summary>
    Public Function _activate_dbm() As Boolean
        Try
            cls_DBM = New pdas_DB_manager.cls_pdas_DB_manager(gd.cls_PDAS_Settings)
            If (Not cls_DBM.cls_MySQL_mgmt.database_connect(gd.cls_PDAS_Settings.s_DB_connection_string)) Then
                Return False
            End If
            cls_DBM.cls_MySQL_indexer.database_connect(gd.cls_PDAS_Settings.s_DB_connection_string)
            cls_DBM.cls_MySQL_searcher.database_connect(gd.cls_PDAS_Settings.s_DB_connection_string)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public cls_PDAS_Settings As New ep_cls_pdas_Settings.cls_PDAS_Settings
    Public l_MaxCapacity As Integer = 0
    Public b_IsMySQL_Up As Boolean = False
    Public cls_DocStorageManager As New cls_file_StorageManager
    Public cls_DocManager As New cls_DocManager
    Public b_DisplayLanguageSelector As Boolean = False
    Public pen_OS_Type As en_OS_Type = gd.en_OS_Type.x86
    Public b_EmulatePortable As Boolean = False
    Public s_EmulatedPortableDrive As String = "j:\"
    Public b_ShowClientEmulator As Boolean = False
    Public b_BoostIDELoad As Boolean = False
    Public Enum en_OS_Type
        x86 = 0
        x64 = 1
    End Enum

    Public Class SharedEnums
        Enum pen_Server_MessageType
            Undefined = 0
            ProgressUpdate = 1
            SearchResultsArrived = 2
        End Enum
        Enum pen_Client_MessageType
            Undefined = 0
            ProgressUpdateReuqst = 1
            IndexRequest = 2
            SearchRequest = 3
            SearchThenIndexRequest = 4
            pdas_status_update_request = 5
        End Enum

    End Class

    Public Function b_IsInIDE() As Boolean
        Return Debugger.IsAttached
    End Function
    ''' <summary>
    ''' Sets s_MD5 on the passed document from its plain text.
    ''' </summary>
    Public Sub CountMD5(ByRef cls_Doc As cls_Document)
        Dim cls_MD5 As New cls_MD5

        cls_Doc.s_MD5 = cls_MD5._get_MD5fromString(cls_Doc.s_DocPlainText)
    End Sub
    ''' <summary>
    ''' Zero is handled first because the all-# pattern formats 0 as an empty string. Where the
    ''' group separator is a plain space, 1234567 becomes "1 234 567" and then "1.234.567".
    ''' </summary>
    Public Function _FormatLargeNumber(l_Value As Integer) As String
        If (l_Value = 0) Then
            Return "0"
        End If
        Return Replace(Format(l_Value, "###,###,###,###,###"), " ", ".")
    End Function
    Public Sub fi_log(s_Data As String)
        gd.cls_DocManager.stk_FE_Log.Push(s_Data)
    End Sub 'fi_log
    Public Function _reg_value_read(s_name As String) As String
        Try
            ' Opens the key read-only under HKEY_USERS\.DEFAULT.
            Dim ke_Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(".DEFAULT\SOFTWARE\ExampleSoft\Plagiarism Detector", False)
            If (ke_Key IsNot Nothing) Then
                Using ke_Key
                    ' A missing value returns "" through GetValue's default.
                    Return ke_Key.GetValue(s_name, "")
                End Using
            End If

            ' A missing key is logged and the function returns "".
            Throw New Exception("Unable to read: " & s_name & " from registry!")
        Catch ex As Exception
            lex(ex)
        End Try
        Return ""
    End Function

End Module
