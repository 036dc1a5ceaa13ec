Imports MySql.Data.MySqlClient
Imports cls_pdas_shared

Namespace pdas_DB_manager

    ''' <summary>
    ''' The program's database: three connections (management, searcher, indexer), the settings
    ''' rows of _variables, the counts, and the clustered hash index: n tables _cindex_0 ..
    ''' _cindex_(n-1) of (i_hash, i_doc_id, i_offset, i_length), a hash kept in table
    ''' abs(hash) mod n (_cindex_table_by_hash). The callers pass n = 100, as schema.sql creates.
    ''' </summary>
    Public Class cls_pdas_DB_manager
        Public WithEvents cls_MySQL_mgmt As New cls_MySQL
        Public WithEvents cls_MySQL_searcher As New cls_MySQL
        Public WithEvents cls_MySQL_indexer As New cls_MySQL

        ''' <summary>
        ''' Raised when a MySQL command fails (before the failure reaches the caller).
        ''' </summary>
        Public Event _onError(ByVal ex As Exception)

        Private cls_Settings As ep_cls_pdas_Settings.cls_PDAS_Settings

        Public Sub New(ByVal settings As ep_cls_pdas_Settings.cls_PDAS_Settings)
            cls_Settings = settings
        End Sub

        ''' <summary>
        ''' The table of the clustered index that holds a hash.
        ''' </summary>
        Public Shared Function _cindex_table_by_hash(ByVal i_hash As Integer, ByVal n As Integer) As String
            Return _cindex_table(CInt(Math.Abs(CLng(i_hash)) Mod n))
        End Function

        Private Shared Function _cindex_table(ByVal i_table As Integer) As String
            Return "_cindex_" & i_table.ToString
        End Function

        Private Sub _on_mysql_error(ByVal ex As Exception) Handles cls_MySQL_mgmt._onError, cls_MySQL_searcher._onError, cls_MySQL_indexer._onError
            RaiseEvent _onError(ex)
        End Sub

        ''' <summary>
        ''' (Re)connects the three connections.
        ''' </summary>
        Public Sub _dbm_init_MySQL()
            cls_MySQL_mgmt.database_connect(cls_Settings.s_DB_connection_string)
            cls_MySQL_searcher.database_connect(cls_Settings.s_DB_connection_string)
            cls_MySQL_indexer.database_connect(cls_Settings.s_DB_connection_string)
        End Sub

        ''' <summary>
        ''' Connects a caller's own connection to the same database; its failures are raised here too.
        ''' </summary>
        Public Sub _dbm_init_external_MySQL(ByVal cls_ext As cls_MySQL)
            AddHandler cls_ext._onError, AddressOf _on_mysql_error
            cls_ext.database_connect(cls_Settings.s_DB_connection_string)
        End Sub

        Public Function _dbm_get_SettingsValueByName(ByVal s_name As String) As String
            Return cls_MySQL_mgmt.sql_ExecuteScalar("SELECT s_value FROM _variables WHERE s_name = @n", New MySqlParameter("@n", s_name))
        End Function

        Public Sub _dbm_set_SettingsValueByName(ByVal s_name As String, ByVal s_value As String)
            cls_MySQL_mgmt.sql_ExecuteNonQuery("INSERT INTO _variables (s_name, s_value) VALUES (@n, @v) ON DUPLICATE KEY UPDATE s_value = @v",
                                               New MySqlParameter("@n", s_name), New MySqlParameter("@v", s_value))
        End Sub

        ''' <summary>
        ''' Maintenance mode: the rows b_maint_mode ('true'/'false') and s_maint_msg, as the
        ''' control centre's checkbox writes them.
        ''' </summary>
        Public Sub _set_maint_mode(ByVal b_on As Boolean, ByVal s_msg As String)
            _dbm_set_SettingsValueByName("b_maint_mode", If(b_on, "true", "false"))
            _dbm_set_SettingsValueByName("s_maint_msg", s_msg)
        End Sub

        ''' <summary>
        ''' Number of stored (indexed) documents.
        ''' </summary>
        Public Function _getSourcesCount() As Integer
            Return CInt(cls_MySQL_mgmt.sql_ExecuteScalar("SELECT COUNT(*) FROM _documents_indexed"))
        End Function

        ''' <summary>
        ''' Number of hashes in the n tables of the clustered index.
        ''' </summary>
        Public Function _get_index_size(ByVal n As Integer) As Long
            Dim lst As New List(Of String)
            For i As Integer = 0 To n - 1
                lst.Add("(SELECT COUNT(*) FROM " & _cindex_table(i) & ")")
            Next
            Return CLng(cls_MySQL_mgmt.sql_ExecuteScalar("SELECT " & String.Join(" + ", lst)))
        End Function

        ''' <summary>
        ''' Runs the statement on each index table ({0}); @id is i_doc_id.
        ''' </summary>
        Private Sub _on_each_cindex_table(ByVal n As Integer, ByVal s_sql_format As String, Optional ByVal i_doc_id As Integer = 0)
            For i As Integer = 0 To n - 1
                cls_MySQL_mgmt.sql_ExecuteNonQuery(String.Format(s_sql_format, _cindex_table(i)), New MySqlParameter("@id", i_doc_id))
            Next
        End Sub

        Public Sub _disable_keys_clustered_index(ByVal n As Integer)
            _on_each_cindex_table(n, "ALTER TABLE {0} DISABLE KEYS")
        End Sub

        Public Sub _enable_keys_clustered_index(ByVal n As Integer)
            _on_each_cindex_table(n, "ALTER TABLE {0} ENABLE KEYS")
        End Sub

        Public Sub _dbm_truncate_clustered_index(ByVal n As Integer)
            _on_each_cindex_table(n, "TRUNCATE TABLE {0}")
        End Sub

        Public Sub _dbm_delete_hashes_form_CIndex_by_doc_id(ByVal i_doc_id As Integer, ByVal n As Integer)
            _on_each_cindex_table(n, "DELETE FROM {0} WHERE i_doc_id = @id", i_doc_id)
        End Sub

        Public Sub _dbm_truncate_indexed()
            cls_MySQL_mgmt.sql_ExecuteNonQuery("TRUNCATE TABLE _documents_indexed")
        End Sub

        Public Sub _dbm_truncate_completed()
            cls_MySQL_mgmt.sql_ExecuteNonQuery("TRUNCATE TABLE _completed")
        End Sub

        Public Sub _dbm_truncate_queue()
            cls_MySQL_mgmt.sql_ExecuteNonQuery("TRUNCATE TABLE _queue")
        End Sub

    End Class

End Namespace
