<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_FastImportWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_FastImportWizard))
        Me.lbl_BaseImportFolder = New System.Windows.Forms.Label()
        Me.tb_FastImportFolder = New System.Windows.Forms.TextBox()
        Me.cb_SelectImportFolder = New System.Windows.Forms.Button()
        Me.cb_StartFastImport = New System.Windows.Forms.Button()
        Me.pb_PreprocessingProgress = New System.Windows.Forms.ProgressBar()
        Me.lbl_TextExtractionProgress = New System.Windows.Forms.Label()
        Me.fbd_Main = New System.Windows.Forms.FolderBrowserDialog()
        Me.lbl_ETA = New System.Windows.Forms.Label()
        Me.gb_Stats = New System.Windows.Forms.GroupBox()
        Me.lbl_speed_MBPM = New System.Windows.Forms.Label()
        Me.tc_FastImport = New System.Windows.Forms.TabControl()
        Me.tp_logs = New System.Windows.Forms.TabPage()
        Me.lbl_FailedDocsList = New System.Windows.Forms.Label()
        Me.cb_open_import_log = New System.Windows.Forms.Button()
        Me.lb_FastImportSuccessRatio = New System.Windows.Forms.Label()
        Me.cb_SaveFailedFilesList = New System.Windows.Forms.Button()
        Me.tb_FastImportSuccessRatio = New System.Windows.Forms.TextBox()
        Me.cb_CopyFailedFilesToFolder = New System.Windows.Forms.Button()
        Me.cb_ErrorCodesHelp = New System.Windows.Forms.Button()
        Me.lb_FailedDocs = New System.Windows.Forms.ListBox()
        Me.lb_Log = New System.Windows.Forms.ListBox()
        Me.lbl_fi_OperationLog = New System.Windows.Forms.Label()
        Me.lbl_ErrorLog = New System.Windows.Forms.Label()
        Me.tp_TTEconfig = New System.Windows.Forms.TabPage()
        Me.cb_ManualTETest = New DevComponents.DotNetBar.ButtonX()
        Me.cb_DocManagerTEEHelp = New System.Windows.Forms.Button()
        Me.tb_speed_MBPM = New System.Windows.Forms.TextBox()
        Me.lbl_speed_GBPM = New System.Windows.Forms.Label()
        Me.tb_speed_GBPM = New System.Windows.Forms.TextBox()
        Me.lbl_ElapsedTime = New System.Windows.Forms.Label()
        Me.tb_ElapsedTime = New System.Windows.Forms.TextBox()
        Me.lbl_Speed = New System.Windows.Forms.Label()
        Me.tb_Speed = New System.Windows.Forms.TextBox()
        Me.lbl_OKs = New System.Windows.Forms.Label()
        Me.tb_FilesOk = New System.Windows.Forms.TextBox()
        Me.lbl_Errors = New System.Windows.Forms.Label()
        Me.tb_FilesError = New System.Windows.Forms.TextBox()
        Me.tb_FilesCount = New System.Windows.Forms.TextBox()
        Me.tb_ETA = New System.Windows.Forms.TextBox()
        Me.lbl_FilesCount = New System.Windows.Forms.Label()
        Me.pb_FastImport = New System.Windows.Forms.PictureBox()
        Me.ss_Status = New System.Windows.Forms.StatusStrip()
        Me.tts_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.gb_Stats.SuspendLayout()
        Me.tc_FastImport.SuspendLayout()
        Me.tp_logs.SuspendLayout()
        Me.tp_TTEconfig.SuspendLayout()
        CType(Me.pb_FastImport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ss_Status.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_BaseImportFolder
        '
        Me.lbl_BaseImportFolder.AutoSize = True
        Me.lbl_BaseImportFolder.Location = New System.Drawing.Point(180, 13)
        Me.lbl_BaseImportFolder.Name = "lbl_BaseImportFolder"
        Me.lbl_BaseImportFolder.Size = New System.Drawing.Size(100, 13)
        Me.lbl_BaseImportFolder.TabIndex = 0
        Me.lbl_BaseImportFolder.Text = "[Import from Folder:]"
        '
        'tb_FastImportFolder
        '
        Me.tb_FastImportFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_FastImportFolder.Location = New System.Drawing.Point(180, 34)
        Me.tb_FastImportFolder.Name = "tb_FastImportFolder"
        Me.tb_FastImportFolder.Size = New System.Drawing.Size(405, 20)
        Me.tb_FastImportFolder.TabIndex = 1
        '
        'cb_SelectImportFolder
        '
        Me.cb_SelectImportFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_SelectImportFolder.Image = CType(resources.GetObject("cb_SelectImportFolder.Image"), System.Drawing.Image)
        Me.cb_SelectImportFolder.Location = New System.Drawing.Point(591, 14)
        Me.cb_SelectImportFolder.Name = "cb_SelectImportFolder"
        Me.cb_SelectImportFolder.Size = New System.Drawing.Size(240, 43)
        Me.cb_SelectImportFolder.TabIndex = 59
        Me.cb_SelectImportFolder.Text = " [Select Import Folder]  "
        Me.cb_SelectImportFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_SelectImportFolder.UseVisualStyleBackColor = True
        '
        'cb_StartFastImport
        '
        Me.cb_StartFastImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_StartFastImport.Enabled = False
        Me.cb_StartFastImport.Image = CType(resources.GetObject("cb_StartFastImport.Image"), System.Drawing.Image)
        Me.cb_StartFastImport.Location = New System.Drawing.Point(591, 59)
        Me.cb_StartFastImport.Name = "cb_StartFastImport"
        Me.cb_StartFastImport.Size = New System.Drawing.Size(240, 43)
        Me.cb_StartFastImport.TabIndex = 60
        Me.cb_StartFastImport.Text = " [Start Fast Import]      "
        Me.cb_StartFastImport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_StartFastImport.UseVisualStyleBackColor = True
        '
        'pb_PreprocessingProgress
        '
        Me.pb_PreprocessingProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb_PreprocessingProgress.Location = New System.Drawing.Point(180, 78)
        Me.pb_PreprocessingProgress.Name = "pb_PreprocessingProgress"
        Me.pb_PreprocessingProgress.Size = New System.Drawing.Size(405, 23)
        Me.pb_PreprocessingProgress.TabIndex = 61
        '
        'lbl_TextExtractionProgress
        '
        Me.lbl_TextExtractionProgress.AutoSize = True
        Me.lbl_TextExtractionProgress.Location = New System.Drawing.Point(180, 59)
        Me.lbl_TextExtractionProgress.Name = "lbl_TextExtractionProgress"
        Me.lbl_TextExtractionProgress.Size = New System.Drawing.Size(127, 13)
        Me.lbl_TextExtractionProgress.TabIndex = 62
        Me.lbl_TextExtractionProgress.Text = "[Preprocessing Progress:]"
        '
        'lbl_ETA
        '
        Me.lbl_ETA.AutoSize = True
        Me.lbl_ETA.Location = New System.Drawing.Point(6, 25)
        Me.lbl_ETA.Name = "lbl_ETA"
        Me.lbl_ETA.Size = New System.Drawing.Size(37, 13)
        Me.lbl_ETA.TabIndex = 63
        Me.lbl_ETA.Text = "[ETA:]"
        Me.lbl_ETA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gb_Stats
        '
        Me.gb_Stats.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gb_Stats.Controls.Add(Me.lbl_speed_MBPM)
        Me.gb_Stats.Controls.Add(Me.tc_FastImport)
        Me.gb_Stats.Controls.Add(Me.tb_speed_MBPM)
        Me.gb_Stats.Controls.Add(Me.lbl_speed_GBPM)
        Me.gb_Stats.Controls.Add(Me.tb_speed_GBPM)
        Me.gb_Stats.Controls.Add(Me.lbl_ElapsedTime)
        Me.gb_Stats.Controls.Add(Me.tb_ElapsedTime)
        Me.gb_Stats.Controls.Add(Me.lbl_Speed)
        Me.gb_Stats.Controls.Add(Me.tb_Speed)
        Me.gb_Stats.Controls.Add(Me.lbl_OKs)
        Me.gb_Stats.Controls.Add(Me.tb_FilesOk)
        Me.gb_Stats.Controls.Add(Me.lbl_Errors)
        Me.gb_Stats.Controls.Add(Me.tb_FilesError)
        Me.gb_Stats.Controls.Add(Me.tb_FilesCount)
        Me.gb_Stats.Controls.Add(Me.tb_ETA)
        Me.gb_Stats.Controls.Add(Me.lbl_FilesCount)
        Me.gb_Stats.Controls.Add(Me.lbl_ETA)
        Me.gb_Stats.Location = New System.Drawing.Point(5, 107)
        Me.gb_Stats.Name = "gb_Stats"
        Me.gb_Stats.Size = New System.Drawing.Size(831, 588)
        Me.gb_Stats.TabIndex = 65
        Me.gb_Stats.TabStop = False
        Me.gb_Stats.Text = "[Import details and statistics:]"
        '
        'lbl_speed_MBPM
        '
        Me.lbl_speed_MBPM.AutoSize = True
        Me.lbl_speed_MBPM.Location = New System.Drawing.Point(6, 128)
        Me.lbl_speed_MBPM.Name = "lbl_speed_MBPM"
        Me.lbl_speed_MBPM.Size = New System.Drawing.Size(104, 13)
        Me.lbl_speed_MBPM.TabIndex = 78
        Me.lbl_speed_MBPM.Text = "[PlainText MB/sec.:]"
        Me.lbl_speed_MBPM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tc_FastImport
        '
        Me.tc_FastImport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tc_FastImport.Controls.Add(Me.tp_logs)
        Me.tc_FastImport.Controls.Add(Me.tp_TTEconfig)
        Me.tc_FastImport.Location = New System.Drawing.Point(165, 11)
        Me.tc_FastImport.Name = "tc_FastImport"
        Me.tc_FastImport.SelectedIndex = 0
        Me.tc_FastImport.Size = New System.Drawing.Size(658, 569)
        Me.tc_FastImport.TabIndex = 78
        '
        'tp_logs
        '
        Me.tp_logs.Controls.Add(Me.lbl_FailedDocsList)
        Me.tp_logs.Controls.Add(Me.cb_open_import_log)
        Me.tp_logs.Controls.Add(Me.lb_FastImportSuccessRatio)
        Me.tp_logs.Controls.Add(Me.cb_SaveFailedFilesList)
        Me.tp_logs.Controls.Add(Me.tb_FastImportSuccessRatio)
        Me.tp_logs.Controls.Add(Me.cb_CopyFailedFilesToFolder)
        Me.tp_logs.Controls.Add(Me.cb_ErrorCodesHelp)
        Me.tp_logs.Controls.Add(Me.lb_FailedDocs)
        Me.tp_logs.Controls.Add(Me.lb_Log)
        Me.tp_logs.Controls.Add(Me.lbl_fi_OperationLog)
        Me.tp_logs.Controls.Add(Me.lbl_ErrorLog)
        Me.tp_logs.Location = New System.Drawing.Point(4, 22)
        Me.tp_logs.Name = "tp_logs"
        Me.tp_logs.Padding = New System.Windows.Forms.Padding(3)
        Me.tp_logs.Size = New System.Drawing.Size(650, 543)
        Me.tp_logs.TabIndex = 0
        Me.tp_logs.Text = "[Logs:]"
        Me.tp_logs.UseVisualStyleBackColor = True
        '
        'lbl_FailedDocsList
        '
        Me.lbl_FailedDocsList.AutoSize = True
        Me.lbl_FailedDocsList.Location = New System.Drawing.Point(8, 211)
        Me.lbl_FailedDocsList.Name = "lbl_FailedDocsList"
        Me.lbl_FailedDocsList.Size = New System.Drawing.Size(163, 13)
        Me.lbl_FailedDocsList.TabIndex = 79
        Me.lbl_FailedDocsList.Text = "[Documents that failed at Import:]"
        '
        'cb_open_import_log
        '
        Me.cb_open_import_log.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_open_import_log.Enabled = False
        Me.cb_open_import_log.Image = CType(resources.GetObject("cb_open_import_log.Image"), System.Drawing.Image)
        Me.cb_open_import_log.Location = New System.Drawing.Point(568, 137)
        Me.cb_open_import_log.Name = "cb_open_import_log"
        Me.cb_open_import_log.Size = New System.Drawing.Size(42, 44)
        Me.cb_open_import_log.TabIndex = 78
        Me.cb_open_import_log.UseVisualStyleBackColor = True
        '
        'lb_FastImportSuccessRatio
        '
        Me.lb_FastImportSuccessRatio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_FastImportSuccessRatio.AutoSize = True
        Me.lb_FastImportSuccessRatio.Location = New System.Drawing.Point(442, 211)
        Me.lb_FastImportSuccessRatio.Name = "lb_FastImportSuccessRatio"
        Me.lb_FastImportSuccessRatio.Size = New System.Drawing.Size(98, 13)
        Me.lb_FastImportSuccessRatio.TabIndex = 76
        Me.lb_FastImportSuccessRatio.Text = "[Import success %:]"
        '
        'cb_SaveFailedFilesList
        '
        Me.cb_SaveFailedFilesList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_SaveFailedFilesList.Enabled = False
        Me.cb_SaveFailedFilesList.Image = CType(resources.GetObject("cb_SaveFailedFilesList.Image"), System.Drawing.Image)
        Me.cb_SaveFailedFilesList.Location = New System.Drawing.Point(402, 277)
        Me.cb_SaveFailedFilesList.Name = "cb_SaveFailedFilesList"
        Me.cb_SaveFailedFilesList.Size = New System.Drawing.Size(240, 43)
        Me.cb_SaveFailedFilesList.TabIndex = 77
        Me.cb_SaveFailedFilesList.Text = " [Saved failed files list as *.txt]"
        Me.cb_SaveFailedFilesList.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_SaveFailedFilesList.UseVisualStyleBackColor = True
        '
        'tb_FastImportSuccessRatio
        '
        Me.tb_FastImportSuccessRatio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_FastImportSuccessRatio.BackColor = System.Drawing.Color.White
        Me.tb_FastImportSuccessRatio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tb_FastImportSuccessRatio.ForeColor = System.Drawing.Color.Green
        Me.tb_FastImportSuccessRatio.Location = New System.Drawing.Point(546, 208)
        Me.tb_FastImportSuccessRatio.Name = "tb_FastImportSuccessRatio"
        Me.tb_FastImportSuccessRatio.Size = New System.Drawing.Size(82, 20)
        Me.tb_FastImportSuccessRatio.TabIndex = 75
        Me.tb_FastImportSuccessRatio.Text = "??"
        Me.tb_FastImportSuccessRatio.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cb_CopyFailedFilesToFolder
        '
        Me.cb_CopyFailedFilesToFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_CopyFailedFilesToFolder.Enabled = False
        Me.cb_CopyFailedFilesToFolder.Image = CType(resources.GetObject("cb_CopyFailedFilesToFolder.Image"), System.Drawing.Image)
        Me.cb_CopyFailedFilesToFolder.Location = New System.Drawing.Point(402, 232)
        Me.cb_CopyFailedFilesToFolder.Name = "cb_CopyFailedFilesToFolder"
        Me.cb_CopyFailedFilesToFolder.Size = New System.Drawing.Size(240, 43)
        Me.cb_CopyFailedFilesToFolder.TabIndex = 76
        Me.cb_CopyFailedFilesToFolder.Text = " [Copy failed docs to Folder]"
        Me.cb_CopyFailedFilesToFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_CopyFailedFilesToFolder.UseVisualStyleBackColor = True
        '
        'cb_ErrorCodesHelp
        '
        Me.cb_ErrorCodesHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_ErrorCodesHelp.Image = CType(resources.GetObject("cb_ErrorCodesHelp.Image"), System.Drawing.Image)
        Me.cb_ErrorCodesHelp.Location = New System.Drawing.Point(324, 473)
        Me.cb_ErrorCodesHelp.Name = "cb_ErrorCodesHelp"
        Me.cb_ErrorCodesHelp.Size = New System.Drawing.Size(42, 44)
        Me.cb_ErrorCodesHelp.TabIndex = 75
        Me.cb_ErrorCodesHelp.UseVisualStyleBackColor = True
        '
        'lb_FailedDocs
        '
        Me.lb_FailedDocs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_FailedDocs.FormattingEnabled = True
        Me.lb_FailedDocs.HorizontalScrollbar = True
        Me.lb_FailedDocs.Location = New System.Drawing.Point(6, 232)
        Me.lb_FailedDocs.Name = "lb_FailedDocs"
        Me.lb_FailedDocs.Size = New System.Drawing.Size(389, 303)
        Me.lb_FailedDocs.TabIndex = 9
        '
        'lb_Log
        '
        Me.lb_Log.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_Log.FormattingEnabled = True
        Me.lb_Log.HorizontalScrollbar = True
        Me.lb_Log.Location = New System.Drawing.Point(6, 30)
        Me.lb_Log.Name = "lb_Log"
        Me.lb_Log.Size = New System.Drawing.Size(636, 173)
        Me.lb_Log.TabIndex = 8
        '
        'lbl_fi_OperationLog
        '
        Me.lbl_fi_OperationLog.AutoSize = True
        Me.lbl_fi_OperationLog.Location = New System.Drawing.Point(6, 9)
        Me.lbl_fi_OperationLog.Name = "lbl_fi_OperationLog"
        Me.lbl_fi_OperationLog.Size = New System.Drawing.Size(119, 13)
        Me.lbl_fi_OperationLog.TabIndex = 7
        Me.lbl_fi_OperationLog.Text = "[Detailed operation log:]"
        '
        'lbl_ErrorLog
        '
        Me.lbl_ErrorLog.AutoSize = True
        Me.lbl_ErrorLog.Location = New System.Drawing.Point(6, 268)
        Me.lbl_ErrorLog.Name = "lbl_ErrorLog"
        Me.lbl_ErrorLog.Size = New System.Drawing.Size(141, 13)
        Me.lbl_ErrorLog.TabIndex = 6
        Me.lbl_ErrorLog.Text = "[Documents failed to import:]"
        '
        'tp_TTEconfig
        '
        Me.tp_TTEconfig.Controls.Add(Me.cb_ManualTETest)
        Me.tp_TTEconfig.Controls.Add(Me.cb_DocManagerTEEHelp)
        Me.tp_TTEconfig.Location = New System.Drawing.Point(4, 22)
        Me.tp_TTEconfig.Name = "tp_TTEconfig"
        Me.tp_TTEconfig.Padding = New System.Windows.Forms.Padding(3)
        Me.tp_TTEconfig.Size = New System.Drawing.Size(650, 543)
        Me.tp_TTEconfig.TabIndex = 1
        Me.tp_TTEconfig.Text = "[Text Extraction Engines config:]"
        Me.tp_TTEconfig.UseVisualStyleBackColor = True
        '
        'cb_ManualTETest
        '
        Me.cb_ManualTETest.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cb_ManualTETest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_ManualTETest.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.cb_ManualTETest.Image = CType(resources.GetObject("cb_ManualTETest.Image"), System.Drawing.Image)
        Me.cb_ManualTETest.ImageTextSpacing = 10
        Me.cb_ManualTETest.Location = New System.Drawing.Point(392, 23)
        Me.cb_ManualTETest.Name = "cb_ManualTETest"
        Me.cb_ManualTETest.Size = New System.Drawing.Size(244, 43)
        Me.cb_ManualTETest.Style = CType(7, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.cb_ManualTETest.TabIndex = 79
        Me.cb_ManualTETest.Text = "[Manual extraction test]"
        Me.cb_ManualTETest.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'cb_DocManagerTEEHelp
        '
        Me.cb_DocManagerTEEHelp.Image = CType(resources.GetObject("cb_DocManagerTEEHelp.Image"), System.Drawing.Image)
        Me.cb_DocManagerTEEHelp.Location = New System.Drawing.Point(156, 22)
        Me.cb_DocManagerTEEHelp.Name = "cb_DocManagerTEEHelp"
        Me.cb_DocManagerTEEHelp.Size = New System.Drawing.Size(42, 44)
        Me.cb_DocManagerTEEHelp.TabIndex = 76
        Me.cb_DocManagerTEEHelp.UseVisualStyleBackColor = True
        '
        'tb_speed_MBPM
        '
        Me.tb_speed_MBPM.Location = New System.Drawing.Point(110, 125)
        Me.tb_speed_MBPM.Name = "tb_speed_MBPM"
        Me.tb_speed_MBPM.Size = New System.Drawing.Size(48, 20)
        Me.tb_speed_MBPM.TabIndex = 77
        Me.tb_speed_MBPM.Text = "??"
        '
        'lbl_speed_GBPM
        '
        Me.lbl_speed_GBPM.AutoSize = True
        Me.lbl_speed_GBPM.Location = New System.Drawing.Point(6, 102)
        Me.lbl_speed_GBPM.Name = "lbl_speed_GBPM"
        Me.lbl_speed_GBPM.Size = New System.Drawing.Size(103, 13)
        Me.lbl_speed_GBPM.TabIndex = 76
        Me.lbl_speed_GBPM.Text = "[PlainText GB/sec.:]"
        '
        'tb_speed_GBPM
        '
        Me.tb_speed_GBPM.Location = New System.Drawing.Point(110, 99)
        Me.tb_speed_GBPM.Name = "tb_speed_GBPM"
        Me.tb_speed_GBPM.Size = New System.Drawing.Size(49, 20)
        Me.tb_speed_GBPM.TabIndex = 75
        Me.tb_speed_GBPM.Text = "??"
        '
        'lbl_ElapsedTime
        '
        Me.lbl_ElapsedTime.AutoSize = True
        Me.lbl_ElapsedTime.Location = New System.Drawing.Point(6, 206)
        Me.lbl_ElapsedTime.Name = "lbl_ElapsedTime"
        Me.lbl_ElapsedTime.Size = New System.Drawing.Size(39, 13)
        Me.lbl_ElapsedTime.TabIndex = 74
        Me.lbl_ElapsedTime.Text = "[Time:]"
        '
        'tb_ElapsedTime
        '
        Me.tb_ElapsedTime.Location = New System.Drawing.Point(110, 203)
        Me.tb_ElapsedTime.Name = "tb_ElapsedTime"
        Me.tb_ElapsedTime.Size = New System.Drawing.Size(49, 20)
        Me.tb_ElapsedTime.TabIndex = 73
        Me.tb_ElapsedTime.Text = "??"
        '
        'lbl_Speed
        '
        Me.lbl_Speed.AutoSize = True
        Me.lbl_Speed.Location = New System.Drawing.Point(6, 76)
        Me.lbl_Speed.Name = "lbl_Speed"
        Me.lbl_Speed.Size = New System.Drawing.Size(98, 13)
        Me.lbl_Speed.TabIndex = 72
        Me.lbl_Speed.Text = "[Speed docs/sec.:]"
        '
        'tb_Speed
        '
        Me.tb_Speed.Location = New System.Drawing.Point(110, 73)
        Me.tb_Speed.Name = "tb_Speed"
        Me.tb_Speed.Size = New System.Drawing.Size(49, 20)
        Me.tb_Speed.TabIndex = 71
        Me.tb_Speed.Text = "??"
        '
        'lbl_OKs
        '
        Me.lbl_OKs.AutoSize = True
        Me.lbl_OKs.Location = New System.Drawing.Point(6, 180)
        Me.lbl_OKs.Name = "lbl_OKs"
        Me.lbl_OKs.Size = New System.Drawing.Size(71, 13)
        Me.lbl_OKs.TabIndex = 70
        Me.lbl_OKs.Text = "[Indexed Ok:]"
        '
        'tb_FilesOk
        '
        Me.tb_FilesOk.Location = New System.Drawing.Point(110, 177)
        Me.tb_FilesOk.Name = "tb_FilesOk"
        Me.tb_FilesOk.Size = New System.Drawing.Size(48, 20)
        Me.tb_FilesOk.TabIndex = 69
        Me.tb_FilesOk.Text = "??"
        '
        'lbl_Errors
        '
        Me.lbl_Errors.AutoSize = True
        Me.lbl_Errors.Location = New System.Drawing.Point(6, 154)
        Me.lbl_Errors.Name = "lbl_Errors"
        Me.lbl_Errors.Size = New System.Drawing.Size(85, 13)
        Me.lbl_Errors.TabIndex = 68
        Me.lbl_Errors.Text = "[Indexing errors:]"
        Me.lbl_Errors.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tb_FilesError
        '
        Me.tb_FilesError.Location = New System.Drawing.Point(110, 151)
        Me.tb_FilesError.Name = "tb_FilesError"
        Me.tb_FilesError.Size = New System.Drawing.Size(48, 20)
        Me.tb_FilesError.TabIndex = 67
        Me.tb_FilesError.Text = "??"
        '
        'tb_FilesCount
        '
        Me.tb_FilesCount.Location = New System.Drawing.Point(110, 47)
        Me.tb_FilesCount.Name = "tb_FilesCount"
        Me.tb_FilesCount.Size = New System.Drawing.Size(49, 20)
        Me.tb_FilesCount.TabIndex = 66
        Me.tb_FilesCount.Text = "??"
        '
        'tb_ETA
        '
        Me.tb_ETA.Location = New System.Drawing.Point(110, 22)
        Me.tb_ETA.Name = "tb_ETA"
        Me.tb_ETA.Size = New System.Drawing.Size(49, 20)
        Me.tb_ETA.TabIndex = 65
        Me.tb_ETA.Text = "??"
        '
        'lbl_FilesCount
        '
        Me.lbl_FilesCount.AutoSize = True
        Me.lbl_FilesCount.Location = New System.Drawing.Point(6, 50)
        Me.lbl_FilesCount.Name = "lbl_FilesCount"
        Me.lbl_FilesCount.Size = New System.Drawing.Size(90, 13)
        Me.lbl_FilesCount.TabIndex = 64
        Me.lbl_FilesCount.Text = "[Files total count:]"
        '
        'pb_FastImport
        '
        Me.pb_FastImport.Image = CType(resources.GetObject("pb_FastImport.Image"), System.Drawing.Image)
        Me.pb_FastImport.Location = New System.Drawing.Point(4, 6)
        Me.pb_FastImport.Name = "pb_FastImport"
        Me.pb_FastImport.Size = New System.Drawing.Size(165, 100)
        Me.pb_FastImport.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_FastImport.TabIndex = 77
        Me.pb_FastImport.TabStop = False
        '
        'ss_Status
        '
        Me.ss_Status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tts_Status})
        Me.ss_Status.Location = New System.Drawing.Point(0, 700)
        Me.ss_Status.Name = "ss_Status"
        Me.ss_Status.Size = New System.Drawing.Size(841, 22)
        Me.ss_Status.TabIndex = 79
        Me.ss_Status.Text = "[idle...]"
        '
        'tts_Status
        '
        Me.tts_Status.Name = "tts_Status"
        Me.tts_Status.Size = New System.Drawing.Size(121, 17)
        Me.tts_Status.Text = "ToolStripStatusLabel1"
        '
        'frm_FastImportWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(841, 722)
        Me.Controls.Add(Me.ss_Status)
        Me.Controls.Add(Me.pb_FastImport)
        Me.Controls.Add(Me.gb_Stats)
        Me.Controls.Add(Me.lbl_TextExtractionProgress)
        Me.Controls.Add(Me.pb_PreprocessingProgress)
        Me.Controls.Add(Me.cb_StartFastImport)
        Me.Controls.Add(Me.cb_SelectImportFolder)
        Me.Controls.Add(Me.tb_FastImportFolder)
        Me.Controls.Add(Me.lbl_BaseImportFolder)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(857, 760)
        Me.Name = "frm_FastImportWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[DB Fast Import Wizard:]"
        Me.gb_Stats.ResumeLayout(False)
        Me.gb_Stats.PerformLayout()
        Me.tc_FastImport.ResumeLayout(False)
        Me.tp_logs.ResumeLayout(False)
        Me.tp_logs.PerformLayout()
        Me.tp_TTEconfig.ResumeLayout(False)
        CType(Me.pb_FastImport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ss_Status.ResumeLayout(False)
        Me.ss_Status.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_BaseImportFolder As System.Windows.Forms.Label
    Friend WithEvents tb_FastImportFolder As System.Windows.Forms.TextBox
    Friend WithEvents cb_SelectImportFolder As System.Windows.Forms.Button
    Friend WithEvents cb_StartFastImport As System.Windows.Forms.Button
    Friend WithEvents pb_PreprocessingProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl_TextExtractionProgress As System.Windows.Forms.Label
    Friend WithEvents fbd_Main As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lbl_ETA As System.Windows.Forms.Label
    Friend WithEvents gb_Stats As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_FilesCount As System.Windows.Forms.Label
    Friend WithEvents lbl_OKs As System.Windows.Forms.Label
    Friend WithEvents tb_FilesOk As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Errors As System.Windows.Forms.Label
    Friend WithEvents tb_FilesError As System.Windows.Forms.TextBox
    Friend WithEvents tb_FilesCount As System.Windows.Forms.TextBox
    Friend WithEvents tb_ETA As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Speed As System.Windows.Forms.Label
    Friend WithEvents tb_Speed As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ElapsedTime As System.Windows.Forms.Label
    Friend WithEvents tb_ElapsedTime As System.Windows.Forms.TextBox
    Friend WithEvents cb_DocManagerTEEHelp As System.Windows.Forms.Button
    Friend WithEvents pb_FastImport As System.Windows.Forms.PictureBox
    Friend WithEvents tc_FastImport As System.Windows.Forms.TabControl
    Friend WithEvents tp_logs As System.Windows.Forms.TabPage
    Friend WithEvents lb_Log As System.Windows.Forms.ListBox
    Friend WithEvents lbl_fi_OperationLog As System.Windows.Forms.Label
    Friend WithEvents tp_TTEconfig As System.Windows.Forms.TabPage
    Friend WithEvents ss_Status As System.Windows.Forms.StatusStrip
    Friend WithEvents tts_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cb_ManualTETest As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lb_FastImportSuccessRatio As System.Windows.Forms.Label
    Friend WithEvents cb_SaveFailedFilesList As System.Windows.Forms.Button
    Friend WithEvents tb_FastImportSuccessRatio As System.Windows.Forms.TextBox
    Friend WithEvents cb_CopyFailedFilesToFolder As System.Windows.Forms.Button
    Friend WithEvents cb_ErrorCodesHelp As System.Windows.Forms.Button
    Friend WithEvents lb_FailedDocs As System.Windows.Forms.ListBox
    Friend WithEvents lbl_ErrorLog As System.Windows.Forms.Label
    Friend WithEvents lbl_speed_GBPM As System.Windows.Forms.Label
    Friend WithEvents tb_speed_GBPM As System.Windows.Forms.TextBox
    Friend WithEvents lbl_speed_MBPM As System.Windows.Forms.Label
    Friend WithEvents tb_speed_MBPM As System.Windows.Forms.TextBox
    Friend WithEvents cb_open_import_log As System.Windows.Forms.Button
    Friend WithEvents lbl_FailedDocsList As System.Windows.Forms.Label
End Class
