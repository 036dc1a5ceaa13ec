Namespace cls_pdas_shared

    ''' <summary>
    ''' Document states, errors and actions, stored as numbers in _queue.i_status and
    ''' i_action_type. Each part of the program names them its own way; names for the same state
    ''' share one value.
    ''' </summary>
    Public Class SharedEnums

        ''' <summary>
        ''' 0 waiting in the queue (a new row; the core picks these up), 1 being processed,
        ''' 2 parked ("clear one document" writes 2), 3 processed with errors, 4 done.
        ''' </summary>
        Public Enum pen_DocStatus
            not_defined = 0
            Indeterminate = 0
            Waiting = 0
            inQueueForIndex = 0
            PDAS_DCS_SCHEDULED = 0
            being_processed = 1
            ProcessingExtractionStage = 1
            ProcessingIndexStage = 1
            PDAS_DCS_IN_PROGRESS = 1
            ready_to_insert = 2
            PDAS_DCS_CANCELED = 2
            processed_w_errors = 3
            Finished = 4
            PDAS_DCS_DONE = 4
        End Enum

        Public Enum pen_DocErrors
            None = 0
            Indeterminate = 0
            PTooBig = 1
            file_too_large_raw_or_text = 1
            AlreadyIndexed = 2
            file_exists_in_database = 2
            OutOfQuota = 3
            PDC_DCE_LIMITS_REACHED = 3
            DLFailure = 4
            general_extraction_error = 4
            PDC_DCE_UNABLE_TO_EXTRACT_TEXT = 4
            file_too_large = 5
            file_is_broken = 6
            file_doesnt_exist = 7
            PDAS_DCE_USER_CANCELLED = 8
            PDC_DCE_UNABLE_TO_DETECT_LANG = 9
            PDC_DCE_UNABLE_TO_INDEX = 10
            PDC_DCE_UNABLE_TO_STORE = 11
        End Enum

        ''' <summary>
        ''' -1 in i_action_type means "not set". 1 adds the document to the store (index),
        ''' 2 searches it against the store.
        ''' </summary>
        Public Enum pen_DocAction
            NoAction = 0
            Index = 1
            _Indexing = 1
            Add = 1
            PDAS_DA_ADD = 1
            InsertNew = 1
            Search = 2
            _searching = 2
            Update = 3
            PDAS_DA_REINDEX = 3
            PDAS_DA_DELETE = 4
        End Enum

    End Class

End Namespace
