Imports Xunit
Imports cls_pdas_shared

<Collection("db")>
Public Class cls_MySQL_Tests

    Private ReadOnly db As DbFixture

    Public Sub New(f As DbFixture)
        db = f
    End Sub

    <Fact>
    Public Sub Scalar_NonQuery_and_InsertId_paths()
        ' A fresh cls_MySQL opens its own connection, apart from the fixture's manager.
        Dim m As New cls_MySQL
        Assert.True(m.database_connect(db.s_conn))
        Dim id1 As Long = m.sql_ExecuteNonQuery_get_insert_id("INSERT INTO _documents_indexed (s_doc_title, s_md5) VALUES ('one.txt', 'x')")
        Dim id2 As Long = m.sql_ExecuteNonQuery_get_insert_id("INSERT INTO _documents_indexed (s_doc_title, s_md5) VALUES ('two.txt', 'x')")
        ' Consecutive inserts on one connection must return consecutive auto-increment ids.
        Assert.Equal(id1 + 1, id2)
        ' NonQuery returns the affected row count, here both rows carrying md5 'x'.
        Assert.Equal(2, m.sql_ExecuteNonQuery("UPDATE _documents_indexed SET s_ip = '10.0.0.1' WHERE s_md5 = 'x'"))
        Assert.Equal("two.txt", m.sql_ExecuteScalar("SELECT s_doc_title FROM _documents_indexed WHERE id = " & id2))
        Assert.Equal("two.txt", m.GetSourceDocFNByID(id2))
        ' An id with no row gives an empty string, not Nothing.
        Assert.Equal("", m.GetSourceDocFNByID(id2 + 100))
    End Sub

    <Fact>
    Public Sub Scalar_gives_Nothing_for_no_row_and_for_NULL()
        Dim m As New cls_MySQL
        m.database_connect(db.s_conn)
        Assert.Null(m.sql_ExecuteScalar("SELECT id FROM _queue WHERE id = -5"))
        ' Both "no row" and a SQL NULL must come back as Nothing.
        Assert.Null(m.sql_ExecuteScalar("SELECT NULL"))
        ' The core reads a queue id into an Integer: no row must give 0.
        Dim i_id As Integer = m.sql_ExecuteScalar("SELECT id FROM _queue WHERE id = -5")
        ' Nothing converts implicitly to 0 when assigned to an Integer.
        Assert.Equal(0, i_id)
    End Sub

    <Fact>
    Public Sub Failing_command_is_raised_through_the_manager_and_thrown()
        Dim seen As Exception = Nothing
        ' The manager's _onError must see the exception before it is rethrown to the caller.
        AddHandler db.dbm._onError, Sub(ex) seen = ex
        Assert.ThrowsAny(Of Exception)(Function() db.dbm.cls_MySQL_mgmt.sql_ExecuteScalar("SELECT * FROM _no_such_table"))
        Assert.NotNull(seen)
        ' Port 1 with a 2-second timeout cannot connect; database_connect reports this as False
        ' instead of throwing.
        Assert.False(New cls_MySQL().database_connect("server=127.0.0.1;port=1;user id=x;password=x;SslMode=None;Connection Timeout=2"))
    End Sub
End Class
