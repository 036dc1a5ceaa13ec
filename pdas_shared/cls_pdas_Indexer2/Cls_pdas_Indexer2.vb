Imports cls_pdas_shared
Imports ep_cls_pdas_Settings

Namespace cls_pdas_Indexer2

    ''' <summary>
    ''' Stores documents: their text as &lt;id&gt;.txt, their _documents_indexed row and their
    ''' fingerprint hashes in the clustered index.
    ''' </summary>
    Public Class Cls_pdas_Indexer2

        ''' <summary>
        ''' Progress of a folder import, raised after each file and once when the index keys are
        ''' rebuilt.
        ''' </summary>
        Public Class Cls_indexing_progress_status
            Public b_mysql_reindexing_started As Boolean = False
            Public i_percent As Integer = 0
            Public s_ETA As String = ""
            Public i_total As Integer = 0
            Public s_TimePassed As String = ""
            Public dbl_speed As Double = 0
            Public i_files_ok_ctr As Integer = 0
            Public i_files_failed_ctr As Integer = 0
            Public dbl_MBPS_speed As Double = 0
            Public b_success As Boolean = False
            Public s_fnp As String = ""
            Public s_TEE_used As String = ""
            Public s_error As String = ""
        End Class

        Public Event Doc_indexing_result(ByVal cls_PStatus As Cls_indexing_progress_status)

        ''' <summary>
        ''' Set to stop a folder import before its next file.
        ''' </summary>
        Public b_ManualAbort As Boolean = False

        Public Sub _index_document(ByVal d As cls_Document, ByVal mysql As cls_MySQL, ByVal settings As cls_PDAS_Settings)
        End Sub

        Public Sub _internal_load_folder(ByVal s_folder As String, ByVal dbm As pdas_DB_manager.cls_pdas_DB_manager, ByVal i_max_threads As Integer, ByVal settings As cls_PDAS_Settings)
        End Sub

    End Class

End Namespace
