Partial Class frm_CC
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_CC))
        Me.gb_ControlPanels = New System.Windows.Forms.GroupBox()
        Me.tc_ControlPanels = New System.Windows.Forms.TabControl()
        Me.tp1_PDAS_Server = New System.Windows.Forms.TabPage()
        Me.gb_subscription_management = New System.Windows.Forms.GroupBox()
        Me.cb_UpgradeSubscriptionPlan = New System.Windows.Forms.Button()
        Me.pb_SubscriptionWarning = New System.Windows.Forms.PictureBox()
        Me.cb_SubscriptionManager = New System.Windows.Forms.Button()
        Me.pb_pdas_license_logo = New System.Windows.Forms.PictureBox()
        Me.tb_SubscriptionType = New System.Windows.Forms.TextBox()
        Me.lbl_CurrentSubscriptionTypeLabel = New System.Windows.Forms.Label()
        Me.lbl_CoreVer = New System.Windows.Forms.Label()
        Me.gb_QueueStatus = New System.Windows.Forms.GroupBox()
        Me.cb_step_by_step_help = New System.Windows.Forms.Button()
        Me.lgrid_MainQueue = New pdas.lgrid()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lbl_q_size_search = New System.Windows.Forms.Label()
        Me.lbl_q_size_index = New System.Windows.Forms.Label()
        Me.tb_q_size_index = New System.Windows.Forms.TextBox()
        Me.lbl_MySQL_connections_count = New System.Windows.Forms.Label()
        Me.tb_MySQL_connections_count = New System.Windows.Forms.TextBox()
        Me.tb_q_size_search = New System.Windows.Forms.TextBox()
        Me.gb_ServerLoadMonitor = New System.Windows.Forms.GroupBox()
        Me.cb_open_main_log = New System.Windows.Forms.Button()
        Me.lb_MainLog = New System.Windows.Forms.ListBox()
        Me.pb_coreVersion = New System.Windows.Forms.PictureBox()
        Me.gb_CapacityDetails = New System.Windows.Forms.GroupBox()
        Me.lbl_srv_stats_index_size_val = New System.Windows.Forms.Label()
        Me.lbl_srv_stats_index_size_text = New System.Windows.Forms.Label()
        Me.lbl_PercentFree = New System.Windows.Forms.Label()
        Me.bb_BattaryBarMain = New pdas.BattaryBar()
        Me.lbl_CurrentNumberOfDocsStoredValue = New System.Windows.Forms.Label()
        Me.lbl_CurMaxValue = New System.Windows.Forms.Label()
        Me.lbl_FreePercentLabel = New System.Windows.Forms.Label()
        Me.lbl_CurrentNumberOfDocsStoredLabel = New System.Windows.Forms.Label()
        Me.lbl_MaxCapacityLabel = New System.Windows.Forms.Label()
        Me.lbl_OS_type = New System.Windows.Forms.Label()
        Me.tp2_DocManager = New System.Windows.Forms.TabPage()
        Me.gb_SearchDocs = New System.Windows.Forms.GroupBox()
        Me.lbl_search_related_operations = New System.Windows.Forms.Label()
        Me.lbl_DB_export = New System.Windows.Forms.Label()
        Me.lbl_DB_import = New System.Windows.Forms.Label()
        Me.cb_ExportDB_originals = New System.Windows.Forms.Button()
        Me.cb_ExportDB_plaintexts = New System.Windows.Forms.Button()
        Me.cb_DeleteSearched = New System.Windows.Forms.Button()
        Me.lbl_SearchResult = New System.Windows.Forms.Label()
        Me.tb_SearchResult = New System.Windows.Forms.TextBox()
        Me.chk_LimitResults = New System.Windows.Forms.CheckBox()
        Me.cb_ImportDocuments = New System.Windows.Forms.Button()
        Me.cb_DeleteSelected = New System.Windows.Forms.Button()
        Me.cb_ExportSelected = New System.Windows.Forms.Button()
        Me.cb_OpenSelected = New System.Windows.Forms.Button()
        Me.cb_Next = New System.Windows.Forms.Button()
        Me.cb_Previous = New System.Windows.Forms.Button()
        Me.cb_ShowRcordsMax = New System.Windows.Forms.ComboBox()
        Me.lv_SearchedDocs = New pdas.lgrid()
        Me.cb_Search = New System.Windows.Forms.Button()
        Me.tb_DB_id = New System.Windows.Forms.TextBox()
        Me.dp_to = New System.Windows.Forms.DateTimePicker()
        Me.lbl_ToDate = New System.Windows.Forms.Label()
        Me.lbl_FromDate = New System.Windows.Forms.Label()
        Me.dp_from = New System.Windows.Forms.DateTimePicker()
        Me.tb_DocTitle = New System.Windows.Forms.TextBox()
        Me.rb_ByID = New System.Windows.Forms.RadioButton()
        Me.rb_ByDate = New System.Windows.Forms.RadioButton()
        Me.rb_ByName = New System.Windows.Forms.RadioButton()
        Me.tp3_DB_Services_Control = New System.Windows.Forms.TabPage()
        Me.gb_troubleshooting = New System.Windows.Forms.GroupBox()
        Me.cb_Clear1doc_in_queue = New System.Windows.Forms.Button()
        Me.cb_StartReindex = New System.Windows.Forms.Button()
        Me.cb_ClearProcessingQueue = New System.Windows.Forms.Button()
        Me.gb_maintenance_mode = New System.Windows.Forms.GroupBox()
        Me.pb_pdas_maintanance_mode_logo = New System.Windows.Forms.PictureBox()
        Me.lbl_client_message = New System.Windows.Forms.Label()
        Me.tb_Maintenance_Mode_message = New System.Windows.Forms.TextBox()
        Me.chk_maintenance_mode = New System.Windows.Forms.CheckBox()
        Me.gb_ServiceControl = New System.Windows.Forms.GroupBox()
        Me.gb_srv_mysql_c = New System.Windows.Forms.GroupBox()
        Me.cb_srv_start_mysql = New System.Windows.Forms.Button()
        Me.cb_srv_stop_mysql = New System.Windows.Forms.Button()
        Me.cb_srv_restart_mysql = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lbl_srv_status_mysql = New System.Windows.Forms.Label()
        Me.gb_srv_apache_c = New System.Windows.Forms.GroupBox()
        Me.cb_srv_start_apache = New System.Windows.Forms.Button()
        Me.cb_srv_stop_apache = New System.Windows.Forms.Button()
        Me.cb_srv_restart_apache = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbl_srv_status_apache = New System.Windows.Forms.Label()
        Me.gb_srv_pdas_c = New System.Windows.Forms.GroupBox()
        Me.cb_srv_start_pdas_core = New System.Windows.Forms.Button()
        Me.cb_srv_stop_pdas_core = New System.Windows.Forms.Button()
        Me.cb_srv_restart_pdas_core = New System.Windows.Forms.Button()
        Me.pb_srv_pdas_logo = New System.Windows.Forms.PictureBox()
        Me.lbl_srv_status_processing_core = New System.Windows.Forms.Label()
        Me.gb_DatabaseCommands = New System.Windows.Forms.GroupBox()
        Me.pb_wanr_line2 = New System.Windows.Forms.PictureBox()
        Me.chk_activate_mgmt = New System.Windows.Forms.CheckBox()
        Me.pb_wanr_line1 = New System.Windows.Forms.PictureBox()
        Me.cb_db_mgmt_CleanMainQueue = New System.Windows.Forms.Button()
        Me.cb_db_mgmt_DeleteAllSearchResults = New System.Windows.Forms.Button()
        Me.cb_db_mgmt_ErazeDatabase = New System.Windows.Forms.Button()
        Me.tb4_Advanced = New System.Windows.Forms.TabPage()
        Me.cb_SaveSettings = New System.Windows.Forms.Button()
        Me.gb_misc_settings = New System.Windows.Forms.GroupBox()
        Me.cb_log_rotate_MBs = New System.Windows.Forms.ComboBox()
        Me.cb_doc_max_pt_size_MBs = New System.Windows.Forms.ComboBox()
        Me.lbl_log_rotate_max_size = New System.Windows.Forms.Label()
        Me.cb_doc_max_raw_size_MBs = New System.Windows.Forms.ComboBox()
        Me.chk_do_serverside_report_generation = New System.Windows.Forms.CheckBox()
        Me.lbl_doc_max_pt_size_MBs = New System.Windows.Forms.Label()
        Me.lbl_doc_max_raw_size_MBs = New System.Windows.Forms.Label()
        Me.gb_Moodle = New System.Windows.Forms.GroupBox()
        Me.tb_pdc_api_password = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tb_pdc_api_username = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tb_moodle_api_password = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tb_moodle_api_username = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chk_enable_Moodle_API = New System.Windows.Forms.CheckBox()
        Me.chk_enable_PDC_API = New System.Windows.Forms.CheckBox()
        Me.ni_Main = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.cm_Main = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mi_StartPDC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mi_ShowCC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mi_ShutDownPDAS = New System.Windows.Forms.ToolStripMenuItem()
        Me.sfd_Main = New System.Windows.Forms.SaveFileDialog()
        Me.tmr_CC_Hider = New System.Windows.Forms.Timer(Me.components)
        Me.cms_SearchedDocs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsm_OpenPlaintextSelectedDocuments = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_ExportSelectedOriginalDocuments = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_DeleteSelectedDocuments = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsm_CopySelectedDocument_FT_ToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm_CopySelectedDocument_FNP_ToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager()
        Me.gb_ControlPanels.SuspendLayout()
        Me.tc_ControlPanels.SuspendLayout()
        Me.tp1_PDAS_Server.SuspendLayout()
        Me.gb_subscription_management.SuspendLayout()
        CType(Me.pb_SubscriptionWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_pdas_license_logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gb_QueueStatus.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gb_ServerLoadMonitor.SuspendLayout()
        CType(Me.pb_coreVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gb_CapacityDetails.SuspendLayout()
        Me.tp2_DocManager.SuspendLayout()
        Me.gb_SearchDocs.SuspendLayout()
        Me.tp3_DB_Services_Control.SuspendLayout()
        Me.gb_troubleshooting.SuspendLayout()
        Me.gb_maintenance_mode.SuspendLayout()
        CType(Me.pb_pdas_maintanance_mode_logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gb_ServiceControl.SuspendLayout()
        Me.gb_srv_mysql_c.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gb_srv_apache_c.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gb_srv_pdas_c.SuspendLayout()
        CType(Me.pb_srv_pdas_logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gb_DatabaseCommands.SuspendLayout()
        CType(Me.pb_wanr_line2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_wanr_line1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tb4_Advanced.SuspendLayout()
        Me.gb_misc_settings.SuspendLayout()
        Me.gb_Moodle.SuspendLayout()
        Me.cm_Main.SuspendLayout()
        Me.cms_SearchedDocs.SuspendLayout()
        Me.SuspendLayout()
        '
        'gb_ControlPanels
        '
        Me.gb_ControlPanels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.gb_ControlPanels.Controls.Add(Me.tc_ControlPanels)
        Me.gb_ControlPanels.Location = New System.Drawing.Point(5, 2)
        Me.gb_ControlPanels.Name = "gb_ControlPanels"
        Me.gb_ControlPanels.Size = New System.Drawing.Size(944, 557)
        Me.gb_ControlPanels.TabIndex = 8
        Me.gb_ControlPanels.TabStop = False
        Me.gb_ControlPanels.Text = "[Control Panels:]"
        '
        'tc_ControlPanels
        '
        Me.tc_ControlPanels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.tc_ControlPanels.Controls.Add(Me.tp1_PDAS_Server)
        Me.tc_ControlPanels.Controls.Add(Me.tp2_DocManager)
        Me.tc_ControlPanels.Controls.Add(Me.tp3_DB_Services_Control)
        Me.tc_ControlPanels.Controls.Add(Me.tb4_Advanced)
        Me.tc_ControlPanels.Location = New System.Drawing.Point(7, 16)
        Me.tc_ControlPanels.Name = "tc_ControlPanels"
        Me.tc_ControlPanels.SelectedIndex = 0
        Me.tc_ControlPanels.Size = New System.Drawing.Size(931, 535)
        Me.tc_ControlPanels.TabIndex = 0
        '
        'tp1_PDAS_Server
        '
        Me.tp1_PDAS_Server.BackColor = System.Drawing.Color.Transparent
        Me.tp1_PDAS_Server.Controls.Add(Me.gb_subscription_management)
        Me.tp1_PDAS_Server.Controls.Add(Me.lbl_CoreVer)
        Me.tp1_PDAS_Server.Controls.Add(Me.gb_QueueStatus)
        Me.tp1_PDAS_Server.Controls.Add(Me.gb_ServerLoadMonitor)
        Me.tp1_PDAS_Server.Controls.Add(Me.pb_coreVersion)
        Me.tp1_PDAS_Server.Controls.Add(Me.gb_CapacityDetails)
        Me.tp1_PDAS_Server.Controls.Add(Me.lbl_OS_type)
        Me.tp1_PDAS_Server.Location = New System.Drawing.Point(4, 22)
        Me.tp1_PDAS_Server.Name = "tp1_PDAS_Server"
        Me.tp1_PDAS_Server.Padding = New System.Windows.Forms.Padding(3)
        Me.tp1_PDAS_Server.Size = New System.Drawing.Size(923, 509)
        Me.tp1_PDAS_Server.TabIndex = 0
        Me.tp1_PDAS_Server.Text = "[PDAS Server:]"
        Me.tp1_PDAS_Server.UseVisualStyleBackColor = True
        '
        'gb_subscription_management
        '
        Me.gb_subscription_management.Controls.Add(Me.cb_UpgradeSubscriptionPlan)
        Me.gb_subscription_management.Controls.Add(Me.pb_SubscriptionWarning)
        Me.gb_subscription_management.Controls.Add(Me.cb_SubscriptionManager)
        Me.gb_subscription_management.Controls.Add(Me.pb_pdas_license_logo)
        Me.gb_subscription_management.Controls.Add(Me.tb_SubscriptionType)
        Me.gb_subscription_management.Controls.Add(Me.lbl_CurrentSubscriptionTypeLabel)
        Me.gb_subscription_management.Location = New System.Drawing.Point(177, 233)
        Me.gb_subscription_management.Name = "gb_subscription_management"
        Me.gb_subscription_management.Size = New System.Drawing.Size(165, 234)
        Me.gb_subscription_management.TabIndex = 75
        Me.gb_subscription_management.TabStop = False
        Me.gb_subscription_management.Text = "[Subscription management:]"
        '
        'cb_UpgradeSubscriptionPlan
        '
        Me.cb_UpgradeSubscriptionPlan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_UpgradeSubscriptionPlan.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cb_UpgradeSubscriptionPlan.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cb_UpgradeSubscriptionPlan.Image = CType(resources.GetObject("cb_UpgradeSubscriptionPlan.Image"), System.Drawing.Image)
        Me.cb_UpgradeSubscriptionPlan.Location = New System.Drawing.Point(8, 192)
        Me.cb_UpgradeSubscriptionPlan.Name = "cb_UpgradeSubscriptionPlan"
        Me.cb_UpgradeSubscriptionPlan.Size = New System.Drawing.Size(149, 30)
        Me.cb_UpgradeSubscriptionPlan.TabIndex = 76
        Me.cb_UpgradeSubscriptionPlan.Text = "[Upgrade subscription]"
        Me.cb_UpgradeSubscriptionPlan.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_UpgradeSubscriptionPlan.UseVisualStyleBackColor = False
        Me.cb_UpgradeSubscriptionPlan.Visible = False
        '
        'pb_SubscriptionWarning
        '
        Me.pb_SubscriptionWarning.Image = CType(resources.GetObject("pb_SubscriptionWarning.Image"), System.Drawing.Image)
        Me.pb_SubscriptionWarning.Location = New System.Drawing.Point(35, 22)
        Me.pb_SubscriptionWarning.Name = "pb_SubscriptionWarning"
        Me.pb_SubscriptionWarning.Size = New System.Drawing.Size(93, 85)
        Me.pb_SubscriptionWarning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_SubscriptionWarning.TabIndex = 75
        Me.pb_SubscriptionWarning.TabStop = False
        Me.pb_SubscriptionWarning.Visible = False
        '
        'cb_SubscriptionManager
        '
        Me.cb_SubscriptionManager.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_SubscriptionManager.Image = CType(resources.GetObject("cb_SubscriptionManager.Image"), System.Drawing.Image)
        Me.cb_SubscriptionManager.Location = New System.Drawing.Point(8, 159)
        Me.cb_SubscriptionManager.Name = "cb_SubscriptionManager"
        Me.cb_SubscriptionManager.Size = New System.Drawing.Size(149, 30)
        Me.cb_SubscriptionManager.TabIndex = 60
        Me.cb_SubscriptionManager.Text = "[Subscription Manager]"
        Me.cb_SubscriptionManager.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_SubscriptionManager.UseVisualStyleBackColor = True
        '
        'pb_pdas_license_logo
        '
        Me.pb_pdas_license_logo.Image = CType(resources.GetObject("pb_pdas_license_logo.Image"), System.Drawing.Image)
        Me.pb_pdas_license_logo.Location = New System.Drawing.Point(35, 22)
        Me.pb_pdas_license_logo.Name = "pb_pdas_license_logo"
        Me.pb_pdas_license_logo.Size = New System.Drawing.Size(93, 85)
        Me.pb_pdas_license_logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_pdas_license_logo.TabIndex = 77
        Me.pb_pdas_license_logo.TabStop = False
        '
        'tb_SubscriptionType
        '
        Me.tb_SubscriptionType.Location = New System.Drawing.Point(10, 133)
        Me.tb_SubscriptionType.Name = "tb_SubscriptionType"
        Me.tb_SubscriptionType.ReadOnly = True
        Me.tb_SubscriptionType.Size = New System.Drawing.Size(147, 20)
        Me.tb_SubscriptionType.TabIndex = 64
        Me.tb_SubscriptionType.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_CurrentSubscriptionTypeLabel
        '
        Me.lbl_CurrentSubscriptionTypeLabel.AutoSize = True
        Me.lbl_CurrentSubscriptionTypeLabel.Location = New System.Drawing.Point(32, 114)
        Me.lbl_CurrentSubscriptionTypeLabel.Name = "lbl_CurrentSubscriptionTypeLabel"
        Me.lbl_CurrentSubscriptionTypeLabel.Size = New System.Drawing.Size(101, 13)
        Me.lbl_CurrentSubscriptionTypeLabel.TabIndex = 62
        Me.lbl_CurrentSubscriptionTypeLabel.Text = "[Subscription Type:]"
        '
        'lbl_CoreVer
        '
        Me.lbl_CoreVer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_CoreVer.AutoSize = True
        Me.lbl_CoreVer.Location = New System.Drawing.Point(811, 472)
        Me.lbl_CoreVer.Name = "lbl_CoreVer"
        Me.lbl_CoreVer.Size = New System.Drawing.Size(71, 13)
        Me.lbl_CoreVer.TabIndex = 64
        Me.lbl_CoreVer.Text = "[core version]"
        '
        'gb_QueueStatus
        '
        Me.gb_QueueStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gb_QueueStatus.Controls.Add(Me.cb_step_by_step_help)
        Me.gb_QueueStatus.Controls.Add(Me.lgrid_MainQueue)
        Me.gb_QueueStatus.Controls.Add(Me.PictureBox3)
        Me.gb_QueueStatus.Controls.Add(Me.lbl_q_size_search)
        Me.gb_QueueStatus.Controls.Add(Me.lbl_q_size_index)
        Me.gb_QueueStatus.Controls.Add(Me.tb_q_size_index)
        Me.gb_QueueStatus.Controls.Add(Me.lbl_MySQL_connections_count)
        Me.gb_QueueStatus.Controls.Add(Me.tb_MySQL_connections_count)
        Me.gb_QueueStatus.Controls.Add(Me.tb_q_size_search)
        Me.gb_QueueStatus.Location = New System.Drawing.Point(6, 10)
        Me.gb_QueueStatus.Name = "gb_QueueStatus"
        Me.gb_QueueStatus.Size = New System.Drawing.Size(909, 221)
        Me.gb_QueueStatus.TabIndex = 10
        Me.gb_QueueStatus.TabStop = False
        Me.gb_QueueStatus.Text = "[Queue status:]"
        '
        'cb_step_by_step_help
        '
        Me.cb_step_by_step_help.BackColor = System.Drawing.Color.Transparent
        Me.cb_step_by_step_help.Image = CType(resources.GetObject("cb_step_by_step_help.Image"), System.Drawing.Image)
        Me.cb_step_by_step_help.Location = New System.Drawing.Point(6, 181)
        Me.cb_step_by_step_help.Name = "cb_step_by_step_help"
        Me.cb_step_by_step_help.Size = New System.Drawing.Size(159, 32)
        Me.cb_step_by_step_help.TabIndex = 79
        Me.cb_step_by_step_help.Text = " [Step-by-Step Help]"
        Me.cb_step_by_step_help.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_step_by_step_help.UseVisualStyleBackColor = False
        Me.cb_step_by_step_help.Visible = False
        '
        'lgrid_MainQueue
        '
        Me.lgrid_MainQueue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lgrid_MainQueue.Location = New System.Drawing.Point(171, 20)
        Me.lgrid_MainQueue.Name = "lgrid_MainQueue"
        Me.lgrid_MainQueue.Size = New System.Drawing.Size(732, 193)
        Me.lgrid_MainQueue.TabIndex = 78
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(7, 20)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(158, 79)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 77
        Me.PictureBox3.TabStop = False
        '
        'lbl_q_size_search
        '
        Me.lbl_q_size_search.AutoSize = True
        Me.lbl_q_size_search.Location = New System.Drawing.Point(8, 112)
        Me.lbl_q_size_search.Name = "lbl_q_size_search"
        Me.lbl_q_size_search.Size = New System.Drawing.Size(106, 13)
        Me.lbl_q_size_search.TabIndex = 76
        Me.lbl_q_size_search.Text = "[Search Queue size:]"
        '
        'lbl_q_size_index
        '
        Me.lbl_q_size_index.AutoSize = True
        Me.lbl_q_size_index.Location = New System.Drawing.Point(8, 134)
        Me.lbl_q_size_index.Name = "lbl_q_size_index"
        Me.lbl_q_size_index.Size = New System.Drawing.Size(98, 13)
        Me.lbl_q_size_index.TabIndex = 70
        Me.lbl_q_size_index.Text = "[Index Queue size:]"
        '
        'tb_q_size_index
        '
        Me.tb_q_size_index.Location = New System.Drawing.Point(122, 131)
        Me.tb_q_size_index.Name = "tb_q_size_index"
        Me.tb_q_size_index.Size = New System.Drawing.Size(42, 20)
        Me.tb_q_size_index.TabIndex = 69
        Me.tb_q_size_index.Text = "??"
        '
        'lbl_MySQL_connections_count
        '
        Me.lbl_MySQL_connections_count.AutoSize = True
        Me.lbl_MySQL_connections_count.Location = New System.Drawing.Point(8, 156)
        Me.lbl_MySQL_connections_count.Name = "lbl_MySQL_connections_count"
        Me.lbl_MySQL_connections_count.Size = New System.Drawing.Size(112, 13)
        Me.lbl_MySQL_connections_count.TabIndex = 68
        Me.lbl_MySQL_connections_count.Text = "[MySQL connections:]"
        Me.lbl_MySQL_connections_count.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tb_MySQL_connections_count
        '
        Me.tb_MySQL_connections_count.Location = New System.Drawing.Point(122, 153)
        Me.tb_MySQL_connections_count.Name = "tb_MySQL_connections_count"
        Me.tb_MySQL_connections_count.Size = New System.Drawing.Size(42, 20)
        Me.tb_MySQL_connections_count.TabIndex = 67
        Me.tb_MySQL_connections_count.Text = "??"
        '
        'tb_q_size_search
        '
        Me.tb_q_size_search.Location = New System.Drawing.Point(122, 109)
        Me.tb_q_size_search.Name = "tb_q_size_search"
        Me.tb_q_size_search.Size = New System.Drawing.Size(42, 20)
        Me.tb_q_size_search.TabIndex = 66
        Me.tb_q_size_search.Text = "??"
        '
        'gb_ServerLoadMonitor
        '
        Me.gb_ServerLoadMonitor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gb_ServerLoadMonitor.Controls.Add(Me.cb_open_main_log)
        Me.gb_ServerLoadMonitor.Controls.Add(Me.lb_MainLog)
        Me.gb_ServerLoadMonitor.Location = New System.Drawing.Point(348, 233)
        Me.gb_ServerLoadMonitor.Name = "gb_ServerLoadMonitor"
        Me.gb_ServerLoadMonitor.Size = New System.Drawing.Size(567, 234)
        Me.gb_ServerLoadMonitor.TabIndex = 9
        Me.gb_ServerLoadMonitor.TabStop = False
        Me.gb_ServerLoadMonitor.Text = "[Main log:]"
        '
        'cb_open_main_log
        '
        Me.cb_open_main_log.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_open_main_log.Image = CType(resources.GetObject("cb_open_main_log.Image"), System.Drawing.Image)
        Me.cb_open_main_log.Location = New System.Drawing.Point(484, 168)
        Me.cb_open_main_log.Name = "cb_open_main_log"
        Me.cb_open_main_log.Size = New System.Drawing.Size(42, 44)
        Me.cb_open_main_log.TabIndex = 79
        Me.cb_open_main_log.UseVisualStyleBackColor = True
        '
        'lb_MainLog
        '
        Me.lb_MainLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_MainLog.FormattingEnabled = True
        Me.lb_MainLog.Location = New System.Drawing.Point(6, 23)
        Me.lb_MainLog.Name = "lb_MainLog"
        Me.lb_MainLog.Size = New System.Drawing.Size(555, 199)
        Me.lb_MainLog.TabIndex = 65
        '
        'pb_coreVersion
        '
        Me.pb_coreVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb_coreVersion.Image = CType(resources.GetObject("pb_coreVersion.Image"), System.Drawing.Image)
        Me.pb_coreVersion.Location = New System.Drawing.Point(770, 472)
        Me.pb_coreVersion.Name = "pb_coreVersion"
        Me.pb_coreVersion.Size = New System.Drawing.Size(35, 35)
        Me.pb_coreVersion.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_coreVersion.TabIndex = 63
        Me.pb_coreVersion.TabStop = False
        '
        'gb_CapacityDetails
        '
        Me.gb_CapacityDetails.BackColor = System.Drawing.Color.White
        Me.gb_CapacityDetails.Controls.Add(Me.lbl_srv_stats_index_size_val)
        Me.gb_CapacityDetails.Controls.Add(Me.lbl_srv_stats_index_size_text)
        Me.gb_CapacityDetails.Controls.Add(Me.lbl_PercentFree)
        Me.gb_CapacityDetails.Controls.Add(Me.bb_BattaryBarMain)
        Me.gb_CapacityDetails.Controls.Add(Me.lbl_CurrentNumberOfDocsStoredValue)
        Me.gb_CapacityDetails.Controls.Add(Me.lbl_CurMaxValue)
        Me.gb_CapacityDetails.Controls.Add(Me.lbl_FreePercentLabel)
        Me.gb_CapacityDetails.Controls.Add(Me.lbl_CurrentNumberOfDocsStoredLabel)
        Me.gb_CapacityDetails.Controls.Add(Me.lbl_MaxCapacityLabel)
        Me.gb_CapacityDetails.Location = New System.Drawing.Point(6, 233)
        Me.gb_CapacityDetails.Name = "gb_CapacityDetails"
        Me.gb_CapacityDetails.Size = New System.Drawing.Size(165, 234)
        Me.gb_CapacityDetails.TabIndex = 62
        Me.gb_CapacityDetails.TabStop = False
        Me.gb_CapacityDetails.Text = "[Server capacity status:]"
        '
        'lbl_srv_stats_index_size_val
        '
        Me.lbl_srv_stats_index_size_val.Location = New System.Drawing.Point(94, 207)
        Me.lbl_srv_stats_index_size_val.Name = "lbl_srv_stats_index_size_val"
        Me.lbl_srv_stats_index_size_val.Size = New System.Drawing.Size(52, 13)
        Me.lbl_srv_stats_index_size_val.TabIndex = 74
        Me.lbl_srv_stats_index_size_val.Text = "[000.000]"
        Me.lbl_srv_stats_index_size_val.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_srv_stats_index_size_text
        '
        Me.lbl_srv_stats_index_size_text.Location = New System.Drawing.Point(6, 207)
        Me.lbl_srv_stats_index_size_text.Name = "lbl_srv_stats_index_size_text"
        Me.lbl_srv_stats_index_size_text.Size = New System.Drawing.Size(82, 15)
        Me.lbl_srv_stats_index_size_text.TabIndex = 73
        Me.lbl_srv_stats_index_size_text.Text = "[C-Index size:]"
        Me.lbl_srv_stats_index_size_text.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_PercentFree
        '
        Me.lbl_PercentFree.AutoSize = True
        Me.lbl_PercentFree.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_PercentFree.Location = New System.Drawing.Point(12, 98)
        Me.lbl_PercentFree.Name = "lbl_PercentFree"
        Me.lbl_PercentFree.Size = New System.Drawing.Size(54, 20)
        Me.lbl_PercentFree.TabIndex = 72
        Me.lbl_PercentFree.Text = "[??%]"
        '
        'bb_BattaryBarMain
        '
        Me.bb_BattaryBarMain.BackColor = System.Drawing.Color.White
        Me.bb_BattaryBarMain.Location = New System.Drawing.Point(99, 49)
        Me.bb_BattaryBarMain.Name = "bb_BattaryBarMain"
        Me.bb_BattaryBarMain.Size = New System.Drawing.Size(42, 135)
        Me.bb_BattaryBarMain.TabIndex = 71
        '
        'lbl_CurrentNumberOfDocsStoredValue
        '
        Me.lbl_CurrentNumberOfDocsStoredValue.Location = New System.Drawing.Point(94, 187)
        Me.lbl_CurrentNumberOfDocsStoredValue.Name = "lbl_CurrentNumberOfDocsStoredValue"
        Me.lbl_CurrentNumberOfDocsStoredValue.Size = New System.Drawing.Size(52, 13)
        Me.lbl_CurrentNumberOfDocsStoredValue.TabIndex = 70
        Me.lbl_CurrentNumberOfDocsStoredValue.Text = "[000.000]"
        Me.lbl_CurrentNumberOfDocsStoredValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_CurMaxValue
        '
        Me.lbl_CurMaxValue.Location = New System.Drawing.Point(94, 26)
        Me.lbl_CurMaxValue.Name = "lbl_CurMaxValue"
        Me.lbl_CurMaxValue.Size = New System.Drawing.Size(52, 13)
        Me.lbl_CurMaxValue.TabIndex = 69
        Me.lbl_CurMaxValue.Text = "[000.000]"
        Me.lbl_CurMaxValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_FreePercentLabel
        '
        Me.lbl_FreePercentLabel.AutoSize = True
        Me.lbl_FreePercentLabel.Location = New System.Drawing.Point(19, 79)
        Me.lbl_FreePercentLabel.Name = "lbl_FreePercentLabel"
        Me.lbl_FreePercentLabel.Size = New System.Drawing.Size(48, 13)
        Me.lbl_FreePercentLabel.TabIndex = 68
        Me.lbl_FreePercentLabel.Text = "[% Free:]"
        '
        'lbl_CurrentNumberOfDocsStoredLabel
        '
        Me.lbl_CurrentNumberOfDocsStoredLabel.Location = New System.Drawing.Point(7, 187)
        Me.lbl_CurrentNumberOfDocsStoredLabel.Name = "lbl_CurrentNumberOfDocsStoredLabel"
        Me.lbl_CurrentNumberOfDocsStoredLabel.Size = New System.Drawing.Size(81, 13)
        Me.lbl_CurrentNumberOfDocsStoredLabel.TabIndex = 67
        Me.lbl_CurrentNumberOfDocsStoredLabel.Text = "[Docs Stored:]"
        Me.lbl_CurrentNumberOfDocsStoredLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_MaxCapacityLabel
        '
        Me.lbl_MaxCapacityLabel.Location = New System.Drawing.Point(7, 26)
        Me.lbl_MaxCapacityLabel.Name = "lbl_MaxCapacityLabel"
        Me.lbl_MaxCapacityLabel.Size = New System.Drawing.Size(85, 13)
        Me.lbl_MaxCapacityLabel.TabIndex = 63
        Me.lbl_MaxCapacityLabel.Text = "[Max. Docs:]"
        Me.lbl_MaxCapacityLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_OS_type
        '
        Me.lbl_OS_type.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_OS_type.AutoSize = True
        Me.lbl_OS_type.Location = New System.Drawing.Point(811, 490)
        Me.lbl_OS_type.Name = "lbl_OS_type"
        Me.lbl_OS_type.Size = New System.Drawing.Size(94, 13)
        Me.lbl_OS_type.TabIndex = 74
        Me.lbl_OS_type.Text = "[Current OS type: ]"
        '
        'tp2_DocManager
        '
        Me.tp2_DocManager.BackColor = System.Drawing.Color.Transparent
        Me.tp2_DocManager.Controls.Add(Me.gb_SearchDocs)
        Me.tp2_DocManager.Location = New System.Drawing.Point(4, 22)
        Me.tp2_DocManager.Name = "tp2_DocManager"
        Me.tp2_DocManager.Padding = New System.Windows.Forms.Padding(3)
        Me.tp2_DocManager.Size = New System.Drawing.Size(923, 509)
        Me.tp2_DocManager.TabIndex = 4
        Me.tp2_DocManager.Text = "[Document manager:]"
        Me.tp2_DocManager.UseVisualStyleBackColor = True
        '
        'gb_SearchDocs
        '
        Me.gb_SearchDocs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gb_SearchDocs.BackColor = System.Drawing.Color.Transparent
        Me.gb_SearchDocs.Controls.Add(Me.lbl_search_related_operations)
        Me.gb_SearchDocs.Controls.Add(Me.lbl_DB_export)
        Me.gb_SearchDocs.Controls.Add(Me.lbl_DB_import)
        Me.gb_SearchDocs.Controls.Add(Me.cb_ExportDB_originals)
        Me.gb_SearchDocs.Controls.Add(Me.cb_ExportDB_plaintexts)
        Me.gb_SearchDocs.Controls.Add(Me.cb_DeleteSearched)
        Me.gb_SearchDocs.Controls.Add(Me.lbl_SearchResult)
        Me.gb_SearchDocs.Controls.Add(Me.tb_SearchResult)
        Me.gb_SearchDocs.Controls.Add(Me.chk_LimitResults)
        Me.gb_SearchDocs.Controls.Add(Me.cb_ImportDocuments)
        Me.gb_SearchDocs.Controls.Add(Me.cb_DeleteSelected)
        Me.gb_SearchDocs.Controls.Add(Me.cb_ExportSelected)
        Me.gb_SearchDocs.Controls.Add(Me.cb_OpenSelected)
        Me.gb_SearchDocs.Controls.Add(Me.cb_Next)
        Me.gb_SearchDocs.Controls.Add(Me.cb_Previous)
        Me.gb_SearchDocs.Controls.Add(Me.cb_ShowRcordsMax)
        Me.gb_SearchDocs.Controls.Add(Me.lv_SearchedDocs)
        Me.gb_SearchDocs.Controls.Add(Me.cb_Search)
        Me.gb_SearchDocs.Controls.Add(Me.tb_DB_id)
        Me.gb_SearchDocs.Controls.Add(Me.dp_to)
        Me.gb_SearchDocs.Controls.Add(Me.lbl_ToDate)
        Me.gb_SearchDocs.Controls.Add(Me.lbl_FromDate)
        Me.gb_SearchDocs.Controls.Add(Me.dp_from)
        Me.gb_SearchDocs.Controls.Add(Me.tb_DocTitle)
        Me.gb_SearchDocs.Controls.Add(Me.rb_ByID)
        Me.gb_SearchDocs.Controls.Add(Me.rb_ByDate)
        Me.gb_SearchDocs.Controls.Add(Me.rb_ByName)
        Me.gb_SearchDocs.Location = New System.Drawing.Point(5, 3)
        Me.gb_SearchDocs.Name = "gb_SearchDocs"
        Me.gb_SearchDocs.Size = New System.Drawing.Size(911, 500)
        Me.gb_SearchDocs.TabIndex = 1
        Me.gb_SearchDocs.TabStop = False
        Me.gb_SearchDocs.Text = "[Search documents:]"
        '
        'lbl_search_related_operations
        '
        Me.lbl_search_related_operations.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_search_related_operations.AutoSize = True
        Me.lbl_search_related_operations.Location = New System.Drawing.Point(662, 105)
        Me.lbl_search_related_operations.Name = "lbl_search_related_operations"
        Me.lbl_search_related_operations.Size = New System.Drawing.Size(165, 13)
        Me.lbl_search_related_operations.TabIndex = 37
        Me.lbl_search_related_operations.Text = "[Search result related operations:]"
        '
        'lbl_DB_export
        '
        Me.lbl_DB_export.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_DB_export.AutoSize = True
        Me.lbl_DB_export.Location = New System.Drawing.Point(662, 388)
        Me.lbl_DB_export.Name = "lbl_DB_export"
        Me.lbl_DB_export.Size = New System.Drawing.Size(64, 13)
        Me.lbl_DB_export.TabIndex = 36
        Me.lbl_DB_export.Text = "[DB Export:]"
        '
        'lbl_DB_import
        '
        Me.lbl_DB_import.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_DB_import.AutoSize = True
        Me.lbl_DB_import.Location = New System.Drawing.Point(662, 322)
        Me.lbl_DB_import.Name = "lbl_DB_import"
        Me.lbl_DB_import.Size = New System.Drawing.Size(63, 13)
        Me.lbl_DB_import.TabIndex = 35
        Me.lbl_DB_import.Text = "[DB Import:]"
        '
        'cb_ExportDB_originals
        '
        Me.cb_ExportDB_originals.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_ExportDB_originals.Enabled = False
        Me.cb_ExportDB_originals.Image = CType(resources.GetObject("cb_ExportDB_originals.Image"), System.Drawing.Image)
        Me.cb_ExportDB_originals.Location = New System.Drawing.Point(660, 448)
        Me.cb_ExportDB_originals.Name = "cb_ExportDB_originals"
        Me.cb_ExportDB_originals.Size = New System.Drawing.Size(240, 43)
        Me.cb_ExportDB_originals.TabIndex = 13
        Me.cb_ExportDB_originals.Text = " [Export DB - Original documents]"
        Me.cb_ExportDB_originals.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_ExportDB_originals.UseVisualStyleBackColor = True
        '
        'cb_ExportDB_plaintexts
        '
        Me.cb_ExportDB_plaintexts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_ExportDB_plaintexts.Image = CType(resources.GetObject("cb_ExportDB_plaintexts.Image"), System.Drawing.Image)
        Me.cb_ExportDB_plaintexts.Location = New System.Drawing.Point(660, 405)
        Me.cb_ExportDB_plaintexts.Name = "cb_ExportDB_plaintexts"
        Me.cb_ExportDB_plaintexts.Size = New System.Drawing.Size(240, 43)
        Me.cb_ExportDB_plaintexts.TabIndex = 12
        Me.cb_ExportDB_plaintexts.Text = " [Export DB - Plaintext documents]"
        Me.cb_ExportDB_plaintexts.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_ExportDB_plaintexts.UseVisualStyleBackColor = True
        '
        'cb_DeleteSearched
        '
        Me.cb_DeleteSearched.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_DeleteSearched.BackColor = System.Drawing.Color.Transparent
        Me.cb_DeleteSearched.Image = CType(resources.GetObject("cb_DeleteSearched.Image"), System.Drawing.Image)
        Me.cb_DeleteSearched.Location = New System.Drawing.Point(660, 253)
        Me.cb_DeleteSearched.Name = "cb_DeleteSearched"
        Me.cb_DeleteSearched.Size = New System.Drawing.Size(240, 43)
        Me.cb_DeleteSearched.TabIndex = 10
        Me.cb_DeleteSearched.Text = "  [D&elete Searched]              "
        Me.cb_DeleteSearched.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_DeleteSearched.UseVisualStyleBackColor = False
        '
        'lbl_SearchResult
        '
        Me.lbl_SearchResult.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_SearchResult.AutoSize = True
        Me.lbl_SearchResult.Location = New System.Drawing.Point(103, 391)
        Me.lbl_SearchResult.Name = "lbl_SearchResult"
        Me.lbl_SearchResult.Size = New System.Drawing.Size(83, 13)
        Me.lbl_SearchResult.TabIndex = 34
        Me.lbl_SearchResult.Text = "[Search Result:]"
        '
        'tb_SearchResult
        '
        Me.tb_SearchResult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_SearchResult.Location = New System.Drawing.Point(102, 410)
        Me.tb_SearchResult.Name = "tb_SearchResult"
        Me.tb_SearchResult.Size = New System.Drawing.Size(509, 20)
        Me.tb_SearchResult.TabIndex = 33
        '
        'chk_LimitResults
        '
        Me.chk_LimitResults.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk_LimitResults.AutoSize = True
        Me.chk_LimitResults.Checked = True
        Me.chk_LimitResults.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_LimitResults.Location = New System.Drawing.Point(733, 27)
        Me.chk_LimitResults.Name = "chk_LimitResults"
        Me.chk_LimitResults.Size = New System.Drawing.Size(90, 17)
        Me.chk_LimitResults.TabIndex = 32
        Me.chk_LimitResults.TabStop = False
        Me.chk_LimitResults.Text = "[- Show First:]"
        Me.chk_LimitResults.UseVisualStyleBackColor = True
        '
        'cb_ImportDocuments
        '
        Me.cb_ImportDocuments.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_ImportDocuments.BackColor = System.Drawing.Color.Transparent
        Me.cb_ImportDocuments.Image = CType(resources.GetObject("cb_ImportDocuments.Image"), System.Drawing.Image)
        Me.cb_ImportDocuments.Location = New System.Drawing.Point(660, 341)
        Me.cb_ImportDocuments.Name = "cb_ImportDocuments"
        Me.cb_ImportDocuments.Size = New System.Drawing.Size(240, 43)
        Me.cb_ImportDocuments.TabIndex = 11
        Me.cb_ImportDocuments.Text = "  [&Add Documents]              "
        Me.cb_ImportDocuments.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_ImportDocuments.UseVisualStyleBackColor = False
        '
        'cb_DeleteSelected
        '
        Me.cb_DeleteSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_DeleteSelected.BackColor = System.Drawing.Color.Transparent
        Me.cb_DeleteSelected.Image = CType(resources.GetObject("cb_DeleteSelected.Image"), System.Drawing.Image)
        Me.cb_DeleteSelected.Location = New System.Drawing.Point(660, 210)
        Me.cb_DeleteSelected.Name = "cb_DeleteSelected"
        Me.cb_DeleteSelected.Size = New System.Drawing.Size(240, 43)
        Me.cb_DeleteSelected.TabIndex = 9
        Me.cb_DeleteSelected.Text = "  [&Delete Selected]               "
        Me.cb_DeleteSelected.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_DeleteSelected.UseVisualStyleBackColor = False
        '
        'cb_ExportSelected
        '
        Me.cb_ExportSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_ExportSelected.BackColor = System.Drawing.Color.Transparent
        Me.cb_ExportSelected.Enabled = False
        Me.cb_ExportSelected.Image = CType(resources.GetObject("cb_ExportSelected.Image"), System.Drawing.Image)
        Me.cb_ExportSelected.Location = New System.Drawing.Point(660, 167)
        Me.cb_ExportSelected.Name = "cb_ExportSelected"
        Me.cb_ExportSelected.Size = New System.Drawing.Size(240, 43)
        Me.cb_ExportSelected.TabIndex = 8
        Me.cb_ExportSelected.Text = "  [Export &Original Documnet]"
        Me.cb_ExportSelected.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_ExportSelected.UseVisualStyleBackColor = False
        '
        'cb_OpenSelected
        '
        Me.cb_OpenSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_OpenSelected.BackColor = System.Drawing.Color.Transparent
        Me.cb_OpenSelected.Image = CType(resources.GetObject("cb_OpenSelected.Image"), System.Drawing.Image)
        Me.cb_OpenSelected.Location = New System.Drawing.Point(660, 124)
        Me.cb_OpenSelected.Name = "cb_OpenSelected"
        Me.cb_OpenSelected.Size = New System.Drawing.Size(240, 43)
        Me.cb_OpenSelected.TabIndex = 7
        Me.cb_OpenSelected.Text = "  [Open &Plaintext Version]     "
        Me.cb_OpenSelected.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_OpenSelected.UseVisualStyleBackColor = False
        '
        'cb_Next
        '
        Me.cb_Next.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_Next.BackColor = System.Drawing.Color.Transparent
        Me.cb_Next.Enabled = False
        Me.cb_Next.Image = CType(resources.GetObject("cb_Next.Image"), System.Drawing.Image)
        Me.cb_Next.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cb_Next.Location = New System.Drawing.Point(373, 436)
        Me.cb_Next.Name = "cb_Next"
        Me.cb_Next.Size = New System.Drawing.Size(240, 43)
        Me.cb_Next.TabIndex = 6
        Me.cb_Next.Text = "[&Next]  "
        Me.cb_Next.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_Next.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.cb_Next.UseVisualStyleBackColor = False
        '
        'cb_Previous
        '
        Me.cb_Previous.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cb_Previous.BackColor = System.Drawing.Color.Transparent
        Me.cb_Previous.Enabled = False
        Me.cb_Previous.Image = CType(resources.GetObject("cb_Previous.Image"), System.Drawing.Image)
        Me.cb_Previous.Location = New System.Drawing.Point(102, 436)
        Me.cb_Previous.Name = "cb_Previous"
        Me.cb_Previous.Size = New System.Drawing.Size(240, 43)
        Me.cb_Previous.TabIndex = 5
        Me.cb_Previous.Text = "  [&Previous]"
        Me.cb_Previous.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_Previous.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_Previous.UseVisualStyleBackColor = False
        '
        'cb_ShowRcordsMax
        '
        Me.cb_ShowRcordsMax.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_ShowRcordsMax.FormattingEnabled = True
        Me.cb_ShowRcordsMax.Items.AddRange(New Object() {"100", "300", "500", "1000"})
        Me.cb_ShowRcordsMax.Location = New System.Drawing.Point(834, 25)
        Me.cb_ShowRcordsMax.Name = "cb_ShowRcordsMax"
        Me.cb_ShowRcordsMax.Size = New System.Drawing.Size(66, 21)
        Me.cb_ShowRcordsMax.TabIndex = 24
        Me.cb_ShowRcordsMax.TabStop = False
        Me.cb_ShowRcordsMax.Text = "100"
        '
        'lv_SearchedDocs
        '
        Me.lv_SearchedDocs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv_SearchedDocs.Location = New System.Drawing.Point(14, 103)
        Me.lv_SearchedDocs.Name = "lv_SearchedDocs"
        Me.lv_SearchedDocs.Size = New System.Drawing.Size(637, 279)
        Me.lv_SearchedDocs.TabIndex = 23
        Me.lv_SearchedDocs.TabStop = False
        '
        'cb_Search
        '
        Me.cb_Search.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_Search.BackColor = System.Drawing.Color.Transparent
        Me.cb_Search.Image = CType(resources.GetObject("cb_Search.Image"), System.Drawing.Image)
        Me.cb_Search.Location = New System.Drawing.Point(660, 55)
        Me.cb_Search.Name = "cb_Search"
        Me.cb_Search.Size = New System.Drawing.Size(240, 43)
        Me.cb_Search.TabIndex = 4
        Me.cb_Search.Text = " [&Search Documents]          "
        Me.cb_Search.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_Search.UseVisualStyleBackColor = False
        '
        'tb_DB_id
        '
        Me.tb_DB_id.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_DB_id.Enabled = False
        Me.tb_DB_id.Location = New System.Drawing.Point(181, 77)
        Me.tb_DB_id.Name = "tb_DB_id"
        Me.tb_DB_id.Size = New System.Drawing.Size(470, 20)
        Me.tb_DB_id.TabIndex = 3
        '
        'dp_to
        '
        Me.dp_to.Enabled = False
        Me.dp_to.Location = New System.Drawing.Point(428, 51)
        Me.dp_to.Name = "dp_to"
        Me.dp_to.Size = New System.Drawing.Size(185, 20)
        Me.dp_to.TabIndex = 2
        '
        'lbl_ToDate
        '
        Me.lbl_ToDate.AutoSize = True
        Me.lbl_ToDate.Location = New System.Drawing.Point(401, 55)
        Me.lbl_ToDate.Name = "lbl_ToDate"
        Me.lbl_ToDate.Size = New System.Drawing.Size(25, 13)
        Me.lbl_ToDate.TabIndex = 14
        Me.lbl_ToDate.Text = "[to:]"
        '
        'lbl_FromDate
        '
        Me.lbl_FromDate.AutoSize = True
        Me.lbl_FromDate.Location = New System.Drawing.Point(178, 55)
        Me.lbl_FromDate.Name = "lbl_FromDate"
        Me.lbl_FromDate.Size = New System.Drawing.Size(36, 13)
        Me.lbl_FromDate.TabIndex = 13
        Me.lbl_FromDate.Text = "[from:]"
        '
        'dp_from
        '
        Me.dp_from.Enabled = False
        Me.dp_from.Location = New System.Drawing.Point(215, 51)
        Me.dp_from.Name = "dp_from"
        Me.dp_from.Size = New System.Drawing.Size(185, 20)
        Me.dp_from.TabIndex = 1
        '
        'tb_DocTitle
        '
        Me.tb_DocTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_DocTitle.Location = New System.Drawing.Point(181, 25)
        Me.tb_DocTitle.Name = "tb_DocTitle"
        Me.tb_DocTitle.Size = New System.Drawing.Size(470, 20)
        Me.tb_DocTitle.TabIndex = 0
        Me.tb_DocTitle.Text = "*"
        '
        'rb_ByID
        '
        Me.rb_ByID.AutoSize = True
        Me.rb_ByID.Location = New System.Drawing.Point(16, 77)
        Me.rb_ByID.Name = "rb_ByID"
        Me.rb_ByID.Size = New System.Drawing.Size(112, 17)
        Me.rb_ByID.TabIndex = 4
        Me.rb_ByID.Text = "[- by database ID:]"
        Me.rb_ByID.UseVisualStyleBackColor = True
        '
        'rb_ByDate
        '
        Me.rb_ByDate.AutoSize = True
        Me.rb_ByDate.Location = New System.Drawing.Point(16, 52)
        Me.rb_ByDate.Name = "rb_ByDate"
        Me.rb_ByDate.Size = New System.Drawing.Size(115, 17)
        Me.rb_ByDate.TabIndex = 3
        Me.rb_ByDate.Text = "[- by addition date:]"
        Me.rb_ByDate.UseVisualStyleBackColor = True
        '
        'rb_ByName
        '
        Me.rb_ByName.AutoSize = True
        Me.rb_ByName.Checked = True
        Me.rb_ByName.Location = New System.Drawing.Point(16, 26)
        Me.rb_ByName.Name = "rb_ByName"
        Me.rb_ByName.Size = New System.Drawing.Size(141, 17)
        Me.rb_ByName.TabIndex = 2
        Me.rb_ByName.TabStop = True
        Me.rb_ByName.Text = "[- by title OR part of title:]"
        Me.rb_ByName.UseVisualStyleBackColor = True
        '
        'tp3_DB_Services_Control
        '
        Me.tp3_DB_Services_Control.Controls.Add(Me.gb_troubleshooting)
        Me.tp3_DB_Services_Control.Controls.Add(Me.gb_maintenance_mode)
        Me.tp3_DB_Services_Control.Controls.Add(Me.gb_ServiceControl)
        Me.tp3_DB_Services_Control.Controls.Add(Me.gb_DatabaseCommands)
        Me.tp3_DB_Services_Control.Location = New System.Drawing.Point(4, 22)
        Me.tp3_DB_Services_Control.Name = "tp3_DB_Services_Control"
        Me.tp3_DB_Services_Control.Padding = New System.Windows.Forms.Padding(3)
        Me.tp3_DB_Services_Control.Size = New System.Drawing.Size(923, 509)
        Me.tp3_DB_Services_Control.TabIndex = 1
        Me.tp3_DB_Services_Control.Text = "[Database control:]"
        Me.tp3_DB_Services_Control.UseVisualStyleBackColor = True
        '
        'gb_troubleshooting
        '
        Me.gb_troubleshooting.Controls.Add(Me.cb_Clear1doc_in_queue)
        Me.gb_troubleshooting.Controls.Add(Me.cb_StartReindex)
        Me.gb_troubleshooting.Controls.Add(Me.cb_ClearProcessingQueue)
        Me.gb_troubleshooting.Location = New System.Drawing.Point(611, 171)
        Me.gb_troubleshooting.Name = "gb_troubleshooting"
        Me.gb_troubleshooting.Size = New System.Drawing.Size(296, 220)
        Me.gb_troubleshooting.TabIndex = 77
        Me.gb_troubleshooting.TabStop = False
        Me.gb_troubleshooting.Text = "[Troubleshooting:]"
        '
        'cb_Clear1doc_in_queue
        '
        Me.cb_Clear1doc_in_queue.Location = New System.Drawing.Point(13, 19)
        Me.cb_Clear1doc_in_queue.Name = "cb_Clear1doc_in_queue"
        Me.cb_Clear1doc_in_queue.Size = New System.Drawing.Size(272, 32)
        Me.cb_Clear1doc_in_queue.TabIndex = 29
        Me.cb_Clear1doc_in_queue.Text = "[Q: Remove the top document from the queue]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.cb_Clear1doc_in_queue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cb_Clear1doc_in_queue.UseVisualStyleBackColor = True
        '
        'cb_StartReindex
        '
        Me.cb_StartReindex.Location = New System.Drawing.Point(13, 83)
        Me.cb_StartReindex.Name = "cb_StartReindex"
        Me.cb_StartReindex.Size = New System.Drawing.Size(272, 32)
        Me.cb_StartReindex.TabIndex = 32
        Me.cb_StartReindex.Text = "[DB: Start internal reindex]"
        Me.cb_StartReindex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cb_StartReindex.UseVisualStyleBackColor = True
        '
        'cb_ClearProcessingQueue
        '
        Me.cb_ClearProcessingQueue.Location = New System.Drawing.Point(13, 51)
        Me.cb_ClearProcessingQueue.Name = "cb_ClearProcessingQueue"
        Me.cb_ClearProcessingQueue.Size = New System.Drawing.Size(272, 32)
        Me.cb_ClearProcessingQueue.TabIndex = 30
        Me.cb_ClearProcessingQueue.Text = "[Q: Clear the main processing queue]"
        Me.cb_ClearProcessingQueue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cb_ClearProcessingQueue.UseVisualStyleBackColor = True
        '
        'gb_maintenance_mode
        '
        Me.gb_maintenance_mode.Controls.Add(Me.pb_pdas_maintanance_mode_logo)
        Me.gb_maintenance_mode.Controls.Add(Me.lbl_client_message)
        Me.gb_maintenance_mode.Controls.Add(Me.tb_Maintenance_Mode_message)
        Me.gb_maintenance_mode.Controls.Add(Me.chk_maintenance_mode)
        Me.gb_maintenance_mode.Location = New System.Drawing.Point(311, 171)
        Me.gb_maintenance_mode.Name = "gb_maintenance_mode"
        Me.gb_maintenance_mode.Size = New System.Drawing.Size(296, 220)
        Me.gb_maintenance_mode.TabIndex = 76
        Me.gb_maintenance_mode.TabStop = False
        Me.gb_maintenance_mode.Text = "[Maintenance mode:]"
        '
        'pb_pdas_maintanance_mode_logo
        '
        Me.pb_pdas_maintanance_mode_logo.Image = CType(resources.GetObject("pb_pdas_maintanance_mode_logo.Image"), System.Drawing.Image)
        Me.pb_pdas_maintanance_mode_logo.Location = New System.Drawing.Point(107, 53)
        Me.pb_pdas_maintanance_mode_logo.Name = "pb_pdas_maintanance_mode_logo"
        Me.pb_pdas_maintanance_mode_logo.Size = New System.Drawing.Size(71, 71)
        Me.pb_pdas_maintanance_mode_logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_pdas_maintanance_mode_logo.TabIndex = 3
        Me.pb_pdas_maintanance_mode_logo.TabStop = False
        '
        'lbl_client_message
        '
        Me.lbl_client_message.AutoSize = True
        Me.lbl_client_message.Location = New System.Drawing.Point(12, 137)
        Me.lbl_client_message.Name = "lbl_client_message"
        Me.lbl_client_message.Size = New System.Drawing.Size(245, 13)
        Me.lbl_client_message.TabIndex = 2
        Me.lbl_client_message.Text = "[Messege to display to clients (PDCs) while offline:]"
        '
        'tb_Maintenance_Mode_message
        '
        Me.tb_Maintenance_Mode_message.Location = New System.Drawing.Point(7, 157)
        Me.tb_Maintenance_Mode_message.Multiline = True
        Me.tb_Maintenance_Mode_message.Name = "tb_Maintenance_Mode_message"
        Me.tb_Maintenance_Mode_message.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tb_Maintenance_Mode_message.Size = New System.Drawing.Size(282, 46)
        Me.tb_Maintenance_Mode_message.TabIndex = 1
        Me.tb_Maintenance_Mode_message.Text = "[Please try a bit later - under maintanance!]"
        '
        'chk_maintenance_mode
        '
        Me.chk_maintenance_mode.AutoSize = True
        Me.chk_maintenance_mode.Location = New System.Drawing.Point(66, 24)
        Me.chk_maintenance_mode.Name = "chk_maintenance_mode"
        Me.chk_maintenance_mode.Size = New System.Drawing.Size(169, 17)
        Me.chk_maintenance_mode.TabIndex = 0
        Me.chk_maintenance_mode.Text = "[- is under Maintenance mode]"
        Me.chk_maintenance_mode.UseVisualStyleBackColor = True
        '
        'gb_ServiceControl
        '
        Me.gb_ServiceControl.Controls.Add(Me.gb_srv_mysql_c)
        Me.gb_ServiceControl.Controls.Add(Me.gb_srv_apache_c)
        Me.gb_ServiceControl.Controls.Add(Me.gb_srv_pdas_c)
        Me.gb_ServiceControl.Location = New System.Drawing.Point(6, 10)
        Me.gb_ServiceControl.Name = "gb_ServiceControl"
        Me.gb_ServiceControl.Size = New System.Drawing.Size(908, 155)
        Me.gb_ServiceControl.TabIndex = 12
        Me.gb_ServiceControl.TabStop = False
        Me.gb_ServiceControl.Text = "[Sub-services management:]"
        '
        'gb_srv_mysql_c
        '
        Me.gb_srv_mysql_c.Controls.Add(Me.cb_srv_start_mysql)
        Me.gb_srv_mysql_c.Controls.Add(Me.cb_srv_stop_mysql)
        Me.gb_srv_mysql_c.Controls.Add(Me.cb_srv_restart_mysql)
        Me.gb_srv_mysql_c.Controls.Add(Me.PictureBox2)
        Me.gb_srv_mysql_c.Controls.Add(Me.lbl_srv_status_mysql)
        Me.gb_srv_mysql_c.Location = New System.Drawing.Point(605, 19)
        Me.gb_srv_mysql_c.Name = "gb_srv_mysql_c"
        Me.gb_srv_mysql_c.Size = New System.Drawing.Size(296, 127)
        Me.gb_srv_mysql_c.TabIndex = 77
        Me.gb_srv_mysql_c.TabStop = False
        Me.gb_srv_mysql_c.Text = "[DB Server:]"
        '
        'cb_srv_start_mysql
        '
        Me.cb_srv_start_mysql.Image = CType(resources.GetObject("cb_srv_start_mysql.Image"), System.Drawing.Image)
        Me.cb_srv_start_mysql.Location = New System.Drawing.Point(164, 21)
        Me.cb_srv_start_mysql.Name = "cb_srv_start_mysql"
        Me.cb_srv_start_mysql.Size = New System.Drawing.Size(120, 32)
        Me.cb_srv_start_mysql.TabIndex = 6
        Me.cb_srv_start_mysql.Text = " [Start]    "
        Me.cb_srv_start_mysql.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_srv_start_mysql.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_srv_start_mysql.UseVisualStyleBackColor = True
        '
        'cb_srv_stop_mysql
        '
        Me.cb_srv_stop_mysql.Image = CType(resources.GetObject("cb_srv_stop_mysql.Image"), System.Drawing.Image)
        Me.cb_srv_stop_mysql.Location = New System.Drawing.Point(164, 53)
        Me.cb_srv_stop_mysql.Name = "cb_srv_stop_mysql"
        Me.cb_srv_stop_mysql.Size = New System.Drawing.Size(120, 32)
        Me.cb_srv_stop_mysql.TabIndex = 5
        Me.cb_srv_stop_mysql.Text = " [Stop]    "
        Me.cb_srv_stop_mysql.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_srv_stop_mysql.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_srv_stop_mysql.UseVisualStyleBackColor = True
        '
        'cb_srv_restart_mysql
        '
        Me.cb_srv_restart_mysql.Image = CType(resources.GetObject("cb_srv_restart_mysql.Image"), System.Drawing.Image)
        Me.cb_srv_restart_mysql.Location = New System.Drawing.Point(164, 85)
        Me.cb_srv_restart_mysql.Name = "cb_srv_restart_mysql"
        Me.cb_srv_restart_mysql.Size = New System.Drawing.Size(120, 32)
        Me.cb_srv_restart_mysql.TabIndex = 4
        Me.cb_srv_restart_mysql.Text = " [Restart]"
        Me.cb_srv_restart_mysql.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_srv_restart_mysql.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_srv_restart_mysql.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(12, 23)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(143, 69)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'lbl_srv_status_mysql
        '
        Me.lbl_srv_status_mysql.Location = New System.Drawing.Point(12, 99)
        Me.lbl_srv_status_mysql.Name = "lbl_srv_status_mysql"
        Me.lbl_srv_status_mysql.Size = New System.Drawing.Size(143, 18)
        Me.lbl_srv_status_mysql.TabIndex = 0
        Me.lbl_srv_status_mysql.Text = "[srv state: DB service]"
        Me.lbl_srv_status_mysql.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'gb_srv_apache_c
        '
        Me.gb_srv_apache_c.Controls.Add(Me.cb_srv_start_apache)
        Me.gb_srv_apache_c.Controls.Add(Me.cb_srv_stop_apache)
        Me.gb_srv_apache_c.Controls.Add(Me.cb_srv_restart_apache)
        Me.gb_srv_apache_c.Controls.Add(Me.PictureBox1)
        Me.gb_srv_apache_c.Controls.Add(Me.lbl_srv_status_apache)
        Me.gb_srv_apache_c.Location = New System.Drawing.Point(305, 19)
        Me.gb_srv_apache_c.Name = "gb_srv_apache_c"
        Me.gb_srv_apache_c.Size = New System.Drawing.Size(296, 127)
        Me.gb_srv_apache_c.TabIndex = 76
        Me.gb_srv_apache_c.TabStop = False
        Me.gb_srv_apache_c.Text = "[Apache web-server:]"
        '
        'cb_srv_start_apache
        '
        Me.cb_srv_start_apache.Image = CType(resources.GetObject("cb_srv_start_apache.Image"), System.Drawing.Image)
        Me.cb_srv_start_apache.Location = New System.Drawing.Point(164, 21)
        Me.cb_srv_start_apache.Name = "cb_srv_start_apache"
        Me.cb_srv_start_apache.Size = New System.Drawing.Size(120, 32)
        Me.cb_srv_start_apache.TabIndex = 6
        Me.cb_srv_start_apache.Text = " [Start]    "
        Me.cb_srv_start_apache.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_srv_start_apache.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_srv_start_apache.UseVisualStyleBackColor = True
        '
        'cb_srv_stop_apache
        '
        Me.cb_srv_stop_apache.Image = CType(resources.GetObject("cb_srv_stop_apache.Image"), System.Drawing.Image)
        Me.cb_srv_stop_apache.Location = New System.Drawing.Point(164, 53)
        Me.cb_srv_stop_apache.Name = "cb_srv_stop_apache"
        Me.cb_srv_stop_apache.Size = New System.Drawing.Size(120, 32)
        Me.cb_srv_stop_apache.TabIndex = 5
        Me.cb_srv_stop_apache.Text = " [Stop]    "
        Me.cb_srv_stop_apache.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_srv_stop_apache.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_srv_stop_apache.UseVisualStyleBackColor = True
        '
        'cb_srv_restart_apache
        '
        Me.cb_srv_restart_apache.Image = CType(resources.GetObject("cb_srv_restart_apache.Image"), System.Drawing.Image)
        Me.cb_srv_restart_apache.Location = New System.Drawing.Point(164, 85)
        Me.cb_srv_restart_apache.Name = "cb_srv_restart_apache"
        Me.cb_srv_restart_apache.Size = New System.Drawing.Size(120, 32)
        Me.cb_srv_restart_apache.TabIndex = 4
        Me.cb_srv_restart_apache.Text = " [Restart]"
        Me.cb_srv_restart_apache.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_srv_restart_apache.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_srv_restart_apache.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 23)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(143, 69)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'lbl_srv_status_apache
        '
        Me.lbl_srv_status_apache.Location = New System.Drawing.Point(12, 99)
        Me.lbl_srv_status_apache.Name = "lbl_srv_status_apache"
        Me.lbl_srv_status_apache.Size = New System.Drawing.Size(143, 18)
        Me.lbl_srv_status_apache.TabIndex = 0
        Me.lbl_srv_status_apache.Text = "[srv state: web service]"
        Me.lbl_srv_status_apache.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'gb_srv_pdas_c
        '
        Me.gb_srv_pdas_c.Controls.Add(Me.cb_srv_start_pdas_core)
        Me.gb_srv_pdas_c.Controls.Add(Me.cb_srv_stop_pdas_core)
        Me.gb_srv_pdas_c.Controls.Add(Me.cb_srv_restart_pdas_core)
        Me.gb_srv_pdas_c.Controls.Add(Me.pb_srv_pdas_logo)
        Me.gb_srv_pdas_c.Controls.Add(Me.lbl_srv_status_processing_core)
        Me.gb_srv_pdas_c.Location = New System.Drawing.Point(6, 19)
        Me.gb_srv_pdas_c.Name = "gb_srv_pdas_c"
        Me.gb_srv_pdas_c.Size = New System.Drawing.Size(296, 127)
        Me.gb_srv_pdas_c.TabIndex = 75
        Me.gb_srv_pdas_c.TabStop = False
        Me.gb_srv_pdas_c.Text = "[PDAS processing core:]"
        '
        'cb_srv_start_pdas_core
        '
        Me.cb_srv_start_pdas_core.Image = CType(resources.GetObject("cb_srv_start_pdas_core.Image"), System.Drawing.Image)
        Me.cb_srv_start_pdas_core.Location = New System.Drawing.Point(164, 21)
        Me.cb_srv_start_pdas_core.Name = "cb_srv_start_pdas_core"
        Me.cb_srv_start_pdas_core.Size = New System.Drawing.Size(120, 32)
        Me.cb_srv_start_pdas_core.TabIndex = 6
        Me.cb_srv_start_pdas_core.Text = " [Start]    "
        Me.cb_srv_start_pdas_core.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_srv_start_pdas_core.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_srv_start_pdas_core.UseVisualStyleBackColor = True
        '
        'cb_srv_stop_pdas_core
        '
        Me.cb_srv_stop_pdas_core.Image = CType(resources.GetObject("cb_srv_stop_pdas_core.Image"), System.Drawing.Image)
        Me.cb_srv_stop_pdas_core.Location = New System.Drawing.Point(164, 53)
        Me.cb_srv_stop_pdas_core.Name = "cb_srv_stop_pdas_core"
        Me.cb_srv_stop_pdas_core.Size = New System.Drawing.Size(120, 32)
        Me.cb_srv_stop_pdas_core.TabIndex = 5
        Me.cb_srv_stop_pdas_core.Text = " [Stop]    "
        Me.cb_srv_stop_pdas_core.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_srv_stop_pdas_core.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_srv_stop_pdas_core.UseVisualStyleBackColor = True
        '
        'cb_srv_restart_pdas_core
        '
        Me.cb_srv_restart_pdas_core.Image = CType(resources.GetObject("cb_srv_restart_pdas_core.Image"), System.Drawing.Image)
        Me.cb_srv_restart_pdas_core.Location = New System.Drawing.Point(164, 85)
        Me.cb_srv_restart_pdas_core.Name = "cb_srv_restart_pdas_core"
        Me.cb_srv_restart_pdas_core.Size = New System.Drawing.Size(120, 32)
        Me.cb_srv_restart_pdas_core.TabIndex = 4
        Me.cb_srv_restart_pdas_core.Text = " [Restart]"
        Me.cb_srv_restart_pdas_core.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cb_srv_restart_pdas_core.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_srv_restart_pdas_core.UseVisualStyleBackColor = True
        '
        'pb_srv_pdas_logo
        '
        Me.pb_srv_pdas_logo.Image = CType(resources.GetObject("pb_srv_pdas_logo.Image"), System.Drawing.Image)
        Me.pb_srv_pdas_logo.Location = New System.Drawing.Point(12, 23)
        Me.pb_srv_pdas_logo.Name = "pb_srv_pdas_logo"
        Me.pb_srv_pdas_logo.Size = New System.Drawing.Size(143, 69)
        Me.pb_srv_pdas_logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_srv_pdas_logo.TabIndex = 3
        Me.pb_srv_pdas_logo.TabStop = False
        '
        'lbl_srv_status_processing_core
        '
        Me.lbl_srv_status_processing_core.Location = New System.Drawing.Point(12, 99)
        Me.lbl_srv_status_processing_core.Name = "lbl_srv_status_processing_core"
        Me.lbl_srv_status_processing_core.Size = New System.Drawing.Size(143, 18)
        Me.lbl_srv_status_processing_core.TabIndex = 0
        Me.lbl_srv_status_processing_core.Text = "[srv state: processing core]"
        Me.lbl_srv_status_processing_core.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'gb_DatabaseCommands
        '
        Me.gb_DatabaseCommands.Controls.Add(Me.pb_wanr_line2)
        Me.gb_DatabaseCommands.Controls.Add(Me.chk_activate_mgmt)
        Me.gb_DatabaseCommands.Controls.Add(Me.pb_wanr_line1)
        Me.gb_DatabaseCommands.Controls.Add(Me.cb_db_mgmt_CleanMainQueue)
        Me.gb_DatabaseCommands.Controls.Add(Me.cb_db_mgmt_DeleteAllSearchResults)
        Me.gb_DatabaseCommands.Controls.Add(Me.cb_db_mgmt_ErazeDatabase)
        Me.gb_DatabaseCommands.Location = New System.Drawing.Point(12, 171)
        Me.gb_DatabaseCommands.Name = "gb_DatabaseCommands"
        Me.gb_DatabaseCommands.Size = New System.Drawing.Size(296, 220)
        Me.gb_DatabaseCommands.TabIndex = 9
        Me.gb_DatabaseCommands.TabStop = False
        Me.gb_DatabaseCommands.Text = "[PDAS database management:]"
        '
        'pb_wanr_line2
        '
        Me.pb_wanr_line2.Image = CType(resources.GetObject("pb_wanr_line2.Image"), System.Drawing.Image)
        Me.pb_wanr_line2.Location = New System.Drawing.Point(12, 188)
        Me.pb_wanr_line2.Name = "pb_wanr_line2"
        Me.pb_wanr_line2.Size = New System.Drawing.Size(270, 15)
        Me.pb_wanr_line2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_wanr_line2.TabIndex = 30
        Me.pb_wanr_line2.TabStop = False
        Me.pb_wanr_line2.Visible = False
        '
        'chk_activate_mgmt
        '
        Me.chk_activate_mgmt.AutoSize = True
        Me.chk_activate_mgmt.Location = New System.Drawing.Point(39, 48)
        Me.chk_activate_mgmt.Name = "chk_activate_mgmt"
        Me.chk_activate_mgmt.Size = New System.Drawing.Size(220, 17)
        Me.chk_activate_mgmt.TabIndex = 29
        Me.chk_activate_mgmt.Text = "- Enable Commands (you may lose data!):"
        Me.chk_activate_mgmt.UseVisualStyleBackColor = True
        '
        'pb_wanr_line1
        '
        Me.pb_wanr_line1.Image = CType(resources.GetObject("pb_wanr_line1.Image"), System.Drawing.Image)
        Me.pb_wanr_line1.Location = New System.Drawing.Point(13, 22)
        Me.pb_wanr_line1.Name = "pb_wanr_line1"
        Me.pb_wanr_line1.Size = New System.Drawing.Size(270, 15)
        Me.pb_wanr_line1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_wanr_line1.TabIndex = 28
        Me.pb_wanr_line1.TabStop = False
        Me.pb_wanr_line1.Visible = False
        '
        'cb_db_mgmt_CleanMainQueue
        '
        Me.cb_db_mgmt_CleanMainQueue.Enabled = False
        Me.cb_db_mgmt_CleanMainQueue.Location = New System.Drawing.Point(11, 104)
        Me.cb_db_mgmt_CleanMainQueue.Name = "cb_db_mgmt_CleanMainQueue"
        Me.cb_db_mgmt_CleanMainQueue.Size = New System.Drawing.Size(272, 32)
        Me.cb_db_mgmt_CleanMainQueue.TabIndex = 27
        Me.cb_db_mgmt_CleanMainQueue.Text = "[FS\DB: Delete Main Queue]"
        Me.cb_db_mgmt_CleanMainQueue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cb_db_mgmt_CleanMainQueue.UseVisualStyleBackColor = True
        '
        'cb_db_mgmt_DeleteAllSearchResults
        '
        Me.cb_db_mgmt_DeleteAllSearchResults.Enabled = False
        Me.cb_db_mgmt_DeleteAllSearchResults.Location = New System.Drawing.Point(11, 136)
        Me.cb_db_mgmt_DeleteAllSearchResults.Name = "cb_db_mgmt_DeleteAllSearchResults"
        Me.cb_db_mgmt_DeleteAllSearchResults.Size = New System.Drawing.Size(272, 32)
        Me.cb_db_mgmt_DeleteAllSearchResults.TabIndex = 20
        Me.cb_db_mgmt_DeleteAllSearchResults.Text = "[FS: Delete all Search Results]"
        Me.cb_db_mgmt_DeleteAllSearchResults.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cb_db_mgmt_DeleteAllSearchResults.UseVisualStyleBackColor = True
        '
        'cb_db_mgmt_ErazeDatabase
        '
        Me.cb_db_mgmt_ErazeDatabase.Enabled = False
        Me.cb_db_mgmt_ErazeDatabase.Image = CType(resources.GetObject("cb_db_mgmt_ErazeDatabase.Image"), System.Drawing.Image)
        Me.cb_db_mgmt_ErazeDatabase.Location = New System.Drawing.Point(11, 72)
        Me.cb_db_mgmt_ErazeDatabase.Name = "cb_db_mgmt_ErazeDatabase"
        Me.cb_db_mgmt_ErazeDatabase.Size = New System.Drawing.Size(272, 32)
        Me.cb_db_mgmt_ErazeDatabase.TabIndex = 18
        Me.cb_db_mgmt_ErazeDatabase.Text = " [FS\DB: Delete All Database data]"
        Me.cb_db_mgmt_ErazeDatabase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cb_db_mgmt_ErazeDatabase.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_db_mgmt_ErazeDatabase.UseVisualStyleBackColor = True
        '
        'tb4_Advanced
        '
        Me.tb4_Advanced.Controls.Add(Me.cb_SaveSettings)
        Me.tb4_Advanced.Controls.Add(Me.gb_misc_settings)
        Me.tb4_Advanced.Controls.Add(Me.gb_Moodle)
        Me.tb4_Advanced.Location = New System.Drawing.Point(4, 22)
        Me.tb4_Advanced.Name = "tb4_Advanced"
        Me.tb4_Advanced.Size = New System.Drawing.Size(923, 509)
        Me.tb4_Advanced.TabIndex = 5
        Me.tb4_Advanced.Text = "[Advanced Settings:]"
        Me.tb4_Advanced.UseVisualStyleBackColor = True
        '
        'cb_SaveSettings
        '
        Me.cb_SaveSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_SaveSettings.BackColor = System.Drawing.Color.Transparent
        Me.cb_SaveSettings.Location = New System.Drawing.Point(726, 452)
        Me.cb_SaveSettings.Name = "cb_SaveSettings"
        Me.cb_SaveSettings.Size = New System.Drawing.Size(182, 43)
        Me.cb_SaveSettings.TabIndex = 48
        Me.cb_SaveSettings.Text = "[&Save Settings]"
        Me.cb_SaveSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cb_SaveSettings.UseVisualStyleBackColor = False
        '
        'gb_misc_settings
        '
        Me.gb_misc_settings.Controls.Add(Me.cb_log_rotate_MBs)
        Me.gb_misc_settings.Controls.Add(Me.cb_doc_max_pt_size_MBs)
        Me.gb_misc_settings.Controls.Add(Me.lbl_log_rotate_max_size)
        Me.gb_misc_settings.Controls.Add(Me.cb_doc_max_raw_size_MBs)
        Me.gb_misc_settings.Controls.Add(Me.chk_do_serverside_report_generation)
        Me.gb_misc_settings.Controls.Add(Me.lbl_doc_max_pt_size_MBs)
        Me.gb_misc_settings.Controls.Add(Me.lbl_doc_max_raw_size_MBs)
        Me.gb_misc_settings.Location = New System.Drawing.Point(8, 9)
        Me.gb_misc_settings.Name = "gb_misc_settings"
        Me.gb_misc_settings.Size = New System.Drawing.Size(327, 155)
        Me.gb_misc_settings.TabIndex = 58
        Me.gb_misc_settings.TabStop = False
        Me.gb_misc_settings.Text = "[Misc. settings:]"
        '
        'cb_log_rotate_MBs
        '
        Me.cb_log_rotate_MBs.FormattingEnabled = True
        Me.cb_log_rotate_MBs.Items.AddRange(New Object() {"10", "25", "50", "100", "500", "10000"})
        Me.cb_log_rotate_MBs.Location = New System.Drawing.Point(231, 30)
        Me.cb_log_rotate_MBs.Name = "cb_log_rotate_MBs"
        Me.cb_log_rotate_MBs.Size = New System.Drawing.Size(67, 21)
        Me.cb_log_rotate_MBs.TabIndex = 35
        Me.cb_log_rotate_MBs.Text = "??"
        '
        'cb_doc_max_pt_size_MBs
        '
        Me.cb_doc_max_pt_size_MBs.FormattingEnabled = True
        Me.cb_doc_max_pt_size_MBs.Items.AddRange(New Object() {"1", "2", "5", "10", "50", "100"})
        Me.cb_doc_max_pt_size_MBs.Location = New System.Drawing.Point(231, 108)
        Me.cb_doc_max_pt_size_MBs.Name = "cb_doc_max_pt_size_MBs"
        Me.cb_doc_max_pt_size_MBs.Size = New System.Drawing.Size(67, 21)
        Me.cb_doc_max_pt_size_MBs.TabIndex = 57
        Me.cb_doc_max_pt_size_MBs.Text = "??"
        '
        'lbl_log_rotate_max_size
        '
        Me.lbl_log_rotate_max_size.AutoSize = True
        Me.lbl_log_rotate_max_size.Location = New System.Drawing.Point(22, 34)
        Me.lbl_log_rotate_max_size.Name = "lbl_log_rotate_max_size"
        Me.lbl_log_rotate_max_size.Size = New System.Drawing.Size(192, 13)
        Me.lbl_log_rotate_max_size.TabIndex = 36
        Me.lbl_log_rotate_max_size.Text = "[Max size for each subsystem log MBs:]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'cb_doc_max_raw_size_MBs
        '
        Me.cb_doc_max_raw_size_MBs.FormattingEnabled = True
        Me.cb_doc_max_raw_size_MBs.Items.AddRange(New Object() {"1", "2", "5", "10", "50", "100"})
        Me.cb_doc_max_raw_size_MBs.Location = New System.Drawing.Point(231, 83)
        Me.cb_doc_max_raw_size_MBs.Name = "cb_doc_max_raw_size_MBs"
        Me.cb_doc_max_raw_size_MBs.Size = New System.Drawing.Size(67, 21)
        Me.cb_doc_max_raw_size_MBs.TabIndex = 56
        Me.cb_doc_max_raw_size_MBs.Text = "??"
        '
        'chk_do_serverside_report_generation
        '
        Me.chk_do_serverside_report_generation.AutoSize = True
        Me.chk_do_serverside_report_generation.Location = New System.Drawing.Point(25, 58)
        Me.chk_do_serverside_report_generation.Name = "chk_do_serverside_report_generation"
        Me.chk_do_serverside_report_generation.Size = New System.Drawing.Size(219, 17)
        Me.chk_do_serverside_report_generation.TabIndex = 37
        Me.chk_do_serverside_report_generation.Text = "[- generate Originality Reports serverside]"
        Me.chk_do_serverside_report_generation.UseVisualStyleBackColor = True
        '
        'lbl_doc_max_pt_size_MBs
        '
        Me.lbl_doc_max_pt_size_MBs.AutoSize = True
        Me.lbl_doc_max_pt_size_MBs.Location = New System.Drawing.Point(22, 111)
        Me.lbl_doc_max_pt_size_MBs.Name = "lbl_doc_max_pt_size_MBs"
        Me.lbl_doc_max_pt_size_MBs.Size = New System.Drawing.Size(191, 13)
        Me.lbl_doc_max_pt_size_MBs.TabIndex = 55
        Me.lbl_doc_max_pt_size_MBs.Text = "[Max allowed documnet plain text size:]"
        '
        'lbl_doc_max_raw_size_MBs
        '
        Me.lbl_doc_max_raw_size_MBs.AutoSize = True
        Me.lbl_doc_max_raw_size_MBs.Location = New System.Drawing.Point(22, 86)
        Me.lbl_doc_max_raw_size_MBs.Name = "lbl_doc_max_raw_size_MBs"
        Me.lbl_doc_max_raw_size_MBs.Size = New System.Drawing.Size(186, 13)
        Me.lbl_doc_max_raw_size_MBs.TabIndex = 54
        Me.lbl_doc_max_raw_size_MBs.Text = "[Max allowed documnet file size MBs:]"
        '
        'gb_Moodle
        '
        Me.gb_Moodle.Controls.Add(Me.tb_pdc_api_password)
        Me.gb_Moodle.Controls.Add(Me.Label1)
        Me.gb_Moodle.Controls.Add(Me.tb_pdc_api_username)
        Me.gb_Moodle.Controls.Add(Me.Label2)
        Me.gb_Moodle.Controls.Add(Me.tb_moodle_api_password)
        Me.gb_Moodle.Controls.Add(Me.Label4)
        Me.gb_Moodle.Controls.Add(Me.tb_moodle_api_username)
        Me.gb_Moodle.Controls.Add(Me.Label3)
        Me.gb_Moodle.Controls.Add(Me.chk_enable_Moodle_API)
        Me.gb_Moodle.Controls.Add(Me.chk_enable_PDC_API)
        Me.gb_Moodle.Location = New System.Drawing.Point(341, 9)
        Me.gb_Moodle.Name = "gb_Moodle"
        Me.gb_Moodle.Size = New System.Drawing.Size(567, 155)
        Me.gb_Moodle.TabIndex = 53
        Me.gb_Moodle.TabStop = False
        Me.gb_Moodle.Text = "[Moodle ELS settings:]"
        Me.gb_Moodle.Visible = False
        '
        'tb_pdc_api_password
        '
        Me.tb_pdc_api_password.Location = New System.Drawing.Point(144, 108)
        Me.tb_pdc_api_password.Name = "tb_pdc_api_password"
        Me.tb_pdc_api_password.Size = New System.Drawing.Size(180, 20)
        Me.tb_pdc_api_password.TabIndex = 52
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "[Moodle API username:]"
        '
        'tb_pdc_api_username
        '
        Me.tb_pdc_api_username.Location = New System.Drawing.Point(144, 82)
        Me.tb_pdc_api_username.Name = "tb_pdc_api_username"
        Me.tb_pdc_api_username.Size = New System.Drawing.Size(180, 20)
        Me.tb_pdc_api_username.TabIndex = 51
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 13)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "[Moodle API password:]"
        '
        'tb_moodle_api_password
        '
        Me.tb_moodle_api_password.Location = New System.Drawing.Point(144, 56)
        Me.tb_moodle_api_password.Name = "tb_moodle_api_password"
        Me.tb_moodle_api_password.Size = New System.Drawing.Size(180, 20)
        Me.tb_moodle_api_password.TabIndex = 50
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(107, 13)
        Me.Label4.TabIndex = 43
        Me.Label4.Text = "[PDC API username:]"
        '
        'tb_moodle_api_username
        '
        Me.tb_moodle_api_username.Location = New System.Drawing.Point(144, 30)
        Me.tb_moodle_api_username.Name = "tb_moodle_api_username"
        Me.tb_moodle_api_username.Size = New System.Drawing.Size(180, 20)
        Me.tb_moodle_api_username.TabIndex = 49
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 13)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "[PDC API password:]"
        '
        'chk_enable_Moodle_API
        '
        Me.chk_enable_Moodle_API.AutoSize = True
        Me.chk_enable_Moodle_API.Location = New System.Drawing.Point(339, 32)
        Me.chk_enable_Moodle_API.Name = "chk_enable_Moodle_API"
        Me.chk_enable_Moodle_API.Size = New System.Drawing.Size(128, 17)
        Me.chk_enable_Moodle_API.TabIndex = 46
        Me.chk_enable_Moodle_API.Text = "[- enable Moodle API]"
        Me.chk_enable_Moodle_API.UseVisualStyleBackColor = True
        '
        'chk_enable_PDC_API
        '
        Me.chk_enable_PDC_API.AutoSize = True
        Me.chk_enable_PDC_API.Location = New System.Drawing.Point(339, 85)
        Me.chk_enable_PDC_API.Name = "chk_enable_PDC_API"
        Me.chk_enable_PDC_API.Size = New System.Drawing.Size(115, 17)
        Me.chk_enable_PDC_API.TabIndex = 47
        Me.chk_enable_PDC_API.Text = "[- enable PDC API]"
        Me.chk_enable_PDC_API.UseVisualStyleBackColor = True
        '
        'ni_Main
        '
        Me.ni_Main.BalloonTipText = "[PD Accululator Server]"
        Me.ni_Main.ContextMenuStrip = Me.cm_Main
        Me.ni_Main.Icon = CType(resources.GetObject("ni_Main.Icon"), System.Drawing.Icon)
        Me.ni_Main.Text = "[PD Accululator Server]"
        Me.ni_Main.Visible = True
        '
        'cm_Main
        '
        Me.cm_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mi_StartPDC, Me.mi_ShowCC, Me.mi_ShutDownPDAS})
        Me.cm_Main.Name = "cm_Main"
        Me.cm_Main.Size = New System.Drawing.Size(247, 70)
        '
        'mi_StartPDC
        '
        Me.mi_StartPDC.Image = CType(resources.GetObject("mi_StartPDC.Image"), System.Drawing.Image)
        Me.mi_StartPDC.Name = "mi_StartPDC"
        Me.mi_StartPDC.Size = New System.Drawing.Size(246, 22)
        Me.mi_StartPDC.Text = "[Start Plagiarism Detector Client]"
        '
        'mi_ShowCC
        '
        Me.mi_ShowCC.Image = CType(resources.GetObject("mi_ShowCC.Image"), System.Drawing.Image)
        Me.mi_ShowCC.Name = "mi_ShowCC"
        Me.mi_ShowCC.Size = New System.Drawing.Size(246, 22)
        Me.mi_ShowCC.Text = "[Show PDAS Control Center]"
        '
        'mi_ShutDownPDAS
        '
        Me.mi_ShutDownPDAS.Image = CType(resources.GetObject("mi_ShutDownPDAS.Image"), System.Drawing.Image)
        Me.mi_ShutDownPDAS.Name = "mi_ShutDownPDAS"
        Me.mi_ShutDownPDAS.Size = New System.Drawing.Size(246, 22)
        Me.mi_ShutDownPDAS.Text = "[Shut Down PDAS]"
        '
        'tmr_CC_Hider
        '
        Me.tmr_CC_Hider.Enabled = True
        Me.tmr_CC_Hider.Interval = 2000
        '
        'cms_SearchedDocs
        '
        Me.cms_SearchedDocs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm_OpenPlaintextSelectedDocuments, Me.tsm_ExportSelectedOriginalDocuments, Me.tsm_DeleteSelectedDocuments, Me.ToolStripSeparator1, Me.tsm_CopySelectedDocument_FT_ToClipboard, Me.tsm_CopySelectedDocument_FNP_ToClipboard})
        Me.cms_SearchedDocs.Name = "cms_SearchedDocs"
        Me.cms_SearchedDocs.Size = New System.Drawing.Size(366, 120)
        '
        'tsm_OpenPlaintextSelectedDocuments
        '
        Me.tsm_OpenPlaintextSelectedDocuments.Name = "tsm_OpenPlaintextSelectedDocuments"
        Me.tsm_OpenPlaintextSelectedDocuments.Size = New System.Drawing.Size(365, 22)
        Me.tsm_OpenPlaintextSelectedDocuments.Text = "[Open Selected Document Text Version]"
        '
        'tsm_ExportSelectedOriginalDocuments
        '
        Me.tsm_ExportSelectedOriginalDocuments.Name = "tsm_ExportSelectedOriginalDocuments"
        Me.tsm_ExportSelectedOriginalDocuments.Size = New System.Drawing.Size(365, 22)
        Me.tsm_ExportSelectedOriginalDocuments.Text = "[Export Selected Documents Originals]"
        '
        'tsm_DeleteSelectedDocuments
        '
        Me.tsm_DeleteSelectedDocuments.Name = "tsm_DeleteSelectedDocuments"
        Me.tsm_DeleteSelectedDocuments.Size = New System.Drawing.Size(365, 22)
        Me.tsm_DeleteSelectedDocuments.Text = "[Delete Selected Documents]"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(362, 6)
        '
        'tsm_CopySelectedDocument_FT_ToClipboard
        '
        Me.tsm_CopySelectedDocument_FT_ToClipboard.Name = "tsm_CopySelectedDocument_FT_ToClipboard"
        Me.tsm_CopySelectedDocument_FT_ToClipboard.Size = New System.Drawing.Size(365, 22)
        Me.tsm_CopySelectedDocument_FT_ToClipboard.Text = "[Copy Selected Document File Title to CLipboard]"
        '
        'tsm_CopySelectedDocument_FNP_ToClipboard
        '
        Me.tsm_CopySelectedDocument_FNP_ToClipboard.Name = "tsm_CopySelectedDocument_FNP_ToClipboard"
        Me.tsm_CopySelectedDocument_FNP_ToClipboard.Size = New System.Drawing.Size(365, 22)
        Me.tsm_CopySelectedDocument_FNP_ToClipboard.Text = "[Copy Selected Document FileNamePath to CLipboard]"
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Office2007Silver
        '
        'frm_CC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(954, 562)
        Me.Controls.Add(Me.gb_ControlPanels)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(970, 600)
        Me.Name = "frm_CC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[Plagiarism Detector Accumulator Server - Control Center]"
        Me.gb_ControlPanels.ResumeLayout(False)
        Me.tc_ControlPanels.ResumeLayout(False)
        Me.tp1_PDAS_Server.ResumeLayout(False)
        Me.tp1_PDAS_Server.PerformLayout()
        Me.gb_subscription_management.ResumeLayout(False)
        Me.gb_subscription_management.PerformLayout()
        CType(Me.pb_SubscriptionWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_pdas_license_logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gb_QueueStatus.ResumeLayout(False)
        Me.gb_QueueStatus.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gb_ServerLoadMonitor.ResumeLayout(False)
        CType(Me.pb_coreVersion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gb_CapacityDetails.ResumeLayout(False)
        Me.gb_CapacityDetails.PerformLayout()
        Me.tp2_DocManager.ResumeLayout(False)
        Me.gb_SearchDocs.ResumeLayout(False)
        Me.gb_SearchDocs.PerformLayout()
        Me.tp3_DB_Services_Control.ResumeLayout(False)
        Me.gb_troubleshooting.ResumeLayout(False)
        Me.gb_maintenance_mode.ResumeLayout(False)
        Me.gb_maintenance_mode.PerformLayout()
        CType(Me.pb_pdas_maintanance_mode_logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gb_ServiceControl.ResumeLayout(False)
        Me.gb_srv_mysql_c.ResumeLayout(False)
        Me.gb_srv_mysql_c.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gb_srv_apache_c.ResumeLayout(False)
        Me.gb_srv_apache_c.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gb_srv_pdas_c.ResumeLayout(False)
        Me.gb_srv_pdas_c.PerformLayout()
        CType(Me.pb_srv_pdas_logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gb_DatabaseCommands.ResumeLayout(False)
        Me.gb_DatabaseCommands.PerformLayout()
        CType(Me.pb_wanr_line2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_wanr_line1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tb4_Advanced.ResumeLayout(False)
        Me.gb_misc_settings.ResumeLayout(False)
        Me.gb_misc_settings.PerformLayout()
        Me.gb_Moodle.ResumeLayout(False)
        Me.gb_Moodle.PerformLayout()
        Me.cm_Main.ResumeLayout(False)
        Me.cms_SearchedDocs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
