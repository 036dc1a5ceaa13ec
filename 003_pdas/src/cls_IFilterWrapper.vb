' Extracts a file's plain text with FilterReader and reports the outcome in a cls_IF_Result
' instead of throwing.
Imports Eclipse.IndexingService

Public Class cls_IFilterWrapper
    Private obj_IF_Reader As FilterReader
   

    Public Function ReadFilePlaintext_sync(ByVal s_fnp As String, Optional ByVal b_Trace As Boolean = False) As cls_IF_Result
        Dim obj_res As New cls_IF_Result
        Try
            If b_Trace = True Then
                ' With b_Trace set, fs_Trace2App first rewrites the path, and the rewritten path
                ' is the one that gets read and stored.
                s_fnp = fs_Trace2App(s_fnp)
            End If
            Dim bytPlaintext() As Byte = Nothing


            Me.obj_IF_Reader = New FilterReader(s_fnp)
            Me.obj_IF_Reader.Init()
            With obj_res
                .s_fnp = s_fnp
                .s_Plaintext = Me.obj_IF_Reader.ReadToEnd
                .b_Success = True
            End With
            Me.obj_IF_Reader.Dispose()
            Me.obj_IF_Reader = Nothing
            Return obj_res
        Catch ex As Exception
            ' On failure, s_Plaintext stays empty, and s_fnp also stays empty if the exception
            ' came before it was set.
            With obj_res
                obj_res.obj_Ex = ex
                obj_res.b_Success = False
            End With

            Return obj_res

        End Try
    End Function

End Class
