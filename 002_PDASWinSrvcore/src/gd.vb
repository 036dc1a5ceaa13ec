''' <summary>
''' The core's globals and its start: settings, strings, log, the queue manager and the UDP beacon.
''' </summary>
Module gd
    Public cls_PDAS_Settings As New ep_cls_pdas_Settings.cls_PDAS_Settings
    Public cls_QM As cls_QM
    Public cls_UDP_Beacon As cls_UDP_Beacon
    Public s_MainLogFnp As String = ""
    Private ReadOnly obj_LogLock As New Object

    ''' <summary>
    ''' Values 0-9 are saved as i_product_id and read back by plain casts (as the control centre's).
    ''' </summary>
    Public Enum e_pdas_ProductType As Integer
        Community
        Basic
        Simple
        Intermediate
        Medium
        MediumPlus
        MediumExtra
        Large
        ExtraLarge
        DoubleExtraLarge
    End Enum

    ''' <summary>
    ''' b_StartCore True: the service start and the registry "reinit" (then it runs on the old queue
    ''' manager's timer thread: the old manager and beacon stop and are replaced). False (frm_Main):
    ''' the same init, but the queue manager is not started and no beacon is created.
    ''' </summary>
    Public Sub _g_init(ByVal b_StartCore As Boolean)
        Try
            If cls_QM IsNot Nothing Then
                cls_QM._stop()
                ' Busy, so the old manager's current tick does no queue work after this returns.
                cls_QM.b_IsBuisy = True
            End If
            If cls_UDP_Beacon IsNot Nothing Then cls_UDP_Beacon._stop()

            Dim csm As New ep_cls_pdas_Settings.cls_pdas_SettingsManager
            csm._GlobalSettings_Read(cls_PDAS_Settings)
            SetLocalization(cls_PDAS_Settings.pen_UI_Language)
            s_MainLogFnp = cls_PDAS_Settings.s_pdas_db_root & "\PDAS_core_log.txt"
            l("enter: _g_init(" & b_StartCore.ToString & ")")

            ' The key the queue manager polls; Mono's registry has it only once it is written.
            csm._reg_value_write("command", "")

            Dim cls_DBM As New pdas_DB_manager.cls_pdas_DB_manager(cls_PDAS_Settings)
            cls_DBM._dbm_init_MySQL()
            Try
                With cls_PDAS_Settings
                    If .i_doc_raw_max_size_MBs = 0 Then .i_doc_raw_max_size_MBs = cls_DBM._dbm_get_SettingsValueByName("i_doc_raw_max_size")
                    If .i_doc_txt_max_size_MBs = 0 Then .i_doc_txt_max_size_MBs = cls_DBM._dbm_get_SettingsValueByName("i_doc_txt_max_size")
                End With
            Catch ex As Exception
                lex(ex, "size limits")
            End Try

            cls_QM = New cls_QM
            cls_QM.cls_DBM = cls_DBM
            If b_StartCore Then
                cls_QM._start()
                cls_UDP_Beacon = New cls_UDP_Beacon
            End If
        Catch ex As Exception
            lex(ex, "_g_init")
        End Try
    End Sub

    ''' <summary>
    ''' Appends a time-stamped line to the core's log (written at once: a service has no message loop).
    ''' </summary>
    Public Sub l(ByVal s_msg As String)
        SyncLock obj_LogLock
            Try
                stf(s_MainLogFnp, Now.ToString & " " & s_msg & vbNewLine, False, False, True)
            Catch ex As Exception
                Debug.Print(s_msg)
            End Try
        End SyncLock
    End Sub

    Public Sub lex(ByVal ex As Exception, ByVal s As String)
        l("! fatal error: " & ex.Message & " " & s)
    End Sub

    ''' <summary>
    ''' Document capacity of the registered product (as the control centre's). For example, Medium
    ''' gives 5000. Any ID without its own case gives 1000.
    ''' </summary>
    Public Function _get_pdas_capacity()
        Select Case gd.cls_PDAS_Settings.cls_RegData.i_product_id
            Case e_pdas_ProductType.Community
                Return 1000
            Case e_pdas_ProductType.Basic
                Return 2000
            Case e_pdas_ProductType.Simple
                Return 3000
            Case e_pdas_ProductType.Intermediate
                Return 4000
            Case e_pdas_ProductType.Medium
                Return 5000
            Case e_pdas_ProductType.MediumPlus
                Return 6000
            Case e_pdas_ProductType.MediumExtra
                Return 7000
            Case e_pdas_ProductType.Large
                Return 8000
            Case e_pdas_ProductType.DoubleExtraLarge
                Return 9000
            Case Else
                Return 1000
        End Select
    End Function

End Module

''' <summary>
''' Created and dropped at once before each document (cls_QM._processNextDocument); holds nothing.
''' </summary>
Public Class cls_MemoryLimiter
End Class
