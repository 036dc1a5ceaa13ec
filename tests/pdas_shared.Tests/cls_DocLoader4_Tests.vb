Imports System.IO
Imports System.Text
Imports Xunit
Imports cls_DocLoader4

Public Class cls_DocLoader4_Tests

    ''' <summary>
    ''' The file and size limit are set before the engines are loaded, and extraction runs only
    ''' after that.
    ''' </summary>
    Private Shared Function _extract(s_fnp As String, Optional i_max_MBs As Integer = 0) As cls_dl4_result
        Dim dl As New cls_DocLoader4.cls_docLoader4
        With dl.cls_dl4_settings
            .i_max_size_MBs = i_max_MBs
            .s_fnp = s_fnp
            ._load_local_engines()
        End With
        dl._extract_text()
        Return dl.cls_dl4_result
    End Function

    <Fact>
    Public Sub Plain_text_is_read_in_its_encoding_and_other_files_get_their_codes()
        Dim s_dir As String = Path.Combine(Path.GetTempPath(), "pdas_dl4_test_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(s_dir)
        Try
            ' The accented letters make the UTF-8, UTF-16 and code page 1252 bytes differ, so each
            ' file checks that its encoding is told apart.
            Dim s_text As String = "Naïve café, déjà vu." & vbCrLf & "Second line."
            ' The UTF-8 file has no BOM, the UTF-16 file has one, and the 1252 file has none.
            ' big.txt is 1024*1024+1 bytes, one byte over a mebibyte.
            Dim files As New Dictionary(Of String, Byte()) From {
                {"utf8.txt", New UTF8Encoding(False).GetBytes(s_text)},
                {"utf16.txt", Encoding.Unicode.GetPreamble.Concat(Encoding.Unicode.GetBytes(s_text)).ToArray},
                {"ansi.txt", Encoding.GetEncoding(1252).GetBytes(s_text)},
                {"blank.txt", Encoding.ASCII.GetBytes("  " & vbCrLf & " ")},
                {"paper.pdf", Encoding.ASCII.GetBytes("%PDF-1.4 not a text")},
                {"big.txt", Enumerable.Repeat(CByte(65), 1024 * 1024 + 1).ToArray}}
            For Each kv In files
                File.WriteAllBytes(Path.Combine(s_dir, kv.Key), kv.Value)
            Next

            ' All three files must decode to the identical string through the plain_text engine.
            For Each s_fn As String In {"utf8.txt", "utf16.txt", "ansi.txt"}
                Dim r As cls_dl4_result = _extract(Path.Combine(s_dir, s_fn))
                Assert.Equal(cls_dl4_result.doc_load_result_codes.rc_Document_Converted_OK, r.pen_error)
                Assert.Equal(s_text, r.s_extracted_text)
                Assert.Equal("plain_text", r.tee_used_engine)
            Next
            ' A file of only spaces and a line break counts as no text, not as a success.
            Assert.Equal(cls_dl4_result.doc_load_result_codes.rc_no_text_extracted, _extract(Path.Combine(s_dir, "blank.txt")).pen_error)
            Assert.Equal(cls_dl4_result.doc_load_result_codes.rc_format_not_supported, _extract(Path.Combine(s_dir, "paper.pdf")).pen_error)
            ' A file that does not exist yields a result code rather than an exception.
            Assert.Equal(cls_dl4_result.doc_load_result_codes.rc_Document_failed_to_load, _extract(Path.Combine(s_dir, "missing.txt")).pen_error)
            ' 1,048,577 bytes is over a 1 MB limit but under 2 MB, so the limit alone decides
            ' between these two outcomes.
            Assert.Equal(cls_dl4_result.doc_load_result_codes.rc_file_is_too_big, _extract(Path.Combine(s_dir, "big.txt"), 1).pen_error)
            Assert.Equal(cls_dl4_result.doc_load_result_codes.rc_Document_Converted_OK, _extract(Path.Combine(s_dir, "big.txt"), 2).pen_error)
        Finally
            ' Finally removes the folder even when an assertion fails.
            Directory.Delete(s_dir, True)
        End Try
    End Sub

End Class
