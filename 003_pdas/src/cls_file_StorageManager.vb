''' <summary>
''' Empties the program's storage folders by deleting the files in each one, taking the paths from
''' gd.cls_PDAS_Settings. It can also copy the files from the startup folder's document_storage
''' directory into the database root. Each public routine names one folder and hands it to
''' iDeleteFolder.
''' </summary>
Public Class cls_file_StorageManager


    Sub _delete_indexed_documents()
        iDeleteFolder(gd.cls_PDAS_Settings.s_fp_indexed_documents)
    End Sub
    Sub _delete_documents_originals()
        iDeleteFolder(gd.cls_PDAS_Settings.s_fp_documents_originals)
    End Sub
    Sub _delete_documents_searched()
        iDeleteFolder(gd.cls_PDAS_Settings.s_fp_documents_searched)
    End Sub
    Sub _delete_originality_reports()
        ' Only .html files are removed here, so any other files in the reports folder remain.
        iDeleteFolder(gd.cls_PDAS_Settings.s_fp_originality_reports, "*.html")
    End Sub
    Sub _delete_tmp()
        iDeleteFolder(gd.cls_PDAS_Settings.s_fp_temp)
    End Sub
    Sub _delete_xml_results()
        iDeleteFolder(gd.cls_PDAS_Settings.s_fp_xml_results)
    End Sub

    ''' <summary>
    ''' Deletes only the files directly in the folder that match the mask, leaving subfolders and
    ''' the folder itself in place. A file that fails to delete is logged and skipped. An exception
    ''' from listing the folder is passed to lex.
    ''' </summary>
    Private Sub iDeleteFolder(s_fNpath As String, Optional s_file_mask As String = "*.*")

        Try
            Dim s_files() As String = System.IO.Directory.GetFiles(s_fNpath, s_file_mask)
            Dim i As Integer
            For i = 0 To s_files.GetUpperBound(0)
                Try
                    Kill(s_files(i))
                    l(gts(31) + s_files(i))

                Catch ex As Exception
                    l(gts(32) + s_files(i))
                End Try
            Next
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub _restore_web_scripts()
        Try
            Dim s_web_scripts_dir As String = Application.StartupPath + "\document_storage"
            Dim s_web_scripts() As String = System.IO.Directory.GetFiles(s_web_scripts_dir, "*.*")
            Dim i As Integer, s_ws_dest As String, s_ws_src As String
            For i = 0 To s_web_scripts.GetUpperBound(0)
                Try
                    s_ws_src = s_web_scripts(i)
                    ' Only the file name is kept, so each file lands directly in s_pdas_db_root.
                    s_ws_dest = gd.cls_PDAS_Settings.s_pdas_db_root + "\" + fs.GetFileTitleFromFNP(s_ws_src)
                    FileCopy(s_ws_src, s_ws_dest)
                Catch ex As Exception
                    lex(ex)
                End Try
            Next
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
End Class
