Imports System.IO
Imports Xunit
Imports cls_pdas_shared.SharedEnums

<Collection("db")>
Public Class cls_pdas_Indexer2_Tests
    Implements IDisposable

    Private ReadOnly db As DbFixture
    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets a fresh store and folder, removed in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly st As IndexTestStore

    Public Sub New(f As DbFixture)
        db = f
        st = New IndexTestStore(f)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        st.Dispose()
    End Sub

    <Fact>
    Public Sub Indexed_document_is_stored_with_its_row_and_hashes_and_a_failed_one_leaves_nothing()
        Dim d = st._index(IndexTestStore.s_lighthouse, "lighthouse.txt")
        Assert.Equal(pen_DocStatus.Finished, d.pen_DocStatus)
        Assert.Equal(pen_DocErrors.None, d.pen_DocError)
        Assert.True(d.i_indexed_id > 0)
        ' The stored file must equal the input exactly, including its CRLF.
        Assert.Equal(IndexTestStore.s_lighthouse, st._stored_text(d.i_indexed_id))
        ' CONCAT_WS joins the columns with '|'. The expected row has ip and user as given and
        ' action type 1.
        Assert.Equal("lighthouse.txt|" & d.s_MD5 & "|10.1.2.3|u7|1", st.mysql.sql_ExecuteScalar(
            "SELECT CONCAT_WS('|', s_doc_title, s_md5, s_ip, s_user_id, i_action_type) FROM _documents_indexed WHERE id = " & d.i_indexed_id))
        Dim rows = st._index_rows(d.i_indexed_id)
        ' "The old lighthouse keeper climbed": the first n-gram, at the text's start.
        Assert.Contains(Tuple.Create(0, 33), rows)
        ' Every row must be non-empty and end within the text, so offsets and lengths count
        ' characters of s_lighthouse.
        Assert.All(rows, Sub(r) Assert.True(r.Item2 > 0 AndAlso r.Item1 + r.Item2 <= IndexTestStore.s_lighthouse.Length))

        Dim i_docs As Long = st.mysql.sql_ExecuteScalar("SELECT COUNT(*) FROM _documents_indexed")
        ' The root now points at a folder that does not exist, so storing the text must fail.
        st.settings.s_pdas_db_root = Path.Combine(Path.GetTempPath(), "pdas_absent_" & Guid.NewGuid.ToString("N"))
        Dim d_failed = st._index(IndexTestStore.s_lighthouse, "again.txt")
        Assert.Equal(pen_DocStatus.processed_w_errors, d_failed.pen_DocStatus)
        Assert.Equal(pen_DocErrors.PDC_DCE_UNABLE_TO_STORE, d_failed.pen_DocError)
        Assert.Equal(0, d_failed.i_indexed_id)
        ' The failed attempt must leave no _documents_indexed row and keep i_indexed_id at 0.
        Assert.Equal(i_docs, st.mysql.sql_ExecuteScalar("SELECT COUNT(*) FROM _documents_indexed"))
    End Sub

    <Fact>
    Public Sub Folder_import_reports_each_file_skips_a_duplicate_and_stops_on_abort()
        Dim s_dir As String = Path.Combine(Path.GetTempPath(), "pdas_import_test_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(s_dir, "sub"))
        Try
            ' a.txt and b.txt have identical text, c.pdf is not a real PDF, and d.txt sits in a
            ' subfolder, so the import must recurse.
            File.WriteAllText(Path.Combine(s_dir, "a.txt"), "Copper kettles whistled softly on the cast iron stove all morning.")
            File.WriteAllText(Path.Combine(s_dir, "b.txt"), "Copper kettles whistled softly on the cast iron stove all morning.")
            File.WriteAllText(Path.Combine(s_dir, "c.pdf"), "%PDF-1.4")
            File.WriteAllText(Path.Combine(s_dir, "sub", "d.txt"), "Migrating geese crossed the frozen marsh long before sunrise.")

            Dim ix As New cls_pdas_Indexer2.Cls_pdas_Indexer2
            Dim lst As New List(Of cls_pdas_Indexer2.Cls_pdas_Indexer2.Cls_indexing_progress_status)
            AddHandler ix.Doc_indexing_result, Sub(p) lst.Add(p)
            ix._internal_load_folder(s_dir, db.dbm, 4, st.settings)

            ' Four per-file events come first, then one closing event. The fourth event carries
            ' the final tally: 4 files, 2 indexed (one of a/b plus d) and 2 failed (the duplicate
            ' and c.pdf), at 100 percent.
            Assert.Equal(5, lst.Count)
            Assert.Equal({4, 2, 2, 100}, {lst(3).i_total, lst(3).i_files_ok_ctr, lst(3).i_files_failed_ctr, lst(3).i_percent})
            Assert.True(lst(4).b_mysql_reindexing_started)
            ' Which of a.txt and b.txt is the duplicate depends on processing order, so only the
            ' count is checked.
            Assert.Equal(1, lst.Where(Function(p) p.s_error = "AlreadyIndexed").Count)
            Assert.Equal("rc_format_not_supported", lst.Single(Function(p) p.s_fnp.EndsWith("c.pdf")).s_error)
            Assert.All(lst.Where(Function(p) p.b_success), Sub(p) Assert.Equal("plain_text", p.s_TEE_used))
            Assert.Equal(1L, st.mysql.sql_ExecuteScalar("SELECT COUNT(*) FROM _documents_indexed WHERE s_doc_title IN ('a.txt', 'b.txt')"))
            Assert.Equal(1L, st.mysql.sql_ExecuteScalar("SELECT COUNT(*) FROM _documents_indexed WHERE s_doc_title = 'd.txt'"))

            ' Abort after the first file: then only the closing event comes.
            lst.Clear()
            ' The first handler still runs and records events; this second one sets the abort flag
            ' on the first event it sees.
            AddHandler ix.Doc_indexing_result, Sub(p) ix.b_ManualAbort = True
            ix._internal_load_folder(s_dir, db.dbm, 1, st.settings)
            Assert.Equal(2, lst.Count)
            Assert.True(lst(1).b_mysql_reindexing_started)
            ' After an aborted run the indexer has cleared the flag again, so the next import is
            ' not stopped.
            Assert.False(ix.b_ManualAbort)
        Finally
            Directory.Delete(s_dir, True)
        End Try
    End Sub

End Class
