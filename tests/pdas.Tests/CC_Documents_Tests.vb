Imports System.IO
Imports Xunit

''' <summary>
''' The document jobs of the control centre behind the check: fast import, search and paging,
''' open / export / delete, database export and the text extraction test, each started through its
''' own control.
''' </summary>
Public Class CC_Documents_Tests
    Implements IDisposable

    ''' <summary>
    ''' Drives the control centre's document jobs end to end through their buttons, then checks the
    ''' results in the database, the indexed-documents folder, message boxes and the log of started
    ''' commands. Each test sets up a folder with BehindTheCheck and opens the centre on the
    ''' document tab through ShowCC with a MsgBoxAnswerer, plus a DialogAnswerer where a file or
    ''' folder is picked. Answers are queued before the click that asks for them, and each test ends
    ''' with CloseForms. Index fills the store directly so searches have known rows, and Rows,
    ''' Stored and Scalar read back what the jobs left. F holds the project's default form
    ''' instances, so a form reset to Nothing is created anew the next time it is read.
    ''' </summary>
    Private Shared ReadOnly F As pdas.My.MyProject.MyForms = pdas.My.MyProject.Forms

    ''' <summary>The control centre freshly shown on the test database, its first status box answered, on the document tab.</summary>
    Private Function ShowCC(ByVal ans As MsgBoxAnswerer) As frm_CC
        CloseCC()
        ' The count before Show is the baseline: the wait ends once the centre's first status box
        ' has been answered and the count has grown, or after 3000 ms.
        Dim n As Integer = ans.Seen.Count
        F.frm_CC.Show()
        PumpUntil(Function() ans.Seen.Count > n, 3000)
        ' Index 1 is the document tab. The search tests also move from 0 to 1 to make it search
        ' again.
        F.frm_CC.tc_ControlPanels.SelectedIndex = 1
        Return F.frm_CC
    End Function

    ''' <summary>
    ''' xUnit calls this after each test of the class, including one that failed before reaching its
    ''' CloseForms.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseCC()
    End Sub

    ''' <summary>Files under a new folder of s_dir: name, text.</summary>
    Private Function MakeFiles(ByVal s_dir As String, ParamArray sa As String()) As String
        ' The folder is "in" plus the first six hex digits of a new GUID, so repeated calls under
        ' one s_dir get distinct folders; the path returned is absolute.
        Dim s_fp As String = Directory.CreateDirectory(Path.Combine(s_dir, "in" & Guid.NewGuid.ToString("N").Substring(0, 6))).FullName
        ' sa holds name/text pairs and must have an even length: ("a.txt", "x", "sub/b.txt", "y")
        ' runs i = 0 and 2, writing a.txt and sub/b.txt. With no pairs only the empty folder is
        ' made.
        For i As Integer = 0 To sa.Length - 1 Step 2
            ' A name may include a sub-folder, such as sub/b.txt, so its parent is created first;
            ' CreateDirectory does nothing if the folder exists.
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(s_fp, sa(i))))
            File.WriteAllText(Path.Combine(s_fp, sa(i)), sa(i + 1))
        Next
        Return s_fp
    End Function

    ''' <summary>Waits until a host stand-in (started without waiting) has logged the line.</summary>
    Private Function StubLogHas(ByVal s_dir As String, ByVal s_line As String) As Boolean
        Dim s_fnp As String = Path.Combine(s_dir, "stubs.log")
        ' Each poll re-reads the whole log, because the line only appears once the started process
        ' has run. Contains matches a substring; the wait gives up with False after 5000 ms.
        Return PumpUntil(Function() File.Exists(s_fnp) AndAlso File.ReadAllText(s_fnp).Contains(s_line), 5000)
    End Function

    ''' <summary>Stores each named text with the indexer, as an import would; returns their ids.</summary>
    Private Function Index(ParamArray sa_titles As String()) As Integer()
        ' Each title becomes a document with the text "The text of <title> for the store.", the
        ' string the export tests read back. A new indexer stores each one, and its id is read
        ' from i_indexed_id afterwards, so ids come back in title order.
        Return sa_titles.Select(Function(s_title)
                                    Dim d As New cls_pdas_shared.cls_Document With {.s_Title = s_title, .s_PlainText = "The text of " & s_title & " for the store."}
                                    Call New cls_pdas_Indexer2.Cls_pdas_Indexer2()._index_document(d, gd.cls_DBM.cls_MySQL_indexer, gd.cls_PDAS_Settings)
                                    Return d.i_indexed_id
                                End Function).ToArray
    End Function

    ''' <summary>
    ''' Column 2 of each row holds the title that the tests compare; column 0, the item's own Text,
    ''' holds the id.
    ''' </summary>
    Private Function Rows(ByVal cc As frm_CC) As String()
        Return cc.lv_SearchedDocs.lv.Items.Cast(Of ListViewItem).Select(Function(li) li.SubItems(2).Text).ToArray
    End Function

    ''' <summary>Rows and hashes stored for the id, and whether its text file is there.</summary>
    Private Function Stored(ByVal i_id As Integer) As String
        ' Builds one SELECT adding the counts from the 100 tables _cindex_0 to _cindex_99, so a
        ' hash row for the id in any of them makes the sum positive.
        Dim s_hashes As String = String.Join(" + ", Enumerable.Range(0, 100).Select(Function(i) "(SELECT COUNT(*) FROM _cindex_" & i & " WHERE i_doc_id = " & i_id & ")"))
        Return Scalar("SELECT COUNT(*) FROM _documents_indexed WHERE id = " & i_id).ToString & " " & (CInt(Scalar("SELECT " & s_hashes)) > 0).ToString &
            " " & File.Exists(Path.Combine(gd.cls_PDAS_Settings.s_fp_indexed_documents, i_id & ".txt"))
    End Function

    Private Function Scalar(ByVal s_sql As String) As Object
        ' Runs one query on the management connection. Callers convert the result with CInt or
        ' compare it as a string.
        Return gd.cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_sql)
    End Function

    ''' <summary>Closes the forms the jobs opened and removes the test folder.</summary>
    Private Sub CloseForms(ByVal s_dir As String)
        CloseCC()
        With F
            ' Setting a default form to Nothing makes the next test get a new instance instead of
            ' the one this test used.
            .frm_FastImportWizard = Nothing
            .frm_DB_export = Nothing
            .frm_PEValidator = Nothing
            .frm_Reg = Nothing
        End With
        ' The current folder is moved to the temp folder first, so it does not lie inside the tree
        ' that is deleted recursively.
        ChDir(Path.GetTempPath)
        Directory.Delete(s_dir, True)
    End Sub

    <Fact>
    Public Sub Fast_import_stops_on_Stop_then_stores_the_folder_and_its_sub_folders_with_the_log_tools()
        Dim s_dir As String = BehindTheCheck()
        ' Two text files, one of them in a sub-folder, and c.bin, which the import fails on: the
        ' later counts expect 2 stored and 1 error.
        Dim s_in As String = MakeFiles(s_dir, "a.txt", "The first text for the import.", "sub/b.txt", "Another text in a sub-folder.", "c.bin", "x")
        Dim s_out As String = Directory.CreateDirectory(Path.Combine(s_dir, "failed")).FullName
        Dim s_list As String = Path.Combine(s_dir, "failed_files_list.txt")
        Using ans As New MsgBoxAnswerer With {.Echo = True}, dlg As New DialogAnswerer
            ' The folder dialog shown by the import button returns s_in as the folder to import.
            dlg.Answer(s_in)
            ShowCC(ans).cb_ImportDocuments.PerformClick()
            With F.frm_FastImportWizard
                Assert.True(.cb_StartFastImport.Enabled)
                ' Start, and Stop at once: the worker stops before its first file.
                .cb_StartFastImport.PerformClick()
                .cb_StartFastImport.PerformClick()
                ' Waits up to 20 s for the gts(387) box that the stop leads to; by then no row may
                ' be stored.
                Assert.True(PumpUntil(Function() ans.Seen.Any(Function(t) t.Item2 = gts(387)), 20000))
                Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM _documents_indexed")))
                ' The third click starts a full run. While it runs, b_maint_mode reads "true", and
                ' after the gts(386) box it reads "false" again.
                .cb_StartFastImport.PerformClick()
                Assert.Equal("true", Scalar("SELECT s_value FROM _variables WHERE s_name = 'b_maint_mode'"))
                Assert.True(PumpUntil(Function() ans.Seen.Any(Function(t) t.Item2 = gts(386)), 20000))
                Assert.Equal("false", Scalar("SELECT s_value FROM _variables WHERE s_name = 'b_maint_mode'"))
                ' Only a.txt and sub/b.txt are stored: two rows and two files, OK 2, errors 1, and
                ' the progress bar at 100.
                Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM _documents_indexed")))
                Assert.Equal(2, Directory.GetFiles(gd.cls_PDAS_Settings.s_fp_indexed_documents).Length)
                Assert.Equal({"2", "1", "100"}, {.tb_FilesOk.Text, .tb_FilesError.Text, CStr(.pb_PreprocessingProgress.Value)})
                ' The form's log names b.txt from the sub-folder, and the settings file records
                ' the import folder. The log in the temp folder names the failed c.bin and gives
                ' the OK count after the lbl_OKs caption.
                Assert.Contains(gts(396) & " b.txt", String.Join(vbLf, .lb_Log.Items.Cast(Of String)))
                Assert.Contains(s_in, File.ReadAllText(Path.Combine(s_dir, "pdas_settings.xml")))
                Dim s_log As String = File.ReadAllText(Path.Combine(Path.GetTempPath, "pdas_import_log.txt"))
                Assert.Contains(gts(397) & " c.bin", s_log)
                Assert.Contains(.lbl_OKs.Text & "2", s_log)
                ' The log tools: open the import log, copy the failed files, save their list.
                .cb_open_import_log.PerformClick()
                ' The next dialog answer is the folder to copy the failed files to. The one after
                ' is the path of their list, which holds the full path of c.bin followed by CRLF.
                dlg.Answer(s_out)
                .cb_CopyFailedFilesToFolder.PerformClick()
                Assert.True(File.Exists(Path.Combine(s_out, "c.bin")))
                dlg.Answer(s_list)
                .cb_SaveFailedFilesList.PerformClick()
                Assert.Equal(Path.Combine(s_in, "c.bin") & vbCrLf, File.ReadAllText(s_list))
                ' The log opener and the list opener spell the editor with different case, so each
                ' logged line is matched exactly as written.
                Assert.True(StubLogHas(s_dir, "notepad.exe " & GetTemp() & "\pdas_import_log.txt"))
                Assert.True(StubLogHas(s_dir, "Notepad.exe " & s_list))
                ' The import log lies in the shared temp folder, not under s_dir, so it is removed
                ' here by hand.
                File.Delete(Path.Combine(Path.GetTempPath, "pdas_import_log.txt"))
            End With
        End Using
        CloseForms(s_dir)
    End Sub

    <Fact>
    Public Sub Fast_import_copies_the_other_failed_files_when_one_is_gone_and_reports_an_import_that_could_not_run_as_aborted()
        Dim s_dir As String = BehindTheCheck()
        ' Both files are .bin, so both fail and become the two entries of lb_FailedDocs.
        Dim s_in As String = MakeFiles(s_dir, "c.bin", "x", "d.bin", "y")
        Dim s_out As String = Directory.CreateDirectory(Path.Combine(s_dir, "failed")).FullName
        Using ans As New MsgBoxAnswerer With {.Echo = True}, dlg As New DialogAnswerer
            dlg.Answer(s_in)
            ShowCC(ans).cb_ImportDocuments.PerformClick()
            With F.frm_FastImportWizard
                .cb_StartFastImport.PerformClick()
                Assert.True(PumpUntil(Function() ans.Seen.Any(Function(t) t.Item2 = gts(386)), 20000))
                ' The first failed file is gone before the copy: the second is copied all the same.
                File.Delete(CStr(.lb_FailedDocs.Items(0)))
                dlg.Answer(s_out)
                .cb_CopyFailedFilesToFolder.PerformClick()
                ' Only the second failed file's name is in the target folder, and the last box is
                ' gts(345).
                Assert.Equal({Path.GetFileName(CStr(.lb_FailedDocs.Items(1)))}, Directory.GetFiles(s_out).Select(Function(f) Path.GetFileName(f)))
                Assert.Equal(gts(345), ans.Seen.Last.Item2)
                ' The worker cannot reach the database: the import is reported as aborted, with the error.
                gd.cls_PDAS_Settings.s_DB_connection_string &= ";password=wrong"
                Dim n As Integer = ans.Seen.Count
                .cb_StartFastImport.PerformClick()
                Assert.True(PumpUntil(Function() ans.Seen.Count > n, 20000))
                Assert.StartsWith(gts(387) & vbCrLf, ans.Seen.Last.Item2)
                Assert.True(.cb_StartFastImport.Enabled)
                Assert.Equal("false", Scalar("SELECT s_value FROM _variables WHERE s_name = 'b_maint_mode'"))
            End With
        End Using
        CloseForms(s_dir)
    End Sub

    <Fact>
    Public Sub Fast_import_over_the_capacity_is_refused_and_OK_opens_the_upgrade()
        Dim s_dir As String = BehindTheCheck()
        ' An empty input folder. The loop writes capacity + 1 files, 0.txt to <capacity>.txt,
        ' which is one over the limit: 1001 against 1000 in the expected box.
        Dim s_in As String = MakeFiles(s_dir)
        For i As Integer = 0 To gd_registration._get_pdas_capacity
            File.WriteAllText(Path.Combine(s_in, i & ".txt"), "text " & i)
        Next
        Using ans As New MsgBoxAnswerer With {.Echo = True}, dlg As New DialogAnswerer
            dlg.Answer(s_in)
            ShowCC(ans).cb_ImportDocuments.PerformClick()
            ' OK is queued before the click, so it answers the refusal box. That opens the upgrade
            ' page and the registration form and hides the wizard, and nothing is imported.
            ans.Answer(DialogResult.OK)
            F.frm_FastImportWizard.cb_StartFastImport.PerformClick()
            Assert.Equal(Tuple.Create(gts(475), gts(471) & "1001" & gts(472) & "1000" & gts(473) & "1000" & gts(474)), ans.Seen.Last)
            ' The upgrade page is gts(88) with current_subscription=0 as its query.
            Assert.True(StubLogHas(s_dir, "xdg-open " & gts(88) & "?current_subscription=0"))
            Assert.True(F.frm_Reg.Visible)
            Assert.False(F.frm_FastImportWizard.Visible)
            Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM _documents_indexed")))
        End Using
        CloseForms(s_dir)
    End Sub

    <Fact>
    Public Sub Search_on_the_document_tab_by_title_id_and_date_pages_and_Ctrl_A_selects_all()
        Dim s_dir As String = BehindTheCheck()
        Using ans As New MsgBoxAnswerer With {.Echo = True}
            Dim cc As frm_CC = ShowCC(ans)
            ' The rows are stored after the centre is shown, so the tab is left and re-entered to
            ' run the search that lists them.
            Dim ids() As Integer = Index("alpha.txt", "beta.txt", "gamma.txt")
            ' Selecting the document tab searches ("*", the first page of 100).
            cc.tc_ControlPanels.SelectedIndex = 0
            cc.tc_ControlPanels.SelectedIndex = 1
            Assert.Equal({"alpha.txt", "beta.txt", "gamma.txt"}, Rows(cc))
            ' The result text is the match count, gts(166), the count again and gts(246); here 3
            ' and 3.
            Assert.Equal("3" & gts(166) & "3" & gts(246), cc.tb_SearchResult.Text)
            ' With 2 per page, 3 hits make two pages: alpha and beta, then gamma alone. Next is
            ' off on the last page and Previous is off on the first.
            cc.cb_ShowRcordsMax.Text = "2"
            cc.cb_Search.PerformClick()
            Assert.Equal({"alpha.txt", "beta.txt"}, Rows(cc))
            cc.cb_Next.PerformClick()
            Assert.Equal({"gamma.txt"}, Rows(cc))
            Assert.False(cc.cb_Next.Enabled)
            cc.cb_Previous.PerformClick()
            Assert.Equal({"alpha.txt", "beta.txt"}, Rows(cc))
            Assert.False(cc.cb_Previous.Enabled)
            ' The title search matches part of a title: "bet" finds beta.txt.
            cc.tb_DocTitle.Text = "bet"
            cc.cb_Search.PerformClick()
            Assert.Equal({"beta.txt"}, Rows(cc))
            cc.rb_ByID.Checked = True
            ' Searching by ID takes the number typed in tb_DB_id, and the matching row's first
            ' column shows that id.
            cc.tb_DB_id.Text = ids(2).ToString
            cc.cb_Search.PerformClick()
            Assert.Equal({"gamma.txt"}, Rows(cc))
            Assert.Equal(ids(2).ToString, cc.lv_SearchedDocs.lv.Items(0).Text)
            cc.rb_ByDate.Checked = True
            ' Choosing by date turns off the title and id boxes and turns on the date picker.
            Assert.Equal({False, False, True}, {cc.tb_DocTitle.Enabled, cc.tb_DB_id.Enabled, cc.dp_from.Enabled})
            ' From tomorrow to the day after there are no rows, which gives gts(165). From today
            ' it finds all three, and the page of 2 shows alpha and beta.
            cc.dp_from.Value = Today.AddDays(1)
            cc.dp_to.Value = Today.AddDays(2)
            cc.cb_Search.PerformClick()
            Assert.Equal(gts(165), cc.tb_SearchResult.Text)
            cc.dp_from.Value = Today
            cc.cb_Search.PerformClick()
            Assert.Equal({"alpha.txt", "beta.txt"}, Rows(cc))
            ' Ctrl+A as the form sees it first (KeyPreview): its KeyDown.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cc, {New KeyEventArgs(Keys.Control Or Keys.A)})
            Assert.Equal(2, cc.lv_SearchedDocs.lv.SelectedItems.Count)
        End Using
        CloseForms(s_dir)
    End Sub

    <Fact>
    Public Sub Search_counts_only_its_matches_finds_a_day_s_documents_from_that_day_to_that_day_and_goes_on_after_an_unreadable_row()
        Dim s_dir As String = BehindTheCheck()
        Using ans As New MsgBoxAnswerer With {.Echo = True}
            Dim cc As frm_CC = ShowCC(ans)
            Index("alpha.txt", "beta.txt", "gamma.txt")
            ' One match for "gam" with 2 per page: the count reads 1 and 1 and Next stays off, so
            ' the count is of matches, not of all rows.
            cc.cb_ShowRcordsMax.Text = "2"
            cc.tb_DocTitle.Text = "gam"
            cc.cb_Search.PerformClick()
            Assert.Equal("1" & gts(166) & "1" & gts(246), cc.tb_SearchResult.Text)
            Assert.False(cc.cb_Next.Enabled)
            cc.rb_ByDate.Checked = True
            ' A range from today to today still finds today's rows, so a single-day range includes
            ' that day.
            cc.dp_from.Value = Today
            cc.dp_to.Value = Today
            cc.cb_Search.PerformClick()
            Assert.Equal({"alpha.txt", "beta.txt"}, Rows(cc))
            ' A row whose date cannot be read (a zero date) ends that search; the next one works.
            SqlRun("INSERT INTO _documents_indexed (s_doc_title, d_dt_queued) VALUES ('zero.txt', '0000-00-00 00:00:00')")
            cc.rb_ByName.Checked = True
            cc.tb_DocTitle.Text = "zero"
            cc.cb_Search.PerformClick()
            cc.tb_DocTitle.Text = "bet"
            cc.cb_Search.PerformClick()
            Assert.Equal({"beta.txt"}, Rows(cc))
        End Using
        CloseForms(s_dir)
    End Sub

    <Fact>
    Public Sub Open_export_and_delete_the_selected_and_the_searched_documents()
        Dim s_dir As String = BehindTheCheck()
        Dim s_export As String = Path.Combine(s_dir, "exported.txt")
        Using ans As New MsgBoxAnswerer With {.Echo = True}, dlg As New DialogAnswerer
            Dim cc As frm_CC = ShowCC(ans)
            Dim ids() As Integer = Index("alpha.txt", "beta.txt", "gamma.txt")
            ' Nothing is selected yet, so Open shows gts(503).
            cc.cb_Search.PerformClick()
            cc.cb_OpenSelected.PerformClick()
            Assert.Equal(gts(503), ans.Seen.Last.Item2)
            ' Items(1) is beta.txt, the second row of the list in title order.
            Dim li As ListViewItem = cc.lv_SearchedDocs.lv.Items(1)
            li.Selected = True
            ' Open finds beta's stored text (no box) and hands it to Process.Start, which Mono refuses ("Access denied").
            Dim n As Integer = ans.Seen.Count
            cc.cb_OpenSelected.PerformClick()
            Assert.Equal(n, ans.Seen.Count)
            ' Export: the button stays disabled (designer), so its handler is called.
            dlg.Answer(s_export)
            ' cb_ExportSelected_Click is private to the form, so it is found with NonPublic and
            ' called with the button as sender. It writes beta's stored text to the path queued in
            ' the dialog.
            GetType(frm_CC).GetMethod("cb_ExportSelected_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cc, {cc.cb_ExportSelected, EventArgs.Empty})
            Assert.Equal("The text of beta.txt for the store.", File.ReadAllText(s_export))
            ' OK answers the delete confirmation. The result box is gts(108); beta loses its row,
            ' hashes and file while alpha keeps all three, and the list drops beta.
            ans.Answer(DialogResult.OK)
            cc.cb_DeleteSelected.PerformClick()
            Assert.Equal(gts(108), ans.Seen.Last.Item2)
            Assert.Equal({"0 False False", "1 True True"}, {Stored(ids(1)), Stored(ids(0))})
            Assert.Equal({"alpha.txt", "gamma.txt"}, Rows(cc))
            cc.tb_DocTitle.Text = "gam"
            cc.cb_Search.PerformClick()
            ans.Answer(DialogResult.OK)
            ' Deleting the searched documents removes every row of the current search, here gamma
            ' alone; the box starts with the count 1.
            cc.cb_DeleteSearched.PerformClick()
            Assert.Equal("1 " & gts(354), ans.Seen.Last.Item2)
            Assert.Equal({"0 False False", "1 True True"}, {Stored(ids(2)), Stored(ids(0))})
        End Using
        CloseForms(s_dir)
    End Sub

    <Fact>
    Public Sub Database_export_copies_each_stored_text_under_its_title_and_opens_the_folder()
        Dim s_dir As String = BehindTheCheck()
        Dim s_out As String = Directory.CreateDirectory(Path.Combine(s_dir, "export")).FullName
        Using ans As New MsgBoxAnswerer With {.Echo = True}, dlg As New DialogAnswerer
            Dim cc As frm_CC = ShowCC(ans)
            Dim i_gamma As Integer = Index("alpha.txt", "beta.txt", "gamma.txt")(2)
            ' notes.txt has no row in the table. The export still writes it under its own name and
            ' counts it as found by id only.
            File.WriteAllText(Path.Combine(gd.cls_PDAS_Settings.s_fp_indexed_documents, "notes.txt"), "no row")
            ' gamma as older storage keeps it: a .7z holding its text (made with 7-Zip; data/gamma.7z).
            File.Delete(Path.Combine(gd.cls_PDAS_Settings.s_fp_indexed_documents, i_gamma & ".txt"))
            ' The archive is copied from the test output's data folder as <id>.7z in place of
            ' <id>.txt, and the export writes the text it holds.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "gamma.7z"), Path.Combine(gd.cls_PDAS_Settings.s_fp_indexed_documents, i_gamma & ".7z"))
            ' The dialog returns a folder that does not exist, so the first Start shows gts(358).
            ' Once the real folder is typed in, Start runs until the gts(362) box.
            dlg.Answer(Path.Combine(s_dir, "missing"))
            cc.cb_ExportDB_plaintexts.PerformClick()
            With F.frm_DB_export
                .cb_Start.PerformClick()
                Assert.Equal(gts(358), ans.Seen.Last.Item2)
                .tb_export_folder.Text = s_out
                .cb_Start.PerformClick()
                Assert.True(PumpUntil(Function() ans.Seen.Last.Item2 = gts(362), 10000))
                ' Alpha and beta are written as their title plus .txt. The counters read 3 found
                ' by title, 1 found by id only (notes.txt) and 0 failures.
                Assert.Equal({"alpha.txt.txt", "beta.txt.txt", "gamma.txt", "notes.txt"}, Directory.GetFiles(s_out).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
                Assert.Equal("The text of beta.txt for the store.", File.ReadAllText(Path.Combine(s_out, "beta.txt.txt")))
                Assert.Equal("Packed text of gamma.", File.ReadAllText(Path.Combine(s_out, "gamma.txt")))
                Assert.Equal({gts(359) & " 3", gts(360) & " 1", gts(361) & " 0"}, {.lbl_ctr_success_by_ft.Text, .lbl_ctr_success_by_id_only.Text, .lbl_ctr_export_failures.Text})
            End With
            ' After the export, its folder is opened, which shows as a line in the
            ' started-commands log.
            Assert.True(StubLogHas(s_dir, "explorer " & s_out))
        End Using
        CloseForms(s_dir)
    End Sub

    <Fact>
    Public Sub Database_export_keeps_an_unpacked_text_already_under_its_name_and_reports_a_missing_store_as_aborted()
        Dim s_dir As String = BehindTheCheck()
        Dim s_out As String = Directory.CreateDirectory(Path.Combine(s_dir, "export")).FullName
        Using ans As New MsgBoxAnswerer With {.Echo = True}, dlg As New DialogAnswerer
            Dim cc As frm_CC = ShowCC(ans)
            ' A stored .7z with no row: it is named by its id, 3.txt, the name of the text it holds.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "gamma.7z"), Path.Combine(gd.cls_PDAS_Settings.s_fp_indexed_documents, "3.7z"))
            ' The dialog returns the existing export folder, so the first Start runs straight
            ' away.
            dlg.Answer(s_out)
            cc.cb_ExportDB_plaintexts.PerformClick()
            With F.frm_DB_export
                .cb_Start.PerformClick()
                Assert.True(PumpUntil(Function() ans.Seen.Last.Item2 = gts(362), 10000))
                Assert.Equal("Packed text of gamma.", File.ReadAllText(Path.Combine(s_out, "3.txt")))
                ' Deleting the whole indexed-documents folder makes the next run fail. Its box
                ' starts with gts(363) and CRLF, and Start is enabled again.
                Directory.Delete(gd.cls_PDAS_Settings.s_fp_indexed_documents, True)
                Dim n As Integer = ans.Seen.Count
                .cb_Start.PerformClick()
                Assert.True(PumpUntil(Function() ans.Seen.Count > n, 10000))
                Assert.StartsWith(gts(363) & vbCrLf, ans.Seen.Last.Item2)
                Assert.True(.cb_Start.Enabled)
            End With
        End Using
        CloseForms(s_dir)
    End Sub

    <Fact>
    Public Sub Text_extraction_test_shows_the_text_the_engine_and_the_result_code()
        Dim s_dir As String = BehindTheCheck()
        Dim s_fnp As String = Path.Combine(MakeFiles(s_dir, "t.txt", "Text to extract."), "t.txt")
        Using ans As New MsgBoxAnswerer With {.Echo = True}, dlg As New DialogAnswerer
            ShowCC(ans).cb_ImportDocuments.PerformClick()
            ' The manual test button lies on the tp_TTEconfig tab, which is selected first; the
            ' file dialog then returns t.txt.
            F.frm_FastImportWizard.tc_FastImport.SelectedTab = F.frm_FastImportWizard.tp_TTEconfig
            dlg.Answer(s_fnp)
            F.frm_FastImportWizard.cb_ManualTETest.PerformClick()
            With F.frm_PEValidator
                Assert.True(.Visible)
                ' The validator shows the extracted text, the engine name after gts(454) and the
                ' result code after gts(455).
                Assert.Equal({"Text to extract.", gts(454) & " plain_text", gts(455) & " rc_Document_Converted_OK"}, {.tb_Text.Text, .lbl_TEE.Text, .lbl_TE_result_code.Text})
                .cb_Done.PerformClick()
                Assert.False(.Visible)
            End With
        End Using
        CloseForms(s_dir)
    End Sub
End Class
