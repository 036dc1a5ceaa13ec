Public Class frm_DB_export

    Private s_export_fp As String = "" ' Export folder path

    Private WithEvents bw As New System.ComponentModel.BackgroundWorker ' Background Worker


    ' Stats counters
    Private i_ctr_export_ok_by_complete_ft As Int32 = 0
    Private i_ctr_export_ok_by_id As Int32 = 0
    Private i_ctr_export_failed As Int32 = 0
    Private b_AbortExport As Boolean = False ' Abort export process
    Private Enum en_export_type
        plaintext = 0
        original = 1
        pack7zip = 2
    End Enum
    Private pen_export_type As en_export_type = en_export_type.plaintext

    ' VALIDATORS
    Private Sub tb_export_folder_TextChanged(sender As System.Object, e As System.EventArgs) Handles tb_export_folder.TextChanged
        ' This only colours the text. Start checks the folder again before exporting.
        If fs.FolderExists(Me.tb_export_folder.Text) = True Then
            Me.tb_export_folder.ForeColor = System.Drawing.Color.Green
        Else
            Me.tb_export_folder.ForeColor = System.Drawing.Color.Red
        End If
    End Sub


    Private Sub frm_DB_export_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        LL() ' -> Localize Form
        _export_controls_set_state(True)
    End Sub

    Private Sub cb_Start_Click(sender As System.Object, e As System.EventArgs) Handles cb_Start.Click

        ' - set export type
        If rb_export_originals.Checked = True Then pen_export_type = en_export_type.original
        If rb_export_plaintext.Checked = True Then pen_export_type = en_export_type.plaintext

        ' Cleared so that an abort from the previous run does not stop this one at once.
        b_AbortExport = False

        s_export_fp = tb_export_folder.Text

        ' This check runs before the controls are disabled, so a bad folder leaves Start usable.
        If Not fs.fs_FolderExists(s_export_fp, False) Then
            MsgBox(gts(358), MsgBoxStyle.Critical, gts(357))
            Exit Sub
        End If

        Me._export_controls_set_state(False)

        ' Both must be set before RunWorkerAsync. ReportProgress throws if progress reporting is
        ' off.
        bw.WorkerSupportsCancellation = True
        bw.WorkerReportsProgress = True

        bw.RunWorkerAsync()


    End Sub


    Private Sub cb_Abort_Click(sender As System.Object, e As System.EventArgs) Handles cb_Abort.Click
        ' The button is disabled so the abort can only be requested once per run. The Start
        ' handler clears the flag again.
        b_AbortExport = True
        cb_Abort.Enabled = False
    End Sub

    Sub _export_DB()


        Dim i_ctr_processed As Int32 = 0
        Dim str_files() As String = System.IO.Directory.GetFiles(gd.cls_PDAS_Settings.s_pdas_db_root & "\_documents_indexed", "*.*", IO.SearchOption.AllDirectories) ' Get indexed files FP
        ' This equals the file count, and is 0 when the folder holds no files.
        Dim i_loops_total As Int32 = str_files.GetUpperBound(0) + 1

        ' init stat counters
        i_ctr_export_ok_by_complete_ft = 0
        i_ctr_export_ok_by_id = 0
        i_ctr_export_failed = 0

        For Each s_fp In str_files
            ' The flag is only checked between files, so the file in progress is finished before
            ' the export stops.
            If b_AbortExport Then Exit For

            Dim s_file_title As String = fs.GetFileTitleFromFNP(s_fp)
            Dim s_id As String = System.IO.Path.GetFileNameWithoutExtension(s_fp)

            Dim l_id As Long
            ' A non-numeric file name becomes "id = NULL", which matches no row, so that file is
            ' named by its ID. Only a parsed number is ever put into the SQL text.
            Dim s_sql As String = "SELECT s_doc_title FROM _documents_indexed WHERE id = " & If(Long.TryParse(s_id, l_id), l_id.ToString(), "NULL")
            Dim s_sql_file_title As String = gd.cls_DBM.cls_MySQL_indexer.sql_ExecuteScalar(s_sql)

            ' An empty result, whether from no row or no title, counts as a success by ID.
            Dim b_by_id As Boolean = (s_sql_file_title = "")
            If s_sql_file_title <> "" Then
                i_ctr_export_ok_by_complete_ft += 1 ' SUCCESS by complete File title match
            Else
                i_ctr_export_ok_by_id += 1 ' SUCCESS by ID only
                s_sql_file_title = s_id & ".txt"
            End If


            Dim s_extracted_file_name_filtered As String = "" ' initialize with zero length, as the routine handles variable initialization
            Try

                Select Case System.IO.Path.GetExtension(s_fp)
                    Case ".7z"

                        ' - decompress from the 'fattened' .7Z file with the doc as plain text
                        Dim a7z As New cls_7ZipIO.cls_7ZipIO
                        ' The names returned are joined to the export folder below, so they are
                        ' treated as names relative to that folder.
                        Dim str_uncompressed_files As List(Of String) = a7z._decompress_fa2folder(s_fp, s_export_fp) ' return both the list and extract to the same label

                        If str_uncompressed_files.Count < 1 Then
                            ' nop
                        Else
                            ' always assume that the first file is the plaintext (.txt)
                            s_extracted_file_name_filtered = str_uncompressed_files(0)

                            ' rename the file uncompressed to full FT (or ID if only ID found)
                            Dim s_fp_export_to As String = s_export_fp & "\" & s_sql_file_title

                            ' Rename fails when the target already exists, so an earlier export of
                            ' the same title is deleted first and the new file replaces it. An
                            ' extracted file that already has the target name is the new file itself.
                            If fs.fs_FileExists(s_fp_export_to, False) AndAlso s_export_fp & "\" & s_extracted_file_name_filtered <> s_fp_export_to Then Kill(s_fp_export_to)

                            ' Rename is skipped when the extracted file already has the target
                            ' name.
                            If s_export_fp & "\" & s_extracted_file_name_filtered <> s_fp_export_to Then
                                Rename(s_export_fp & "\" & s_extracted_file_name_filtered, s_fp_export_to)
                            End If
                        End If


                    Case Else
                        ' A name by ID already ends in .txt.
                        FileCopy(s_fp, s_export_fp & "\" & s_sql_file_title & If(b_by_id, "", ".txt"))
                End Select


            Catch ex As Exception

                ' It was counted above as a success, before the export was tried.
                If b_by_id Then i_ctr_export_ok_by_id -= 1 Else i_ctr_export_ok_by_complete_ft -= 1
                i_ctr_export_failed += 1

            End Try

            ' update progress
            i_ctr_processed += 1
            ' For example, file 3 of 7 gives 300 / 7 = 42.86, and CInt makes that 43. With no
            ' files the loop never runs, so there is never a division by zero.
            Dim i_progress_percentage As Int32 = CInt((i_ctr_processed * 100) / i_loops_total)
            If i_progress_percentage > 100 Then i_progress_percentage = 100 ' cap progress to 100% max, as can overflow by 1%

            bw.ReportProgress(i_progress_percentage)

            Application.DoEvents() ' to not hang the UI and allow interaction

        Next


    End Sub


    Private Sub bw_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bw.ProgressChanged
        ' The value must stay within the bar's 0–100 range, which is why the worker caps it at
        ' 100.
        Me.pb_export_progress.Value = e.ProgressPercentage

        ' Update stats controls
        With Me
            .lbl_ctr_success_by_ft.Text = gts(359) & " " & .i_ctr_export_ok_by_complete_ft
            .lbl_ctr_success_by_id_only.Text = gts(360) & " " & .i_ctr_export_ok_by_id
            .lbl_ctr_export_failures.Text = gts(361) & " " & .i_ctr_export_failed
        End With

        Application.DoEvents()
    End Sub

    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        _export_DB()
    End Sub

    Private Sub bw_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        With Me
            ' Set to 100 even after an abort.
            .pb_export_progress.Value = 100 ' ensure progress bar hits 100%
            ' Update stats controls
            .lbl_ctr_success_by_ft.Text = gts(359) & " " & .i_ctr_export_ok_by_complete_ft
            .lbl_ctr_success_by_id_only.Text = gts(360) & " " & .i_ctr_export_ok_by_id
            .lbl_ctr_export_failures.Text = gts(361) & " " & .i_ctr_export_failed

        End With

        If b_AbortExport = True Then
            MsgBox(gts(363), MsgBoxStyle.Critical, gts(101))
        ElseIf e.Error IsNot Nothing Then
            ' The export threw (e.g. no indexed documents folder), so it did not finish.
            lex(e.Error)
            MsgBox(gts(363) & vbCrLf & e.Error.Message, MsgBoxStyle.Critical, gts(101))
        Else
            MsgBox(gts(362), MsgBoxStyle.Information, gts(101))
        End If

        Me._export_controls_set_state(True)

        ' The folder is opened after an abort as well.
        Shell("explorer """ & s_export_fp & """", AppWinStyle.NormalFocus, False, -1)

    End Sub

    Sub _show_select_export_folder()

        Try

            Dim fbd As New Ookii.Dialogs.VistaFolderBrowserDialog

            With fbd
                If .ShowDialog = Windows.Forms.DialogResult.OK Then

                    s_export_fp = .SelectedPath


                    Me.tb_export_folder.Text = s_export_fp

                    ' metti il cursore alla fine
                    Me.tb_export_folder.SelectionStart = Me.tb_export_folder.Text.Length
                End If
            End With

        Catch ex As Exception

            lex(ex)

        End Try

    End Sub

    ''' <summary>
    ''' True is the idle state: Start is enabled and Abort is disabled.
    ''' </summary>
    Private Sub _export_controls_set_state(ByVal b_is_idle As Boolean)

        If b_is_idle Then
            Me.cb_Abort.Enabled = False
            Me.cb_Start.Enabled = True
        Else
            Me.cb_Abort.Enabled = True
            Me.cb_Start.Enabled = False
        End If

    End Sub

    Sub _choose_export_folder()
        Dim fbd As New System.Windows.Forms.FolderBrowserDialog

        fbd.ShowDialog(Me)

        s_export_fp = fbd.SelectedPath

        Me.tb_export_folder.Text = s_export_fp

        ' metti il cursore alla fine
        Me.tb_export_folder.SelectionStart = Me.tb_export_folder.Text.Length

    End Sub


#Region "LOCALIZATION"
    Private Sub LL()

        With Me
            .rb_export_plaintext.Text = gts(407)
            .rb_export_originals.Text = gts(408)
            .gb_ExportStats.Text = gts(409)
            .lbl_ctr_success_by_ft.Text = gts(410) & " ??"
            .lbl_ctr_success_by_id_only.Text = gts(411) & " ??"
            .lbl_ctr_export_failures.Text = gts(412) & " ??"

            .Text = gts(364)
            .lbl_Folder_lbl.Text = gts(365)
            .lbl_progress.Text = gts(366)
            .gb_ExportStats.Text = gts(367)
            .cb_Start.Text = gts(371)
            .cb_Abort.Text = gts(372)
        End With
    End Sub
#End Region

End Class
