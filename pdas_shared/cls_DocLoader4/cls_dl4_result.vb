Namespace cls_DocLoader4

    ''' <summary>
    ''' The outcome of one text extraction: the code, the text and the engine that did the work.
    ''' </summary>
    Public Class cls_dl4_result

        Public Enum doc_load_result_codes
            rc_Document_Converted_OK = 0
            rc_format_not_supported = 1
            rc_Document_failed_to_load = 2
            rc_document_temporarily_corrupted = 3
            rc_file_is_too_big = 4
            rc_general_failure = 5
            rc_INVALID_PARAMS = 6
            rc_no_text_extracted = 7
            rc_not_enough_text_found_to_parse = 8
            rc_online_failure = 9
            rc_runtime_error = 10
            rc_timed_out_on_sde = 11
            rc_too_many_attempts = 12
            rc_user_terminated = 13
            failed_exception = 14
        End Enum

        ''' <summary>
        ''' rc_general_failure until an extraction has run.
        ''' </summary>
        Public pen_error As doc_load_result_codes = doc_load_result_codes.rc_general_failure
        Public s_extracted_text As String = ""
        ''' <summary>
        ''' Name of the text extraction engine that read the document; "" when none did.
        ''' </summary>
        Public tee_used_engine As String = ""
    End Class

End Namespace
