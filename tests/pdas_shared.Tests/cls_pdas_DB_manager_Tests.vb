Imports Xunit
Imports pdas_DB_manager

<Collection("db")>
Public Class cls_pdas_DB_manager_Tests
    Private ReadOnly dbm As cls_pdas_DB_manager

    Public Sub New(f As DbFixture)
        dbm = f.dbm
    End Sub

    Private Sub _add_hash(i_hash As Integer, i_doc_id As Integer)
        dbm.cls_MySQL_mgmt.sql_ExecuteNonQuery("INSERT INTO " & cls_pdas_DB_manager._cindex_table_by_hash(i_hash, 100) &
                                               " (i_hash, i_doc_id, i_offset, i_length) VALUES (" & i_hash & ", " & i_doc_id & ", 0, 5)")
    End Sub

    <Fact>
    Public Sub Settings_values_read_written_and_added()
        Assert.Equal("50", dbm._dbm_get_SettingsValueByName("i_doc_raw_max_size"))
        dbm._dbm_set_SettingsValueByName("i_log_rotate_MBs_max", "25")
        Assert.Equal("25", dbm._dbm_get_SettingsValueByName("i_log_rotate_MBs_max"))
        dbm._dbm_set_SettingsValueByName("s_new_name", "it's")
        Assert.Equal("it's", dbm._dbm_get_SettingsValueByName("s_new_name"))
        Assert.Null(dbm._dbm_get_SettingsValueByName("s_absent"))
    End Sub

    <Fact>
    Public Sub Maintenance_mode_on_and_off_as_the_control_centre_reads_it()
        dbm._set_maint_mode(True, "import running")
        ' frm_CC.StatusAndButtons.vb:16
        Assert.Equal("true", dbm.cls_MySQL_mgmt.sql_ExecuteScalar("SELECT s_value FROM _variables WHERE s_name = 'b_maint_mode'").ToString)
        Assert.Equal("import running", dbm._dbm_get_SettingsValueByName("s_maint_msg"))
        dbm._set_maint_mode(False, "")
        Assert.Equal("false", dbm._dbm_get_SettingsValueByName("b_maint_mode"))
    End Sub

    <Fact>
    Public Sub Counts_index_size_and_truncates()
        With dbm
            ._dbm_truncate_indexed()
            ._dbm_truncate_clustered_index(100)
            .cls_MySQL_mgmt.sql_ExecuteNonQuery("INSERT INTO _documents_indexed (s_doc_title) VALUES ('a'), ('b'), ('c')")
            .cls_MySQL_mgmt.sql_ExecuteNonQuery("INSERT INTO _queue (s_doc_title) VALUES ('q')")
            .cls_MySQL_mgmt.sql_ExecuteNonQuery("INSERT INTO _completed (s_doc_title) VALUES ('c')")
            For Each h As Integer In {0, 99, -7, 1234567, Integer.MinValue}
                _add_hash(h, 1)
            Next
            Assert.Equal(3, ._getSourcesCount)
            Assert.Equal(5L, ._get_index_size(100))

            ._disable_keys_clustered_index(100)
            ._enable_keys_clustered_index(100)
            ._dbm_truncate_clustered_index(100)
            ._dbm_truncate_indexed()
            ._dbm_truncate_completed()
            ._dbm_truncate_queue()
            Assert.Equal(0L, ._get_index_size(100))
            Assert.Equal(0, ._getSourcesCount)
            Assert.Equal(0L, .cls_MySQL_mgmt.sql_ExecuteScalar("SELECT (SELECT COUNT(*) FROM _queue) + (SELECT COUNT(*) FROM _completed)"))
        End With
    End Sub

    <Fact>
    Public Sub Deleting_one_documents_hashes_leaves_the_others()
        dbm._dbm_truncate_clustered_index(100)
        For h As Integer = 1 To 300 Step 7
            _add_hash(h, 41)
            _add_hash(h, 42)
        Next
        dbm._dbm_delete_hashes_form_CIndex_by_doc_id(41, 100)
        Assert.Equal(43L, dbm._get_index_size(100))
    End Sub
End Class
