' Exports every file under the database's indexed documents folder into a user-chosen folder,
' naming each copy after its document title looked up in MySQL, or after its file id when no title
' is found. Start validates the folder, locks the buttons and runs _export_DB on a
' BackgroundWorker. The export loop, the progress handler and the completion handler share the
' three counters and the abort flag. Files with a .7z extension are extracted into the target
' folder and renamed; all others are copied. When the run ends, the counters are shown, the
' buttons are unlocked and Explorer opens the target folder.
Imports System.ComponentModel

Public Class frm_DB_export

    Private Enum en_export_type
        plaintext
        original
        pack7zip
    End Enum

    ''' <summary>
    ''' Set from the text box at Start, then read by the export loop and by the Explorer call at the
    ''' end.
    ''' </summary>
    Private s_export_fp As String = ""
    ''' <summary>
    ''' WithEvents lets the bw_ handlers below attach to this worker through Handles clauses.
    ''' </summary>
    Private WithEvents bw As New BackgroundWorker
    Private i_ctr_export_ok_by_complete_ft As Integer = 0
    Private i_ctr_export_ok_by_id As Integer = 0
    Private i_ctr_export_failed As Integer = 0
    Private b_AbortExport As Boolean = False
    ''' <summary>
    ''' Start sets this only from the two radio buttons, so it keeps its last value when neither is
    ''' checked.
    ''' </summary>
    Private pen_export_type As en_export_type = en_export_type.plaintext

    Private Sub tb_export_folder_TextChanged(sender As Object, e As EventArgs) Handles tb_export_folder.TextChanged
        ' The colour is only a hint while typing; Start checks again that the folder exists before
        ' exporting.
        If fs.FolderExists(tb_export_folder.Text) = True Then tb_export_folder.ForeColor = Color.Green Else tb_export_folder.ForeColor = Color.Red
    End Sub

    Private Sub frm_DB_export_Load(sender As Object, e As EventArgs) Handles Me.Load
        LL()
        _export_controls_set_state(True)
    End Sub

    Private Sub cb_Start_Click(sender As Object, e As EventArgs) Handles cb_Start.Click

        'set export method:
        If rb_export_originals.Checked = True Then Me.pen_export_type = en_export_type.original
        If rb_export_plaintext.Checked = True Then Me.pen_export_type = en_export_type.plaintext

        Me.b_AbortExport = False
        Me.s_export_fp = Me.tb_export_folder.Text
        If fs.fs_FolderExists(Me.s_export_fp, False) = False Then
            MsgBox(gts(358), MsgBoxStyle.Critical, gts(357))
            Exit Sub
        End If

        _export_controls_set_state(False)

        With Me.bw
            .WorkerSupportsCancellation = True
            .WorkerReportsProgress = True
            .RunWorkerAsync()
        End With
    End Sub
    ''' <summary>
    ''' Only sets the flag, so the file in progress still finishes and the loop stops before the
    ''' next one; disabling the button prevents repeated clicks.
    ''' </summary>
    Private Sub cb_Abort_Click(sender As Object, e As EventArgs) Handles cb_Abort.Click
        Me.b_AbortExport = True
        Me.cb_Abort.Enabled = False
    End Sub
    Public Sub _export_DB()
        Dim a_fa() As String = IO.Directory.GetFiles(gd.cls_PDAS_Settings.s_pdas_db_root & "\_documents_indexed", "*.*", IO.SearchOption.AllDirectories)
        ' An empty folder gives 0 here, and the loop then never runs, so the percentage below
        ' never divides by zero.
        Dim i_item_ct_max As Integer = a_fa.GetUpperBound(0) + 1
        Dim i_item_ct_cur As Integer = 0

        Me.i_ctr_export_ok_by_complete_ft = 0
        Me.i_ctr_export_ok_by_id = 0
        Me.i_ctr_export_failed = 0

        For Each s_fa As String In a_fa

            ' Leaving early still ends the worker without an error, so the completion handler
            ' reports the abort from this flag.
            If Me.b_AbortExport Then Exit Sub
            Dim s_fa_ft As String = fs.GetFileTitleFromFNP(s_fa) 'file title
            Dim s_fa_id As String = System.IO.Path.GetFileNameWithoutExtension(s_fa)
            Dim s_fa_ft_sql As String = CStr(gd.cls_DBM.cls_MySQL_indexer.sql_ExecuteScalar("SELECT s_doc_title FROM _documents_indexed WHERE id = '" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(s_fa_id) & "'"))
            ' An empty title from the query means the name falls back to the file id.
            Dim b_by_id As Boolean = (s_fa_ft_sql = "")
            If s_fa_ft_sql <> "" Then
                ' These counters record where the name came from, before any copy is tried; an
                ' item that then fails is taken off them again and counted under failures.
                Me.i_ctr_export_ok_by_complete_ft += 1
            Else
                Me.i_ctr_export_ok_by_id += 1
                s_fa_ft_sql = s_fa_id & ".txt"
            End If
            Dim s_7z_file_title As String = ""
            Try 'export was effectively done through using the 7z archiving tool.
                Dim s_fa_ext As String = System.IO.Path.GetExtension(s_fa)
                If s_fa_ext = ".7z" Then
                    'decompress:
                    Dim chz As New cls_7ZipIO.cls_7ZipIO
                    ' The first returned entry is treated as a file name inside the export folder,
                    ' and only that one is renamed.
                    Dim a_7z_filez As List(Of String) = chz._decompress_fa2folder(s_fa, Me.s_export_fp)
                    If a_7z_filez.Count >= 1 Then
                        s_7z_file_title = a_7z_filez(0)
                        Dim s_7z_fp_fin As String = Me.s_export_fp & "\" & s_fa_ft_sql
                        ' Rename fails when the target exists, so an earlier export of the same
                        ' title is deleted first, unless the extracted file already has that name.
                        If fs.fs_FileExists(s_7z_fp_fin, False) = True AndAlso Me.s_export_fp & "\" & s_7z_file_title <> s_7z_fp_fin Then Kill(s_7z_fp_fin)
                        If Me.s_export_fp & "\" & s_7z_file_title <> s_7z_fp_fin Then Rename(Me.s_export_fp & "\" & s_7z_file_title, s_7z_fp_fin)
                    End If
                Else 'export without the 7z program:
                    ' Both branches end in .txt: with title "Report" the copy is "Report.txt", and
                    ' without a title id "123" becomes "123" & ".txt" from above.
                    FileCopy(s_fa, Me.s_export_fp & "\" & s_fa_ft_sql & If(b_by_id, "", ".txt"))
                End If
            Catch ex As Exception
                ' Takes back the increment made before the copy, so each file lands in exactly one
                ' of the three counters.
                If b_by_id Then Me.i_ctr_export_ok_by_id -= 1 Else Me.i_ctr_export_ok_by_complete_ft -= 1
                Me.i_ctr_export_failed += 1
            End Try
            i_item_ct_cur += 1
            ' With 3 files, the steps give CInt(33.33)=33, CInt(66.67)=67 and then 100.
            Dim iper As Integer = CInt(i_item_ct_cur * 100 / i_item_ct_max)
            If iper > 100 Then iper = 100
            Me.bw.ReportProgress(iper)
            Application.DoEvents()
        Next
    End Sub

    Private Sub bw_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bw.ProgressChanged
        Me.pb_export_progress.Value = e.ProgressPercentage
        Me.lbl_ctr_success_by_ft.Text = gts(359) & " " & Me.i_ctr_export_ok_by_complete_ft
        Me.lbl_ctr_success_by_id_only.Text = gts(360) & " " & Me.i_ctr_export_ok_by_id
        Me.lbl_ctr_export_failures.Text = gts(361) & " " & Me.i_ctr_export_failed
        Application.DoEvents()
    End Sub

    Private Sub bw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        Me._export_DB()
    End Sub

    Private Sub bw_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        ' Sets the bar to full and refreshes the labels even after an abort or an error, so they
        ' show the final counts.
        Me.pb_export_progress.Value = 100
        Me.lbl_ctr_success_by_ft.Text = gts(359) & " " & Me.i_ctr_export_ok_by_complete_ft
        Me.lbl_ctr_success_by_id_only.Text = gts(360) & " " & Me.i_ctr_export_ok_by_id
        Me.lbl_ctr_export_failures.Text = gts(361) & " " & Me.i_ctr_export_failed
        If Me.b_AbortExport Then
            MsgBox(gts(363), MsgBoxStyle.Critical, gts(101))
        ElseIf e.Error IsNot Nothing Then
            ' The export threw (e.g. no indexed documents folder), so it did not finish.
            lex(e.Error)
            MsgBox(gts(363) & vbCrLf & e.Error.Message, MsgBoxStyle.Critical, gts(101))
        Else
            MsgBox(gts(362), MsgBoxStyle.Information, gts(101))
        End If
        _export_controls_set_state(True)
        ' Quotes are stripped from the path so that they cannot break the quoted argument given to
        ' explorer.
        Shell("explorer """ & Me.s_export_fp.Replace("""", "") & """", AppWinStyle.NormalFocus, False, -1)
    End Sub

    Public Sub _show_select_export_folder()
        Try
            Dim fbd As New Ookii.Dialogs.VistaFolderBrowserDialog
            With fbd
                ' The path and text box change only on OK; the text box change also triggers the
                ' green or red colouring.
                If .ShowDialog() = DialogResult.OK Then
                    Me.s_export_fp = .SelectedPath
                    Me.tb_export_folder.Text = Me.s_export_fp
                    Me.tb_export_folder.SelectionStart = Me.tb_export_folder.Text.Length
                End If
            End With
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Private Sub _export_controls_set_state(b_is_idle As Boolean)
        ' When idle, only Start can be clicked; while running, only Abort can.
        Me.cb_Abort.Enabled = Not b_is_idle
        Me.cb_Start.Enabled = b_is_idle
    End Sub

    Public Sub _choose_export_folder()
        Dim fd As New FolderBrowserDialog
        fd.ShowDialog(Me)
        ' Takes SelectedPath without checking what ShowDialog returned.
        s_export_fp = fd.SelectedPath
        Me.tb_export_folder.Text = s_export_fp
        Me.tb_export_folder.SelectionStart = Me.tb_export_folder.Text.Length
    End Sub

    Private Sub LL()
        Me.rb_export_plaintext.Text = gts(407)
        Me.rb_export_originals.Text = gts(408)
        Me.gb_ExportStats.Text = gts(409)
        ' The " ??" placeholders remain until the first progress report replaces the labels.
        Me.lbl_ctr_success_by_ft.Text = gts(410) & " ??"
        Me.lbl_ctr_success_by_id_only.Text = gts(411) & " ??"
        Me.lbl_ctr_export_failures.Text = gts(412) & " ??"

        Me.Text = gts(364)
        Me.lbl_Folder_lbl.Text = gts(365)
        Me.lbl_progress.Text = gts(366)
        ' This second assignment overrides the group box caption set above.
        Me.gb_ExportStats.Text = gts(367)
        Me.cb_Start.Text = gts(371)
        Me.cb_Abort.Text = gts(372)
    End Sub
End Class
