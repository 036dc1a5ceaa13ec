Imports Xunit
Imports cls_pdas_shared

''' <summary>
''' The statements of the core and the control centre, as they stand, against schema.sql.
''' </summary>
<Collection("db")>
Public Class Schema_Tests

    Private ReadOnly db As DbFixture

    Public Sub New(f As DbFixture)
        db = f
    End Sub

    <Fact>
    Public Sub Core_moves_finished_and_failed_queue_rows_to_completed()
        Dim m As cls_MySQL = db.dbm.cls_MySQL_mgmt
        m.sql_ExecuteNonQuery("TRUNCATE _queue")
        m.sql_ExecuteNonQuery("TRUNCATE _completed")
        m.sql_ExecuteNonQuery("INSERT INTO _queue (s_doc_title, i_action_type, s_md5, s_ip, s_user_id) VALUES ('a.txt', 1, 'm1', '1.2.3.4', 'u1'), ('b.txt', 2, 'm2', '', '')")

        ' cls_QM.vb:193 (success path), for queue row 2
        Dim s_completed_id As String = m.sql_ExecuteNonQuery_get_insert_id("INSERT INTO _completed (s_doc_title,i_indexed_id,i_queue_id,i_action_type,i_status,s_meta_info,s_md5,d_dt_queued,s_ip,s_user_id,i_percent_plagiarism,i_percent_original,i_percent_references) " &
            "SELECT s_doc_title,0,2,i_action_type,i_status,s_meta_info,s_md5,d_dt_queued,s_ip,s_user_id,10,80, 10 FROM _queue WHERE id = 2")
        ' cls_QM.vb:224-226 (failure path), for queue row 1
        m.sql_ExecuteNonQuery("UPDATE _queue Set i_status = " & CInt(SharedEnums.pen_DocStatus.processed_w_errors) & " WHERE id = 1")
        m.sql_ExecuteNonQuery("INSERT _completed SELECT * FROM _queue WHERE id = 1")

        Assert.Equal("1", s_completed_id)
        Assert.Equal("a.txt", m.sql_ExecuteScalar("SELECT s_doc_title FROM _completed WHERE i_queue_id = 1 AND id = 2 AND i_status = 3"))
        Assert.Equal(80, CInt(m.sql_ExecuteScalar("SELECT i_percent_original FROM _completed WHERE i_queue_id = 2")))
    End Sub

    <Fact>
    Public Sub Control_centre_reads_queue_and_documents_by_position()
        Dim m As cls_MySQL = db.dbm.cls_MySQL_mgmt
        m.sql_ExecuteNonQuery("INSERT INTO _queue (s_doc_title, i_action_type, s_md5, s_ip, s_user_id) VALUES ('q.txt', 2, 'mq', '5.6.7.8', 'uq')")
        m.sql_ExecuteNonQuery("INSERT INTO _documents_indexed (s_doc_title, s_md5, s_ip, s_user_id) VALUES ('d.txt', 'md', '9.9.9.9', 'ud')")
        ' frm_CC.StatusAndButtons.vb:43-53 and cls_DocManager.2.vb:391-402
        Using r = New MySql.Data.MySqlClient.MySqlCommand("SELECT * FROM _queue WHERE s_md5 = 'mq'", m.obj_MySqlConnection).ExecuteReader()
            Assert.True(r.Read())
            Assert.Equal(New Object() {"q.txt", 2, 0, "mq", "5.6.7.8", "uq"}, {r(1), CInt(r(3)), CInt(r(4)), r(6), r(8), r(9)})
            Convert.ToDateTime(r(7))
        End Using
        Using r = New MySql.Data.MySqlClient.MySqlCommand("SELECT * FROM _documents_indexed WHERE s_md5 = 'md'", m.obj_MySqlConnection).ExecuteReader()
            Assert.True(r.Read())
            Assert.Equal(New Object() {"d.txt", "md", "9.9.9.9", "ud"}, {r(1), r(5), r(7), r(8)})
            Convert.ToDateTime(r(6))
        End Using
    End Sub
End Class
