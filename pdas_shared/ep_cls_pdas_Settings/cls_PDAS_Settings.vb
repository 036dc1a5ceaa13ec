Namespace ep_cls_pdas_Settings

    ''' <summary>
    ''' The program's settings, kept in pdas_settings.xml (XmlSerializer: public fields are saved,
    ''' the read-only folder properties are derived from s_pdas_db_root and not saved). The
    ''' callers join paths with "\"; under Mono MONO_IOMAP=all maps them.
    ''' </summary>
    Public Class cls_PDAS_Settings
        Public s_DB_connection_string As String = "server=127.0.0.1;port=3306;user id=pdas;password=pdas;database=pdas;SslMode=None"

        ' Service names: the database server, the web front end and the processing core.
        Public s_PDAS_serviceTitle_MySQL As String = "mysql"
        Public s_PDAS_serviceTitle_Apache As String = "apache2"
        Public s_PDAS_serviceTitle_ProcessingCore As String = "PDAS_WinSrv"

        ''' <summary>
        ''' Data root: logs and the storage folders below.
        ''' </summary>
        Public s_pdas_db_root As String = "/var/lib/pdas"
        Public s_ResultsBinaryExportDirectory As String = "/var/lib/pdas\_xml_results"

        ' Size limits in MB; 0 means "not saved yet": the control centre then takes the database's.
        Public i_doc_raw_max_size_MBs As Integer = 0
        Public i_doc_txt_max_size_MBs As Integer = 0
        Public i_index_quota As Integer = 0
        Public i_MinimalFreeSapceMbs As Integer = 100

        Public s_FastImportLastUsedFolder As String = ""
        Public b_GenerateReports_serverside As Boolean = False
        Public b_use_7zip_for_doc_storage As Boolean = False
        Public b_IsPostProcessing As Boolean = False

        ''' <summary>
        ''' Language folder number: 0 English, 1 Russian, 2 Ukrainian.
        ''' </summary>
        Public pen_UI_Language As Integer = 0

        ' The core's UDP beacon: off by default; it announces i_PDAS_Port to s_UDPBroadCastAddress.
        Public b_isUDPBroadCastServerActive As Boolean = False
        Public s_UDPBroadCastAddress As String = "127.0.0.1"
        Public i_PDAS_Port As Integer = 80

        Public cls_RegData As New cls_RegData
        Public cls_ProxyConfig As New cls_ProductRegistrator4.cls_ProxyConfig

        Public ReadOnly Property s_fp_indexed_documents As String
            Get
                Return s_pdas_db_root & "\_documents_indexed"
            End Get
        End Property

        Public ReadOnly Property s_fp_documents_originals As String
            Get
                Return s_pdas_db_root & "\_documents_originals"
            End Get
        End Property

        Public ReadOnly Property s_fp_documents_searched As String
            Get
                Return s_pdas_db_root & "\_documents_searched"
            End Get
        End Property

        Public ReadOnly Property s_fp_originality_reports As String
            Get
                Return s_pdas_db_root & "\_originality_reports"
            End Get
        End Property

        Public ReadOnly Property s_fp_temp As String
            Get
                Return s_pdas_db_root & "\_temp"
            End Get
        End Property

        Public ReadOnly Property s_fp_xml_results As String
            Get
                Return s_pdas_db_root & "\_xml_results"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Registration data. Product id 0 is the Community edition; "0" is no order.
    ''' </summary>
    Public Class cls_RegData
        Public i_product_id As Integer = 0
        Public s_OrderID As String = "0"
        Public s_UserFN As String = "Unregistered User"
        Public s_UserSN As String = ""
        Public s_inst_uid As String = ""
    End Class

End Namespace
