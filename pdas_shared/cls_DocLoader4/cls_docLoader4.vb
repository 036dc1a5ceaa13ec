Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace cls_DocLoader4

    ''' <summary>
    ''' Text extraction: set cls_dl4_settings, call _extract_text, read cls_dl4_result.
    ''' Plain text files are read by the plain text engine; other formats answer
    ''' rc_format_not_supported.
    ''' </summary>
    Public Class cls_docLoader4
        ''' <summary>
        ''' Engine name stored in dic_local_engines for each text extension and copied into
        ''' tee_used_engine when such a file is read.
        ''' </summary>
        Friend Const s_tee_plain_text As String = "plain_text"

        Public cls_dl4_settings As New cls_dl4_settings
        Public cls_dl4_result As New cls_dl4_result

        ''' <summary>
        ''' Synchronous. The engines are loaded here when the caller has not loaded them.
        ''' </summary>
        Public Sub _extract_text()
            ' A fresh result on each call, so neither a code nor text from an earlier extraction
            ' carries over; every exit below sets its own code.
            cls_dl4_result = New cls_dl4_result
            With cls_dl4_result
                Try
                    Dim s_fnp As String = cls_dl4_settings.s_fnp
                    If s_fnp = "" Then
                        .pen_error = cls_dl4_result.doc_load_result_codes.rc_INVALID_PARAMS
                        Exit Sub
                    End If
                    If Not File.Exists(s_fnp) Then
                        .pen_error = cls_dl4_result.doc_load_result_codes.rc_Document_failed_to_load
                        Exit Sub
                    End If
                    ' The limit is widened to Long before multiplying, so large limits cannot
                    ' overflow: 3000 MB gives 3,145,728,000 bytes, beyond Integer's range. A limit
                    ' of 0 or less skips the check.
                    If cls_dl4_settings.i_max_size_MBs > 0 AndAlso New FileInfo(s_fnp).Length > CLng(cls_dl4_settings.i_max_size_MBs) * 1024 * 1024 Then
                        .pen_error = cls_dl4_result.doc_load_result_codes.rc_file_is_too_big
                        Exit Sub
                    End If

                    ' Engines are loaded only when none are registered, so any engines a caller
                    ' has already registered are kept.
                    If cls_dl4_settings.dic_local_engines.Count = 0 Then cls_dl4_settings._load_local_engines()
                    Dim s_engine As String = ""
                    ' The extension is matched without its dot and ignoring case: "Notes.TXT"
                    ' gives "TXT" and finds the plain text engine. A file without an extension
                    ' gives "" and is not supported.
                    If Not cls_dl4_settings.dic_local_engines.TryGetValue(Path.GetExtension(s_fnp).TrimStart("."c), s_engine) Then
                        .pen_error = cls_dl4_result.doc_load_result_codes.rc_format_not_supported
                        Exit Sub
                    End If

                    Dim ba() As Byte
                    Try
                        ba = File.ReadAllBytes(s_fnp)
                    Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                        .pen_error = cls_dl4_result.doc_load_result_codes.rc_Document_failed_to_load
                        Exit Sub
                    End Try

                    .tee_used_engine = s_engine
                    .s_extracted_text = _decode_plain_text(ba)
                    ' Whitespace-only text counts as no text, though it stays in s_extracted_text.
                    If .s_extracted_text.Trim = "" Then
                        .pen_error = cls_dl4_result.doc_load_result_codes.rc_no_text_extracted
                    Else
                        .pen_error = cls_dl4_result.doc_load_result_codes.rc_Document_Converted_OK
                    End If
                Catch ex As Exception
                    .pen_error = cls_dl4_result.doc_load_result_codes.rc_runtime_error
                End Try
            End With
        End Sub

        ''' <summary>
        ''' The byte-order mark's encoding (UTF-8, UTF-16, UTF-32) when there is one, else UTF-8
        ''' when the bytes are valid UTF-8, else the system's ANSI code page.
        ''' </summary>
        Private Shared Function _decode_plain_text(ByVal ba() As Byte) As String
            ' UTF-32 little-endian is tried before UTF-16 little-endian because its mark begins
            ' with the UTF-16 mark. In the other order, UTF-32 files would be decoded as UTF-16.
            For Each enc As Encoding In {New UTF32Encoding(False, True), New UTF32Encoding(True, True), Encoding.UTF8, Encoding.Unicode, Encoding.BigEndianUnicode}
                Dim bom() As Byte = enc.GetPreamble
                If ba.Length >= bom.Length AndAlso bom.SequenceEqual(ba.Take(bom.Length)) Then
                    Return enc.GetString(ba, bom.Length, ba.Length - bom.Length)
                End If
            Next
            Try
                ' This decoder throws on an invalid byte sequence instead of substituting a
                ' character, and that exception is what selects the ANSI fallback.
                Return New UTF8Encoding(False, True).GetString(ba)
            Catch ex As DecoderFallbackException
                ' The code page comes from the current culture, so the same bytes can decode
                ' differently on machines with different regional settings.
                Return Encoding.GetEncoding(CultureInfo.CurrentCulture.TextInfo.ANSICodePage).GetString(ba)
            End Try
        End Function
    End Class

End Namespace
