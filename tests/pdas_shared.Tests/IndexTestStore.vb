Imports System.IO
Imports cls_pdas_shared

''' <summary>
''' Settings for the indexing tests: the test database and a fresh data root holding
''' _documents_indexed, removed on Dispose. Texts that share no n-gram with each other.
''' </summary>
Public Class IndexTestStore
    Implements IDisposable

    Public Const s_lighthouse As String =
        "The old lighthouse keeper climbed the spiral stairs every evening at dusk. He polished the great brass lens until it shone like a second moon. " &
        "Ships passing the northern reef relied on that steady beam to avoid the hidden rocks. Always lit. Never dark. In winter the storms rattled the iron railings and covered the windows with salt." & vbCrLf &
        "His daughter kept a careful log of every vessel that sailed past the headland. Years later she wrote a book about the lonely tower and its patient guardian."

    Public ReadOnly settings As New ep_cls_pdas_Settings.cls_PDAS_Settings
    Public ReadOnly mysql As New cls_MySQL
    ''' <summary>
    ''' Each instance gets its own folder from a new GUID in "N" format, so no two stores share
    ''' stored texts; Dispose deletes it.
    ''' </summary>
    Private ReadOnly s_root As String = Path.Combine(Path.GetTempPath(), "pdas_index_test_" & Guid.NewGuid.ToString("N"))

    Public Sub New(f As DbFixture)
        settings.s_DB_connection_string = f.s_conn
        settings.s_pdas_db_root = s_root
        ' The _documents_indexed subfolder is created up front because _stored_text reads from it;
        ' the indexer test shows that indexing under a root that does not exist fails to store.
        Directory.CreateDirectory(Path.Combine(s_root, "_documents_indexed"))
        ' This connection is separate from the fixture's manager and is disposed in Dispose.
        mysql.database_connect(f.s_conn)
    End Sub

    Public Function _stored_text(i_id As Integer) As String
        ' A stored text is named by its indexed id, so id 12 is read from
        ' _documents_indexed\12.txt.
        Return File.ReadAllText(Path.Combine(s_root, "_documents_indexed", i_id & ".txt"))
    End Function

    ''' <summary>
    ''' Rows of the clustered index for a document: (offset, length) pairs.
    ''' </summary>
    Public Function _index_rows(i_doc_id As Integer) As List(Of Tuple(Of Integer, Integer))
        Dim lst As New List(Of Tuple(Of Integer, Integer))
        ' The clustered index is spread over 100 tables, _cindex_0 to _cindex_99, the same count
        ' the DB manager tests pass. UNION ALL queries every table for the document and keeps
        ' duplicate rows.
        Using cmd As New MySql.Data.MySqlClient.MySqlCommand(String.Join(" UNION ALL ", Enumerable.Range(0, 100).Select(
                Function(i) "SELECT i_offset, i_length FROM _cindex_" & i & " WHERE i_doc_id = " & i_doc_id)), mysql.obj_MySqlConnection)
            Using rd = cmd.ExecuteReader
                While rd.Read
                    lst.Add(Tuple.Create(rd.GetInt32(0), rd.GetInt32(1)))
                End While
            End Using
        End Using
        Return lst
    End Function

    Public Function _index(s_text As String, s_title As String) As cls_Document
        ' A new GUID in s_MD5 gives every call a value no earlier document has; the indexer test
        ' expects it stored unchanged.
        Dim d As New cls_Document With {.s_PlainText = s_text, .s_Title = s_title, .s_MD5 = Guid.NewGuid.ToString, .s_user_ip = "10.1.2.3", .s_user_id = "u7"}
        ' The indexer reports its outcome on d itself, through pen_DocStatus, pen_DocError and
        ' i_indexed_id.
        Call New cls_pdas_Indexer2.Cls_pdas_Indexer2()._index_document(d, mysql, settings)
        Return d
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mysql.obj_MySqlConnection.Dispose()
        ' The connection is disposed first, then the folder is deleted recursively with everything
        ' indexed into it.
        Directory.Delete(s_root, True)
    End Sub
End Class
