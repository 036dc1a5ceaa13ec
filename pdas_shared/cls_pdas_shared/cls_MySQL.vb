Imports MySql.Data.MySqlClient

Namespace cls_pdas_shared

    ''' <summary>
    ''' One MySQL connection. The same object serves a UI timer and the UI itself, so every command
    ''' runs under one lock: one open reader at a time. A failing command raises _onError (the DB
    ''' manager passes it on; its handler reconnects) and is then thrown to the caller.
    ''' </summary>
    Public Class cls_MySQL
        Public obj_MySqlConnection As MySqlConnection
        Public Event _onError(ByVal ex As Exception)
        Private ReadOnly obj_Lock As New Object

        ''' <summary>
        ''' Replaces the connection with a new one. False when it cannot be opened (no event, so
        ''' an error handler may call it).
        ''' </summary>
        Public Function database_connect(ByVal s_conn As String) As Boolean
            SyncLock obj_Lock
                Try
                    If obj_MySqlConnection IsNot Nothing Then obj_MySqlConnection.Dispose()
                    obj_MySqlConnection = New MySqlConnection(s_conn)
                    obj_MySqlConnection.Open()
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End SyncLock
        End Function

        ''' <summary>
        ''' First column of the first row; Nothing when there is no row or the value is NULL.
        ''' </summary>
        Public Function sql_ExecuteScalar(ByVal s_sql As String, ParamArray prm() As MySqlParameter) As Object
            Dim o As Object = _run(s_sql, prm, Function(cmd) cmd.ExecuteScalar())
            If o Is DBNull.Value Then Return Nothing
            Return o
        End Function

        ''' <summary>
        ''' Number of rows affected.
        ''' </summary>
        Public Function sql_ExecuteNonQuery(ByVal s_sql As String, ParamArray prm() As MySqlParameter) As Integer
            Return _run(s_sql, prm, Function(cmd) cmd.ExecuteNonQuery())
        End Function

        ''' <summary>
        ''' Runs an INSERT and returns the AUTO_INCREMENT id it created.
        ''' </summary>
        Public Function sql_ExecuteNonQuery_get_insert_id(ByVal s_sql As String, ParamArray prm() As MySqlParameter) As Long
            Return _run(s_sql, prm, Function(cmd)
                                        cmd.ExecuteNonQuery()
                                        Return cmd.LastInsertedId
                                    End Function)
        End Function

        ''' <summary>
        ''' Title of an indexed document, "" when there is no such id.
        ''' </summary>
        Public Function GetSourceDocFNByID(ByVal l_doc_id As Long) As String
            Dim o As Object = sql_ExecuteScalar("SELECT s_doc_title FROM _documents_indexed WHERE id = @id", New MySqlParameter("@id", l_doc_id))
            If o Is Nothing Then Return ""
            Return CStr(o)
        End Function

        Private Function _run(ByVal s_sql As String, ByVal prm() As MySqlParameter, ByVal f As Func(Of MySqlCommand, Object)) As Object
            SyncLock obj_Lock
                Try
                    Using cmd As New MySqlCommand(s_sql, obj_MySqlConnection)
                        If prm IsNot Nothing Then cmd.Parameters.AddRange(prm)
                        Return f(cmd)
                    End Using
                Catch ex As Exception
                    RaiseEvent _onError(ex)
                    Throw
                End Try
            End SyncLock
        End Function

    End Class

End Namespace
