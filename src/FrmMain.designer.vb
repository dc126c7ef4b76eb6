Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.menuBar = New System.Windows.Forms.MenuStrip()
        Me.menuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFile_HardCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_File_Print_SetMergin = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_File_HardCopy_Print = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuFile_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEdit_Cut = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEdit_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEdit_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEdit_Rename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuMakeFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDeleteFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuRenameFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuEditFileNameSeq = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuEditReScan = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplaySort = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Name = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Name_ASC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Name_DSC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Hight = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Hight_ASC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Hight_DSC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Width = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Width_ASC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Width_DSC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Size = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Size_ASC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Size_DSC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Create = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Create_ASC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Create_DSC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Update = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Update_ASC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_Update_DSC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_User = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_User_ASC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_User_DSC = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_Sort_User_Reset = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuDisplay_LeftPaint_Nodisplay = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuDisplay_Propaty = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_ImageSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_ImageSize_Large = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_ImageSize_Medium = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_ImageSize_Small = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_MenuHide = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisplay_FunctionHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuDisplay_ResetLocation = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSetting_Picture_Import_Range = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSettingDragImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mneuSettingStyle = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuStyleSimple = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuStyleClassic = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuStyleExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.menu_system_setting = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuCompare = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuImageQuickCompare = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuImageSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSlidshow = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSlidshow_SingleFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSlidshow_Allfile = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuMentenance = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuHelp_Use = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuHelp_Version = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_License = New System.Windows.Forms.ToolStripMenuItem()
        Me.mneu_License_GetLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuLicense_MoveLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.stsTotalVolume = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsDirNum = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsFileCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsSearchMode = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsReadBufferProg = New System.Windows.Forms.ToolStripProgressBar()
        Me.stsWriteBufferProg = New System.Windows.Forms.ToolStripProgressBar()
        Me.stsDBAccess = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsCancel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsNotify = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsMemory = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsDateTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.TView = New System.Windows.Forms.TreeView()
        Me.menustripTreeview = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menustripMakeFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.menustripRenameFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.menustripDeleteFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.TreeViewImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.btnDeleteFolder = New System.Windows.Forms.Button()
        Me.btnMakeFolder = New System.Windows.Forms.Button()
        Me.btnFolderRename = New System.Windows.Forms.Button()
        Me.btnNegative = New System.Windows.Forms.Button()
        Me.btnExpand = New System.Windows.Forms.Button()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.VScrollBar = New System.Windows.Forms.VScrollBar()
        Me.pnlImage = New System.Windows.Forms.Panel()
        Me.lblF12 = New System.Windows.Forms.Label()
        Me.lblF11 = New System.Windows.Forms.Label()
        Me.lblF10 = New System.Windows.Forms.Label()
        Me.lblF09 = New System.Windows.Forms.Label()
        Me.lblF08 = New System.Windows.Forms.Label()
        Me.lblF07 = New System.Windows.Forms.Label()
        Me.lblF06 = New System.Windows.Forms.Label()
        Me.lblF05 = New System.Windows.Forms.Label()
        Me.lblF04 = New System.Windows.Forms.Label()
        Me.lblF03 = New System.Windows.Forms.Label()
        Me.lblF02 = New System.Windows.Forms.Label()
        Me.lblF01 = New System.Windows.Forms.Label()
        Me.TimerTViewMouseOver = New System.Windows.Forms.Timer(Me.components)
        Me.TimerMouse = New System.Windows.Forms.Timer(Me.components)
        Me.ContMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.contxtCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.contxtPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.contxtDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.contxtRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.contxtProperty = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerDrop = New System.Windows.Forms.Timer(Me.components)
        Me.TimerFSWatcher = New System.Windows.Forms.Timer(Me.components)
        Me.WebClientTimer = New System.Windows.Forms.Timer(Me.components)
        Me.menuBar.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.pnlLeft.SuspendLayout()
        Me.menustripTreeview.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.ContMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuBar
        '
        Me.menuBar.BackColor = System.Drawing.SystemColors.ControlLight
        Me.menuBar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.menuBar.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.menuBar.GripMargin = New System.Windows.Forms.Padding(0)
        Me.menuBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile, Me.menuEdit, Me.menuDisplay, Me.menuSetting, Me.menuCompare, Me.menuSlidshow, Me.menuMentenance, Me.menuHelp})
        Me.menuBar.Location = New System.Drawing.Point(2, 2)
        Me.menuBar.Name = "menuBar"
        Me.menuBar.Padding = New System.Windows.Forms.Padding(0)
        Me.menuBar.Size = New System.Drawing.Size(1140, 24)
        Me.menuBar.TabIndex = 1
        Me.menuBar.Text = "MenuStrip1"
        '
        'menuFile
        '
        Me.menuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile_HardCopy, Me.ToolStripSeparator1, Me.menuFile_Exit})
        Me.menuFile.Name = "menuFile"
        Me.menuFile.Size = New System.Drawing.Size(107, 24)
        Me.menuFile.Text = "ファイル(&F)"
        '
        'menuFile_HardCopy
        '
        Me.menuFile_HardCopy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu_File_Print_SetMergin, Me.menu_File_HardCopy_Print})
        Me.menuFile_HardCopy.Image = CType(resources.GetObject("menuFile_HardCopy.Image"), System.Drawing.Image)
        Me.menuFile_HardCopy.Name = "menuFile_HardCopy"
        Me.menuFile_HardCopy.Size = New System.Drawing.Size(194, 22)
        Me.menuFile_HardCopy.Text = "ハードコピー(&P)"
        Me.menuFile_HardCopy.Visible = False
        '
        'menu_File_Print_SetMergin
        '
        Me.menu_File_Print_SetMergin.Image = CType(resources.GetObject("menu_File_Print_SetMergin.Image"), System.Drawing.Image)
        Me.menu_File_Print_SetMergin.Name = "menu_File_Print_SetMergin"
        Me.menu_File_Print_SetMergin.Size = New System.Drawing.Size(249, 22)
        Me.menu_File_Print_SetMergin.Text = "余白設定(&M)"
        '
        'menu_File_HardCopy_Print
        '
        Me.menu_File_HardCopy_Print.Image = CType(resources.GetObject("menu_File_HardCopy_Print.Image"), System.Drawing.Image)
        Me.menu_File_HardCopy_Print.Name = "menu_File_HardCopy_Print"
        Me.menu_File_HardCopy_Print.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.menu_File_HardCopy_Print.Size = New System.Drawing.Size(249, 22)
        Me.menu_File_HardCopy_Print.Text = "ハードコピー(&P)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(191, 6)
        Me.ToolStripSeparator1.Visible = False
        '
        'menuFile_Exit
        '
        Me.menuFile_Exit.Image = CType(resources.GetObject("menuFile_Exit.Image"), System.Drawing.Image)
        Me.menuFile_Exit.Name = "menuFile_Exit"
        Me.menuFile_Exit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.menuFile_Exit.Size = New System.Drawing.Size(194, 22)
        Me.menuFile_Exit.Text = "終了(&X)"
        '
        'menuEdit
        '
        Me.menuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuEdit_Cut, Me.menuEdit_Paste, Me.menuEdit_Delete, Me.menuEdit_Rename, Me.ToolStripSeparator2, Me.menuMakeFolder, Me.menuDeleteFolder, Me.menuRenameFolder, Me.ToolStripSeparator5, Me.menuEditFileNameSeq, Me.ToolStripSeparator4, Me.menuEditReScan})
        Me.menuEdit.Name = "menuEdit"
        Me.menuEdit.Size = New System.Drawing.Size(75, 24)
        Me.menuEdit.Text = "編集(&E)"
        '
        'menuEdit_Cut
        '
        Me.menuEdit_Cut.Enabled = False
        Me.menuEdit_Cut.Image = CType(resources.GetObject("menuEdit_Cut.Image"), System.Drawing.Image)
        Me.menuEdit_Cut.Name = "menuEdit_Cut"
        Me.menuEdit_Cut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.menuEdit_Cut.Size = New System.Drawing.Size(249, 22)
        Me.menuEdit_Cut.Text = "切り取り(&T)"
        '
        'menuEdit_Paste
        '
        Me.menuEdit_Paste.Enabled = False
        Me.menuEdit_Paste.Image = CType(resources.GetObject("menuEdit_Paste.Image"), System.Drawing.Image)
        Me.menuEdit_Paste.Name = "menuEdit_Paste"
        Me.menuEdit_Paste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.menuEdit_Paste.Size = New System.Drawing.Size(249, 22)
        Me.menuEdit_Paste.Text = "貼り付け(&P)"
        '
        'menuEdit_Delete
        '
        Me.menuEdit_Delete.Enabled = False
        Me.menuEdit_Delete.Image = CType(resources.GetObject("menuEdit_Delete.Image"), System.Drawing.Image)
        Me.menuEdit_Delete.Name = "menuEdit_Delete"
        Me.menuEdit_Delete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.menuEdit_Delete.Size = New System.Drawing.Size(249, 22)
        Me.menuEdit_Delete.Text = "削除(&D)"
        '
        'menuEdit_Rename
        '
        Me.menuEdit_Rename.Enabled = False
        Me.menuEdit_Rename.Image = CType(resources.GetObject("menuEdit_Rename.Image"), System.Drawing.Image)
        Me.menuEdit_Rename.Name = "menuEdit_Rename"
        Me.menuEdit_Rename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.menuEdit_Rename.Size = New System.Drawing.Size(249, 22)
        Me.menuEdit_Rename.Text = "名前の変更(&R)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(246, 6)
        '
        'menuMakeFolder
        '
        Me.menuMakeFolder.Enabled = False
        Me.menuMakeFolder.Name = "menuMakeFolder"
        Me.menuMakeFolder.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.menuMakeFolder.Size = New System.Drawing.Size(249, 22)
        Me.menuMakeFolder.Text = "フォルダの作成"
        '
        'menuDeleteFolder
        '
        Me.menuDeleteFolder.Enabled = False
        Me.menuDeleteFolder.Image = CType(resources.GetObject("menuDeleteFolder.Image"), System.Drawing.Image)
        Me.menuDeleteFolder.Name = "menuDeleteFolder"
        Me.menuDeleteFolder.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F9), System.Windows.Forms.Keys)
        Me.menuDeleteFolder.Size = New System.Drawing.Size(249, 22)
        Me.menuDeleteFolder.Text = "フォルダの削除"
        '
        'menuRenameFolder
        '
        Me.menuRenameFolder.Enabled = False
        Me.menuRenameFolder.Image = CType(resources.GetObject("menuRenameFolder.Image"), System.Drawing.Image)
        Me.menuRenameFolder.Name = "menuRenameFolder"
        Me.menuRenameFolder.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F8), System.Windows.Forms.Keys)
        Me.menuRenameFolder.Size = New System.Drawing.Size(249, 22)
        Me.menuRenameFolder.Text = "フォルダ名変更"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(246, 6)
        '
        'menuEditFileNameSeq
        '
        Me.menuEditFileNameSeq.Enabled = False
        Me.menuEditFileNameSeq.Name = "menuEditFileNameSeq"
        Me.menuEditFileNameSeq.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.menuEditFileNameSeq.Size = New System.Drawing.Size(249, 22)
        Me.menuEditFileNameSeq.Text = "ファイル名連番化"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(246, 6)
        '
        'menuEditReScan
        '
        Me.menuEditReScan.Enabled = False
        Me.menuEditReScan.Image = CType(resources.GetObject("menuEditReScan.Image"), System.Drawing.Image)
        Me.menuEditReScan.Name = "menuEditReScan"
        Me.menuEditReScan.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F10), System.Windows.Forms.Keys)
        Me.menuEditReScan.Size = New System.Drawing.Size(249, 22)
        Me.menuEditReScan.Text = "再スキャン"
        '
        'menuDisplay
        '
        Me.menuDisplay.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDisplaySort, Me.ToolStripSeparator6, Me.menuDisplay_LeftPaint_Nodisplay, Me.ToolStripSeparator7, Me.menuDisplay_Propaty, Me.menuDisplay_ImageSize, Me.menuDisplay_MenuHide, Me.menuDisplay_FunctionHelp, Me.ToolStripSeparator13, Me.menuDisplay_ResetLocation})
        Me.menuDisplay.Name = "menuDisplay"
        Me.menuDisplay.Size = New System.Drawing.Size(75, 24)
        Me.menuDisplay.Text = "表示(&D)"
        '
        'menuDisplaySort
        '
        Me.menuDisplaySort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDisplay_Sort_Name, Me.menuDisplay_Sort_Hight, Me.menuDisplay_Sort_Width, Me.menuDisplay_Sort_Size, Me.menuDisplay_Sort_Create, Me.menuDisplay_Sort_Update, Me.menuDisplay_Sort_User})
        Me.menuDisplaySort.Enabled = False
        Me.menuDisplaySort.Name = "menuDisplaySort"
        Me.menuDisplaySort.Size = New System.Drawing.Size(393, 22)
        Me.menuDisplaySort.Text = "並べ替え(&S)"
        '
        'menuDisplay_Sort_Name
        '
        Me.menuDisplay_Sort_Name.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDisplay_Sort_Name_ASC, Me.menuDisplay_Sort_Name_DSC})
        Me.menuDisplay_Sort_Name.Image = CType(resources.GetObject("menuDisplay_Sort_Name.Image"), System.Drawing.Image)
        Me.menuDisplay_Sort_Name.Name = "menuDisplay_Sort_Name"
        Me.menuDisplay_Sort_Name.Size = New System.Drawing.Size(226, 22)
        Me.menuDisplay_Sort_Name.Text = "名前(&N)"
        '
        'menuDisplay_Sort_Name_ASC
        '
        Me.menuDisplay_Sort_Name_ASC.Checked = True
        Me.menuDisplay_Sort_Name_ASC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.menuDisplay_Sort_Name_ASC.Name = "menuDisplay_Sort_Name_ASC"
        Me.menuDisplay_Sort_Name_ASC.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_Name_ASC.Size = New System.Drawing.Size(201, 22)
        Me.menuDisplay_Sort_Name_ASC.Text = "昇順(&A)"
        '
        'menuDisplay_Sort_Name_DSC
        '
        Me.menuDisplay_Sort_Name_DSC.Name = "menuDisplay_Sort_Name_DSC"
        Me.menuDisplay_Sort_Name_DSC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_Name_DSC.Size = New System.Drawing.Size(201, 22)
        Me.menuDisplay_Sort_Name_DSC.Text = "降順(&D)"
        '
        'menuDisplay_Sort_Hight
        '
        Me.menuDisplay_Sort_Hight.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDisplay_Sort_Hight_ASC, Me.menuDisplay_Sort_Hight_DSC})
        Me.menuDisplay_Sort_Hight.Image = CType(resources.GetObject("menuDisplay_Sort_Hight.Image"), System.Drawing.Image)
        Me.menuDisplay_Sort_Hight.Name = "menuDisplay_Sort_Hight"
        Me.menuDisplay_Sort_Hight.Size = New System.Drawing.Size(226, 22)
        Me.menuDisplay_Sort_Hight.Text = "画像高さ(&H)"
        '
        'menuDisplay_Sort_Hight_ASC
        '
        Me.menuDisplay_Sort_Hight_ASC.Name = "menuDisplay_Sort_Hight_ASC"
        Me.menuDisplay_Sort_Hight_ASC.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_Hight_ASC.Size = New System.Drawing.Size(201, 22)
        Me.menuDisplay_Sort_Hight_ASC.Text = "昇順(&A)"
        '
        'menuDisplay_Sort_Hight_DSC
        '
        Me.menuDisplay_Sort_Hight_DSC.Name = "menuDisplay_Sort_Hight_DSC"
        Me.menuDisplay_Sort_Hight_DSC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_Hight_DSC.Size = New System.Drawing.Size(201, 22)
        Me.menuDisplay_Sort_Hight_DSC.Text = "降順(&D)"
        '
        'menuDisplay_Sort_Width
        '
        Me.menuDisplay_Sort_Width.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDisplay_Sort_Width_ASC, Me.menuDisplay_Sort_Width_DSC})
        Me.menuDisplay_Sort_Width.Image = CType(resources.GetObject("menuDisplay_Sort_Width.Image"), System.Drawing.Image)
        Me.menuDisplay_Sort_Width.Name = "menuDisplay_Sort_Width"
        Me.menuDisplay_Sort_Width.Size = New System.Drawing.Size(226, 22)
        Me.menuDisplay_Sort_Width.Text = "画像幅(W)"
        '
        'menuDisplay_Sort_Width_ASC
        '
        Me.menuDisplay_Sort_Width_ASC.Name = "menuDisplay_Sort_Width_ASC"
        Me.menuDisplay_Sort_Width_ASC.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_Width_ASC.Size = New System.Drawing.Size(201, 22)
        Me.menuDisplay_Sort_Width_ASC.Text = "昇順(&A)"
        '
        'menuDisplay_Sort_Width_DSC
        '
        Me.menuDisplay_Sort_Width_DSC.Name = "menuDisplay_Sort_Width_DSC"
        Me.menuDisplay_Sort_Width_DSC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_Width_DSC.Size = New System.Drawing.Size(201, 22)
        Me.menuDisplay_Sort_Width_DSC.Text = "降順(&D)"
        '
        'menuDisplay_Sort_Size
        '
        Me.menuDisplay_Sort_Size.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDisplay_Sort_Size_ASC, Me.menuDisplay_Sort_Size_DSC})
        Me.menuDisplay_Sort_Size.Image = CType(resources.GetObject("menuDisplay_Sort_Size.Image"), System.Drawing.Image)
        Me.menuDisplay_Sort_Size.Name = "menuDisplay_Sort_Size"
        Me.menuDisplay_Sort_Size.Size = New System.Drawing.Size(226, 22)
        Me.menuDisplay_Sort_Size.Text = "ファイルサイズ(&F)"
        '
        'menuDisplay_Sort_Size_ASC
        '
        Me.menuDisplay_Sort_Size_ASC.Name = "menuDisplay_Sort_Size_ASC"
        Me.menuDisplay_Sort_Size_ASC.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_Size_ASC.Size = New System.Drawing.Size(201, 22)
        Me.menuDisplay_Sort_Size_ASC.Text = "昇順(&A)"
        '
        'menuDisplay_Sort_Size_DSC
        '
        Me.menuDisplay_Sort_Size_DSC.Name = "menuDisplay_Sort_Size_DSC"
        Me.menuDisplay_Sort_Size_DSC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_Size_DSC.Size = New System.Drawing.Size(201, 22)
        Me.menuDisplay_Sort_Size_DSC.Text = "降順(&D)"
        '
        'menuDisplay_Sort_Create
        '
        Me.menuDisplay_Sort_Create.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDisplay_Sort_Create_ASC, Me.menuDisplay_Sort_Create_DSC})
        Me.menuDisplay_Sort_Create.Image = CType(resources.GetObject("menuDisplay_Sort_Create.Image"), System.Drawing.Image)
        Me.menuDisplay_Sort_Create.Name = "menuDisplay_Sort_Create"
        Me.menuDisplay_Sort_Create.Size = New System.Drawing.Size(226, 22)
        Me.menuDisplay_Sort_Create.Text = "ファイル作成日時(&C)"
        '
        'menuDisplay_Sort_Create_ASC
        '
        Me.menuDisplay_Sort_Create_ASC.Name = "menuDisplay_Sort_Create_ASC"
        Me.menuDisplay_Sort_Create_ASC.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_Create_ASC.Size = New System.Drawing.Size(201, 22)
        Me.menuDisplay_Sort_Create_ASC.Text = "昇順(&A)"
        '
        'menuDisplay_Sort_Create_DSC
        '
        Me.menuDisplay_Sort_Create_DSC.Name = "menuDisplay_Sort_Create_DSC"
        Me.menuDisplay_Sort_Create_DSC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_Create_DSC.Size = New System.Drawing.Size(201, 22)
        Me.menuDisplay_Sort_Create_DSC.Text = "降順(&D)"
        '
        'menuDisplay_Sort_Update
        '
        Me.menuDisplay_Sort_Update.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDisplay_Sort_Update_ASC, Me.menuDisplay_Sort_Update_DSC})
        Me.menuDisplay_Sort_Update.Image = CType(resources.GetObject("menuDisplay_Sort_Update.Image"), System.Drawing.Image)
        Me.menuDisplay_Sort_Update.Name = "menuDisplay_Sort_Update"
        Me.menuDisplay_Sort_Update.Size = New System.Drawing.Size(226, 22)
        Me.menuDisplay_Sort_Update.Text = "ファイル更新日時(&U)"
        '
        'menuDisplay_Sort_Update_ASC
        '
        Me.menuDisplay_Sort_Update_ASC.Name = "menuDisplay_Sort_Update_ASC"
        Me.menuDisplay_Sort_Update_ASC.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_Update_ASC.Size = New System.Drawing.Size(201, 22)
        Me.menuDisplay_Sort_Update_ASC.Text = "昇順(&A)"
        '
        'menuDisplay_Sort_Update_DSC
        '
        Me.menuDisplay_Sort_Update_DSC.Name = "menuDisplay_Sort_Update_DSC"
        Me.menuDisplay_Sort_Update_DSC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_Update_DSC.Size = New System.Drawing.Size(201, 22)
        Me.menuDisplay_Sort_Update_DSC.Text = "降順(&D)"
        '
        'menuDisplay_Sort_User
        '
        Me.menuDisplay_Sort_User.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDisplay_Sort_User_ASC, Me.menuDisplay_Sort_User_DSC, Me.menuDisplay_Sort_User_Reset})
        Me.menuDisplay_Sort_User.Image = CType(resources.GetObject("menuDisplay_Sort_User.Image"), System.Drawing.Image)
        Me.menuDisplay_Sort_User.Name = "menuDisplay_Sort_User"
        Me.menuDisplay_Sort_User.Size = New System.Drawing.Size(226, 22)
        Me.menuDisplay_Sort_User.Text = "指定された並び順(&J)"
        '
        'menuDisplay_Sort_User_ASC
        '
        Me.menuDisplay_Sort_User_ASC.Name = "menuDisplay_Sort_User_ASC"
        Me.menuDisplay_Sort_User_ASC.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F7), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_User_ASC.Size = New System.Drawing.Size(233, 22)
        Me.menuDisplay_Sort_User_ASC.Text = "昇順(&A)"
        '
        'menuDisplay_Sort_User_DSC
        '
        Me.menuDisplay_Sort_User_DSC.Name = "menuDisplay_Sort_User_DSC"
        Me.menuDisplay_Sort_User_DSC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F7), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_User_DSC.Size = New System.Drawing.Size(233, 22)
        Me.menuDisplay_Sort_User_DSC.Text = "降順(&D)"
        '
        'menuDisplay_Sort_User_Reset
        '
        Me.menuDisplay_Sort_User_Reset.Name = "menuDisplay_Sort_User_Reset"
        Me.menuDisplay_Sort_User_Reset.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F8), System.Windows.Forms.Keys)
        Me.menuDisplay_Sort_User_Reset.Size = New System.Drawing.Size(233, 22)
        Me.menuDisplay_Sort_User_Reset.Text = "リセット(&R)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(390, 6)
        '
        'menuDisplay_LeftPaint_Nodisplay
        '
        Me.menuDisplay_LeftPaint_Nodisplay.Image = CType(resources.GetObject("menuDisplay_LeftPaint_Nodisplay.Image"), System.Drawing.Image)
        Me.menuDisplay_LeftPaint_Nodisplay.Name = "menuDisplay_LeftPaint_Nodisplay"
        Me.menuDisplay_LeftPaint_Nodisplay.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.menuDisplay_LeftPaint_Nodisplay.Size = New System.Drawing.Size(393, 22)
        Me.menuDisplay_LeftPaint_Nodisplay.Text = "左ペインを非表示(&L)"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(390, 6)
        '
        'menuDisplay_Propaty
        '
        Me.menuDisplay_Propaty.Enabled = False
        Me.menuDisplay_Propaty.Image = CType(resources.GetObject("menuDisplay_Propaty.Image"), System.Drawing.Image)
        Me.menuDisplay_Propaty.Name = "menuDisplay_Propaty"
        Me.menuDisplay_Propaty.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.menuDisplay_Propaty.Size = New System.Drawing.Size(393, 22)
        Me.menuDisplay_Propaty.Text = "画像のプロパティ(&P)"
        '
        'menuDisplay_ImageSize
        '
        Me.menuDisplay_ImageSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDisplay_ImageSize_Large, Me.menuDisplay_ImageSize_Medium, Me.menuDisplay_ImageSize_Small})
        Me.menuDisplay_ImageSize.Image = CType(resources.GetObject("menuDisplay_ImageSize.Image"), System.Drawing.Image)
        Me.menuDisplay_ImageSize.Name = "menuDisplay_ImageSize"
        Me.menuDisplay_ImageSize.Size = New System.Drawing.Size(393, 22)
        Me.menuDisplay_ImageSize.Text = "イメージ表示サイズ(&D)"
        '
        'menuDisplay_ImageSize_Large
        '
        Me.menuDisplay_ImageSize_Large.Name = "menuDisplay_ImageSize_Large"
        Me.menuDisplay_ImageSize_Large.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.menuDisplay_ImageSize_Large.Size = New System.Drawing.Size(217, 22)
        Me.menuDisplay_ImageSize_Large.Text = "大[160×120](&1)"
        '
        'menuDisplay_ImageSize_Medium
        '
        Me.menuDisplay_ImageSize_Medium.Checked = True
        Me.menuDisplay_ImageSize_Medium.CheckState = System.Windows.Forms.CheckState.Checked
        Me.menuDisplay_ImageSize_Medium.Name = "menuDisplay_ImageSize_Medium"
        Me.menuDisplay_ImageSize_Medium.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.menuDisplay_ImageSize_Medium.Size = New System.Drawing.Size(217, 22)
        Me.menuDisplay_ImageSize_Medium.Text = "中[120× 90](&2)"
        '
        'menuDisplay_ImageSize_Small
        '
        Me.menuDisplay_ImageSize_Small.Name = "menuDisplay_ImageSize_Small"
        Me.menuDisplay_ImageSize_Small.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.menuDisplay_ImageSize_Small.Size = New System.Drawing.Size(217, 22)
        Me.menuDisplay_ImageSize_Small.Text = "小[ 90× 68](&3)"
        '
        'menuDisplay_MenuHide
        '
        Me.menuDisplay_MenuHide.Image = CType(resources.GetObject("menuDisplay_MenuHide.Image"), System.Drawing.Image)
        Me.menuDisplay_MenuHide.Name = "menuDisplay_MenuHide"
        Me.menuDisplay_MenuHide.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F12), System.Windows.Forms.Keys)
        Me.menuDisplay_MenuHide.Size = New System.Drawing.Size(393, 22)
        Me.menuDisplay_MenuHide.Text = "メニューの表示/非表示(&M)"
        '
        'menuDisplay_FunctionHelp
        '
        Me.menuDisplay_FunctionHelp.Image = CType(resources.GetObject("menuDisplay_FunctionHelp.Image"), System.Drawing.Image)
        Me.menuDisplay_FunctionHelp.Name = "menuDisplay_FunctionHelp"
        Me.menuDisplay_FunctionHelp.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F12), System.Windows.Forms.Keys)
        Me.menuDisplay_FunctionHelp.Size = New System.Drawing.Size(393, 22)
        Me.menuDisplay_FunctionHelp.Text = "ファンクションの表示/非表示(&F)"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(390, 6)
        '
        'menuDisplay_ResetLocation
        '
        Me.menuDisplay_ResetLocation.Image = CType(resources.GetObject("menuDisplay_ResetLocation.Image"), System.Drawing.Image)
        Me.menuDisplay_ResetLocation.Name = "menuDisplay_ResetLocation"
        Me.menuDisplay_ResetLocation.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F11), System.Windows.Forms.Keys)
        Me.menuDisplay_ResetLocation.Size = New System.Drawing.Size(393, 22)
        Me.menuDisplay_ResetLocation.Text = "表示位置のリセット(&R)"
        '
        'menuSetting
        '
        Me.menuSetting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuSetting_Picture_Import_Range, Me.menuSettingDragImage, Me.mneuSettingStyle, Me.ToolStripSeparator3, Me.menu_system_setting})
        Me.menuSetting.Name = "menuSetting"
        Me.menuSetting.Size = New System.Drawing.Size(75, 24)
        Me.menuSetting.Text = "設定(&S)"
        '
        'menuSetting_Picture_Import_Range
        '
        Me.menuSetting_Picture_Import_Range.Image = CType(resources.GetObject("menuSetting_Picture_Import_Range.Image"), System.Drawing.Image)
        Me.menuSetting_Picture_Import_Range.Name = "menuSetting_Picture_Import_Range"
        Me.menuSetting_Picture_Import_Range.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.menuSetting_Picture_Import_Range.Size = New System.Drawing.Size(290, 22)
        Me.menuSetting_Picture_Import_Range.Text = "画像取込範囲(&R)"
        '
        'menuSettingDragImage
        '
        Me.menuSettingDragImage.Checked = True
        Me.menuSettingDragImage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.menuSettingDragImage.Name = "menuSettingDragImage"
        Me.menuSettingDragImage.Size = New System.Drawing.Size(290, 22)
        Me.menuSettingDragImage.Text = "ドラッグ中のイメージ表示(&I)"
        '
        'mneuSettingStyle
        '
        Me.mneuSettingStyle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuStyleSimple, Me.menuStyleClassic, Me.menuStyleExplorer})
        Me.mneuSettingStyle.Image = CType(resources.GetObject("mneuSettingStyle.Image"), System.Drawing.Image)
        Me.mneuSettingStyle.Name = "mneuSettingStyle"
        Me.mneuSettingStyle.Size = New System.Drawing.Size(290, 22)
        Me.mneuSettingStyle.Text = "表示スタイル(&S)"
        '
        'menuStyleSimple
        '
        Me.menuStyleSimple.Name = "menuStyleSimple"
        Me.menuStyleSimple.Size = New System.Drawing.Size(178, 22)
        Me.menuStyleSimple.Text = "シンプル(&S)"
        '
        'menuStyleClassic
        '
        Me.menuStyleClassic.Name = "menuStyleClassic"
        Me.menuStyleClassic.Size = New System.Drawing.Size(178, 22)
        Me.menuStyleClassic.Text = "クラシック(&C)"
        '
        'menuStyleExplorer
        '
        Me.menuStyleExplorer.Name = "menuStyleExplorer"
        Me.menuStyleExplorer.Size = New System.Drawing.Size(178, 22)
        Me.menuStyleExplorer.Text = "Explorer似(&E)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(287, 6)
        '
        'menu_system_setting
        '
        Me.menu_system_setting.Image = CType(resources.GetObject("menu_system_setting.Image"), System.Drawing.Image)
        Me.menu_system_setting.Name = "menu_system_setting"
        Me.menu_system_setting.Size = New System.Drawing.Size(290, 22)
        Me.menu_system_setting.Text = "システム設定(&F)"
        '
        'menuCompare
        '
        Me.menuCompare.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuImageQuickCompare, Me.menuImageSearch})
        Me.menuCompare.Name = "menuCompare"
        Me.menuCompare.Size = New System.Drawing.Size(107, 24)
        Me.menuCompare.Text = "画像比較(&C)"
        '
        'menuImageQuickCompare
        '
        Me.menuImageQuickCompare.Image = CType(resources.GetObject("menuImageQuickCompare.Image"), System.Drawing.Image)
        Me.menuImageQuickCompare.Name = "menuImageQuickCompare"
        Me.menuImageQuickCompare.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.menuImageQuickCompare.Size = New System.Drawing.Size(241, 22)
        Me.menuImageQuickCompare.Text = "クイック比較(&Q)"
        '
        'menuImageSearch
        '
        Me.menuImageSearch.Image = CType(resources.GetObject("menuImageSearch.Image"), System.Drawing.Image)
        Me.menuImageSearch.Name = "menuImageSearch"
        Me.menuImageSearch.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.menuImageSearch.Size = New System.Drawing.Size(241, 22)
        Me.menuImageSearch.Text = "画像比較(&C)"
        '
        'menuSlidshow
        '
        Me.menuSlidshow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuSlidshow_SingleFolder, Me.menuSlidshow_Allfile})
        Me.menuSlidshow.Name = "menuSlidshow"
        Me.menuSlidshow.Size = New System.Drawing.Size(155, 24)
        Me.menuSlidshow.Text = "スライドショー(&L)"
        '
        'menuSlidshow_SingleFolder
        '
        Me.menuSlidshow_SingleFolder.Image = CType(resources.GetObject("menuSlidshow_SingleFolder.Image"), System.Drawing.Image)
        Me.menuSlidshow_SingleFolder.Name = "menuSlidshow_SingleFolder"
        Me.menuSlidshow_SingleFolder.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.menuSlidshow_SingleFolder.Size = New System.Drawing.Size(241, 22)
        Me.menuSlidshow_SingleFolder.Text = "このフォルダ(&O)"
        '
        'menuSlidshow_Allfile
        '
        Me.menuSlidshow_Allfile.Image = CType(resources.GetObject("menuSlidshow_Allfile.Image"), System.Drawing.Image)
        Me.menuSlidshow_Allfile.Name = "menuSlidshow_Allfile"
        Me.menuSlidshow_Allfile.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.menuSlidshow_Allfile.Size = New System.Drawing.Size(241, 22)
        Me.menuSlidshow_Allfile.Text = "全てのフォルダ(&A)"
        '
        'menuMentenance
        '
        Me.menuMentenance.Name = "menuMentenance"
        Me.menuMentenance.Size = New System.Drawing.Size(75, 24)
        Me.menuMentenance.Text = "保守(&M)"
        '
        'menuHelp
        '
        Me.menuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuHelp_Use, Me.menuHelp_Version, Me.menu_License})
        Me.menuHelp.Name = "menuHelp"
        Me.menuHelp.Size = New System.Drawing.Size(91, 24)
        Me.menuHelp.Text = "ヘルプ(&H)"
        '
        'menuHelp_Use
        '
        Me.menuHelp_Use.Image = CType(resources.GetObject("menuHelp_Use.Image"), System.Drawing.Image)
        Me.menuHelp_Use.Name = "menuHelp_Use"
        Me.menuHelp_Use.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.menuHelp_Use.Size = New System.Drawing.Size(210, 22)
        Me.menuHelp_Use.Text = "使い方(&U)"
        '
        'menuHelp_Version
        '
        Me.menuHelp_Version.Image = CType(resources.GetObject("menuHelp_Version.Image"), System.Drawing.Image)
        Me.menuHelp_Version.Name = "menuHelp_Version"
        Me.menuHelp_Version.Size = New System.Drawing.Size(210, 22)
        Me.menuHelp_Version.Text = "バージョン情報(&V)"
        '
        'menu_License
        '
        Me.menu_License.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mneu_License_GetLicense, Me.menuLicense_MoveLicense})
        Me.menu_License.Image = CType(resources.GetObject("menu_License.Image"), System.Drawing.Image)
        Me.menu_License.Name = "menu_License"
        Me.menu_License.Size = New System.Drawing.Size(210, 22)
        Me.menu_License.Text = "ライセンス(&L)"
        '
        'mneu_License_GetLicense
        '
        Me.mneu_License_GetLicense.Image = CType(resources.GetObject("mneu_License_GetLicense.Image"), System.Drawing.Image)
        Me.mneu_License_GetLicense.Name = "mneu_License_GetLicense"
        Me.mneu_License_GetLicense.Size = New System.Drawing.Size(226, 22)
        Me.mneu_License_GetLicense.Text = "ライセンスの入手(&G)"
        '
        'menuLicense_MoveLicense
        '
        Me.menuLicense_MoveLicense.Image = CType(resources.GetObject("menuLicense_MoveLicense.Image"), System.Drawing.Image)
        Me.menuLicense_MoveLicense.Name = "menuLicense_MoveLicense"
        Me.menuLicense_MoveLicense.Size = New System.Drawing.Size(226, 22)
        Me.menuLicense_MoveLicense.Text = "ライセンスの移行(&L)"
        '
        'StatusBar
        '
        Me.StatusBar.BackColor = System.Drawing.SystemColors.ControlLight
        Me.StatusBar.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusBar.GripMargin = New System.Windows.Forms.Padding(1)
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsTotalVolume, Me.stsDirNum, Me.stsFileCount, Me.stsSearchMode, Me.stsReadBufferProg, Me.stsWriteBufferProg, Me.stsDBAccess, Me.stsMessage, Me.stsCancel, Me.stsNotify, Me.stsMemory, Me.stsDateTime})
        Me.StatusBar.Location = New System.Drawing.Point(2, 674)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusBar.ShowItemToolTips = True
        Me.StatusBar.Size = New System.Drawing.Size(1140, 25)
        Me.StatusBar.SizingGrip = False
        Me.StatusBar.TabIndex = 2
        '
        'stsTotalVolume
        '
        Me.stsTotalVolume.AutoToolTip = True
        Me.stsTotalVolume.BackColor = System.Drawing.Color.White
        Me.stsTotalVolume.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsTotalVolume.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsTotalVolume.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.stsTotalVolume.Name = "stsTotalVolume"
        Me.stsTotalVolume.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.stsTotalVolume.Size = New System.Drawing.Size(23, 20)
        Me.stsTotalVolume.Text = "0"
        Me.stsTotalVolume.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.stsTotalVolume.ToolTipText = "全ファイル数"
        '
        'stsDirNum
        '
        Me.stsDirNum.AutoToolTip = True
        Me.stsDirNum.BackColor = System.Drawing.Color.White
        Me.stsDirNum.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsDirNum.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsDirNum.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.stsDirNum.Name = "stsDirNum"
        Me.stsDirNum.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.stsDirNum.Size = New System.Drawing.Size(25, 20)
        Me.stsDirNum.Text = "0"
        Me.stsDirNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.stsDirNum.ToolTipText = "全フォルダ数"
        '
        'stsFileCount
        '
        Me.stsFileCount.AutoToolTip = True
        Me.stsFileCount.BackColor = System.Drawing.Color.White
        Me.stsFileCount.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsFileCount.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsFileCount.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.stsFileCount.Name = "stsFileCount"
        Me.stsFileCount.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.stsFileCount.Size = New System.Drawing.Size(23, 20)
        Me.stsFileCount.Text = "0"
        Me.stsFileCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.stsFileCount.ToolTipText = "フォルダ内取込済みファイル数"
        '
        'stsSearchMode
        '
        Me.stsSearchMode.AutoToolTip = True
        Me.stsSearchMode.BackColor = System.Drawing.Color.White
        Me.stsSearchMode.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsSearchMode.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stsSearchMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.stsSearchMode.Name = "stsSearchMode"
        Me.stsSearchMode.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.stsSearchMode.Size = New System.Drawing.Size(63, 20)
        Me.stsSearchMode.Text = "Single"
        Me.stsSearchMode.ToolTipText = "画像取込み範囲"
        '
        'stsReadBufferProg
        '
        Me.stsReadBufferProg.AutoSize = False
        Me.stsReadBufferProg.AutoToolTip = True
        Me.stsReadBufferProg.BackColor = System.Drawing.Color.White
        Me.stsReadBufferProg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.stsReadBufferProg.Margin = New System.Windows.Forms.Padding(3)
        Me.stsReadBufferProg.Maximum = 1000
        Me.stsReadBufferProg.Name = "stsReadBufferProg"
        Me.stsReadBufferProg.Size = New System.Drawing.Size(55, 19)
        Me.stsReadBufferProg.Step = 2
        Me.stsReadBufferProg.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.stsReadBufferProg.ToolTipText = "読込バッファーの使用数"
        '
        'stsWriteBufferProg
        '
        Me.stsWriteBufferProg.BackColor = System.Drawing.Color.White
        Me.stsWriteBufferProg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.stsWriteBufferProg.Name = "stsWriteBufferProg"
        Me.stsWriteBufferProg.Size = New System.Drawing.Size(55, 19)
        Me.stsWriteBufferProg.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.stsWriteBufferProg.ToolTipText = "書込みバッファーの使用数"
        '
        'stsDBAccess
        '
        Me.stsDBAccess.AutoSize = False
        Me.stsDBAccess.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.stsDBAccess.Enabled = False
        Me.stsDBAccess.Image = CType(resources.GetObject("stsDBAccess.Image"), System.Drawing.Image)
        Me.stsDBAccess.Margin = New System.Windows.Forms.Padding(3, 3, 0, 2)
        Me.stsDBAccess.Name = "stsDBAccess"
        Me.stsDBAccess.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.stsDBAccess.Size = New System.Drawing.Size(19, 20)
        '
        'stsMessage
        '
        Me.stsMessage.BackColor = System.Drawing.Color.White
        Me.stsMessage.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsMessage.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsMessage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.stsMessage.Margin = New System.Windows.Forms.Padding(3, 3, 0, 2)
        Me.stsMessage.Name = "stsMessage"
        Me.stsMessage.Padding = New System.Windows.Forms.Padding(5, 0, 2, 0)
        Me.stsMessage.Size = New System.Drawing.Size(594, 20)
        Me.stsMessage.Spring = True
        Me.stsMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'stsCancel
        '
        Me.stsCancel.AutoToolTip = True
        Me.stsCancel.BackColor = System.Drawing.SystemColors.Control
        Me.stsCancel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsCancel.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.stsCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.stsCancel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.stsCancel.Margin = New System.Windows.Forms.Padding(3)
        Me.stsCancel.Name = "stsCancel"
        Me.stsCancel.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.stsCancel.Size = New System.Drawing.Size(65, 19)
        Me.stsCancel.Text = "Cancel"
        Me.stsCancel.ToolTipText = "画像取込のキャンセル"
        '
        'stsNotify
        '
        Me.stsNotify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.stsNotify.Enabled = False
        Me.stsNotify.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stsNotify.ForeColor = System.Drawing.Color.Red
        Me.stsNotify.Image = CType(resources.GetObject("stsNotify.Image"), System.Drawing.Image)
        Me.stsNotify.Margin = New System.Windows.Forms.Padding(3, 3, 3, 2)
        Me.stsNotify.Name = "stsNotify"
        Me.stsNotify.Size = New System.Drawing.Size(16, 20)
        Me.stsNotify.Text = "！"
        '
        'stsMemory
        '
        Me.stsMemory.BackColor = System.Drawing.Color.White
        Me.stsMemory.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsMemory.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsMemory.Margin = New System.Windows.Forms.Padding(3, 3, 1, 3)
        Me.stsMemory.Name = "stsMemory"
        Me.stsMemory.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.stsMemory.Size = New System.Drawing.Size(65, 19)
        Me.stsMemory.Text = "0.00GB"
        Me.stsMemory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.stsMemory.ToolTipText = "メモリーの使用量"
        '
        'stsDateTime
        '
        Me.stsDateTime.BackColor = System.Drawing.Color.White
        Me.stsDateTime.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsDateTime.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsDateTime.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.stsDateTime.Margin = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.stsDateTime.Name = "stsDateTime"
        Me.stsDateTime.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.stsDateTime.Size = New System.Drawing.Size(57, 19)
        Me.stsDateTime.Text = "12:14"
        '
        'SplitContainer
        '
        Me.SplitContainer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(2, 26)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.pnlLeft)
        Me.SplitContainer.Panel1MinSize = 212
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.pnlRight)
        Me.SplitContainer.Panel2MinSize = 500
        Me.SplitContainer.Size = New System.Drawing.Size(1140, 648)
        Me.SplitContainer.SplitterDistance = 212
        Me.SplitContainer.SplitterWidth = 5
        Me.SplitContainer.TabIndex = 2
        '
        'pnlLeft
        '
        Me.pnlLeft.BackColor = System.Drawing.SystemColors.Control
        Me.pnlLeft.Controls.Add(Me.TView)
        Me.pnlLeft.Controls.Add(Me.btnDeleteFolder)
        Me.pnlLeft.Controls.Add(Me.btnMakeFolder)
        Me.pnlLeft.Controls.Add(Me.btnFolderRename)
        Me.pnlLeft.Controls.Add(Me.btnNegative)
        Me.pnlLeft.Controls.Add(Me.btnExpand)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(208, 644)
        Me.pnlLeft.TabIndex = 0
        '
        'TView
        '
        Me.TView.BackColor = System.Drawing.Color.White
        Me.TView.ContextMenuStrip = Me.menustripTreeview
        Me.TView.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TView.ImageIndex = 0
        Me.TView.ImageList = Me.TreeViewImageList
        Me.TView.Location = New System.Drawing.Point(0, 45)
        Me.TView.Name = "TView"
        Me.TView.SelectedImageIndex = 6
        Me.TView.ShowLines = False
        Me.TView.ShowRootLines = False
        Me.TView.Size = New System.Drawing.Size(206, 602)
        Me.TView.TabIndex = 7
        '
        'menustripTreeview
        '
        Me.menustripTreeview.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.menustripTreeview.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menustripMakeFolder, Me.menustripRenameFolder, Me.ToolStripSeparator9, Me.menustripDeleteFolder})
        Me.menustripTreeview.Name = "mnustripTreeview"
        Me.menustripTreeview.Size = New System.Drawing.Size(211, 76)
        '
        'menustripMakeFolder
        '
        Me.menustripMakeFolder.Enabled = False
        Me.menustripMakeFolder.Image = CType(resources.GetObject("menustripMakeFolder.Image"), System.Drawing.Image)
        Me.menustripMakeFolder.Name = "menustripMakeFolder"
        Me.menustripMakeFolder.Size = New System.Drawing.Size(210, 22)
        Me.menustripMakeFolder.Text = "フォルダ作成(&C)"
        '
        'menustripRenameFolder
        '
        Me.menustripRenameFolder.Enabled = False
        Me.menustripRenameFolder.Image = CType(resources.GetObject("menustripRenameFolder.Image"), System.Drawing.Image)
        Me.menustripRenameFolder.Name = "menustripRenameFolder"
        Me.menustripRenameFolder.Size = New System.Drawing.Size(210, 22)
        Me.menustripRenameFolder.Text = "フォルダ名変更(&R)"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(207, 6)
        '
        'menustripDeleteFolder
        '
        Me.menustripDeleteFolder.Enabled = False
        Me.menustripDeleteFolder.Image = CType(resources.GetObject("menustripDeleteFolder.Image"), System.Drawing.Image)
        Me.menustripDeleteFolder.Name = "menustripDeleteFolder"
        Me.menustripDeleteFolder.Size = New System.Drawing.Size(210, 22)
        Me.menustripDeleteFolder.Text = "フォルダ削除(&X)"
        '
        'TreeViewImageList
        '
        Me.TreeViewImageList.ImageStream = CType(resources.GetObject("TreeViewImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeViewImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeViewImageList.Images.SetKeyName(0, "PC.ico")
        Me.TreeViewImageList.Images.SetKeyName(1, "drive.png")
        Me.TreeViewImageList.Images.SetKeyName(2, "drive_network.png")
        Me.TreeViewImageList.Images.SetKeyName(3, "cd.png")
        Me.TreeViewImageList.Images.SetKeyName(4, "drive_cd_empty.png")
        Me.TreeViewImageList.Images.SetKeyName(5, "folder.png")
        Me.TreeViewImageList.Images.SetKeyName(6, "folder_green.png")
        Me.TreeViewImageList.Images.SetKeyName(7, "question.png")
        Me.TreeViewImageList.Images.SetKeyName(8, "arrow_down.png")
        Me.TreeViewImageList.Images.SetKeyName(9, "desktop.ico")
        Me.TreeViewImageList.Images.SetKeyName(10, "Document.ico")
        Me.TreeViewImageList.Images.SetKeyName(11, "Picture.ico")
        Me.TreeViewImageList.Images.SetKeyName(12, "video.png")
        Me.TreeViewImageList.Images.SetKeyName(13, "music.png")
        '
        'btnDeleteFolder
        '
        Me.btnDeleteFolder.Enabled = False
        Me.btnDeleteFolder.Image = CType(resources.GetObject("btnDeleteFolder.Image"), System.Drawing.Image)
        Me.btnDeleteFolder.Location = New System.Drawing.Point(171, 3)
        Me.btnDeleteFolder.Name = "btnDeleteFolder"
        Me.btnDeleteFolder.Size = New System.Drawing.Size(36, 36)
        Me.btnDeleteFolder.TabIndex = 6
        Me.btnDeleteFolder.UseVisualStyleBackColor = True
        '
        'btnMakeFolder
        '
        Me.btnMakeFolder.Enabled = False
        Me.btnMakeFolder.Image = CType(resources.GetObject("btnMakeFolder.Image"), System.Drawing.Image)
        Me.btnMakeFolder.Location = New System.Drawing.Point(129, 3)
        Me.btnMakeFolder.Name = "btnMakeFolder"
        Me.btnMakeFolder.Size = New System.Drawing.Size(36, 36)
        Me.btnMakeFolder.TabIndex = 5
        Me.btnMakeFolder.UseVisualStyleBackColor = True
        '
        'btnFolderRename
        '
        Me.btnFolderRename.Enabled = False
        Me.btnFolderRename.Image = CType(resources.GetObject("btnFolderRename.Image"), System.Drawing.Image)
        Me.btnFolderRename.Location = New System.Drawing.Point(87, 3)
        Me.btnFolderRename.Name = "btnFolderRename"
        Me.btnFolderRename.Size = New System.Drawing.Size(36, 36)
        Me.btnFolderRename.TabIndex = 4
        Me.btnFolderRename.UseVisualStyleBackColor = True
        '
        'btnNegative
        '
        Me.btnNegative.Image = CType(resources.GetObject("btnNegative.Image"), System.Drawing.Image)
        Me.btnNegative.Location = New System.Drawing.Point(45, 3)
        Me.btnNegative.Name = "btnNegative"
        Me.btnNegative.Size = New System.Drawing.Size(36, 36)
        Me.btnNegative.TabIndex = 3
        Me.btnNegative.UseVisualStyleBackColor = True
        '
        'btnExpand
        '
        Me.btnExpand.BackColor = System.Drawing.Color.White
        Me.btnExpand.Image = CType(resources.GetObject("btnExpand.Image"), System.Drawing.Image)
        Me.btnExpand.Location = New System.Drawing.Point(3, 3)
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Size = New System.Drawing.Size(36, 36)
        Me.btnExpand.TabIndex = 2
        Me.btnExpand.UseVisualStyleBackColor = False
        '
        'pnlRight
        '
        Me.pnlRight.BackColor = System.Drawing.SystemColors.Control
        Me.pnlRight.Controls.Add(Me.VScrollBar)
        Me.pnlRight.Controls.Add(Me.pnlImage)
        Me.pnlRight.Controls.Add(Me.lblF12)
        Me.pnlRight.Controls.Add(Me.lblF11)
        Me.pnlRight.Controls.Add(Me.lblF10)
        Me.pnlRight.Controls.Add(Me.lblF09)
        Me.pnlRight.Controls.Add(Me.lblF08)
        Me.pnlRight.Controls.Add(Me.lblF07)
        Me.pnlRight.Controls.Add(Me.lblF06)
        Me.pnlRight.Controls.Add(Me.lblF05)
        Me.pnlRight.Controls.Add(Me.lblF04)
        Me.pnlRight.Controls.Add(Me.lblF03)
        Me.pnlRight.Controls.Add(Me.lblF02)
        Me.pnlRight.Controls.Add(Me.lblF01)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRight.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlRight.Location = New System.Drawing.Point(0, 0)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(919, 644)
        Me.pnlRight.TabIndex = 1
        '
        'VScrollBar
        '
        Me.VScrollBar.Dock = System.Windows.Forms.DockStyle.Right
        Me.VScrollBar.Location = New System.Drawing.Point(904, 0)
        Me.VScrollBar.Name = "VScrollBar"
        Me.VScrollBar.Size = New System.Drawing.Size(15, 644)
        Me.VScrollBar.SmallChange = 3
        Me.VScrollBar.TabIndex = 0
        '
        'pnlImage
        '
        Me.pnlImage.Location = New System.Drawing.Point(8, 13)
        Me.pnlImage.Name = "pnlImage"
        Me.pnlImage.Size = New System.Drawing.Size(191, 171)
        Me.pnlImage.TabIndex = 25
        '
        'lblF12
        '
        Me.lblF12.BackColor = System.Drawing.Color.PaleGreen
        Me.lblF12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblF12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblF12.Location = New System.Drawing.Point(822, 625)
        Me.lblF12.Name = "lblF12"
        Me.lblF12.Size = New System.Drawing.Size(65, 18)
        Me.lblF12.TabIndex = 24
        Me.lblF12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF12.Visible = False
        '
        'lblF11
        '
        Me.lblF11.BackColor = System.Drawing.Color.PaleGreen
        Me.lblF11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblF11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblF11.Location = New System.Drawing.Point(750, 625)
        Me.lblF11.Name = "lblF11"
        Me.lblF11.Size = New System.Drawing.Size(65, 18)
        Me.lblF11.TabIndex = 23
        Me.lblF11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF11.Visible = False
        '
        'lblF10
        '
        Me.lblF10.BackColor = System.Drawing.Color.PaleGreen
        Me.lblF10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblF10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblF10.Location = New System.Drawing.Point(678, 625)
        Me.lblF10.Name = "lblF10"
        Me.lblF10.Size = New System.Drawing.Size(65, 18)
        Me.lblF10.TabIndex = 22
        Me.lblF10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF10.Visible = False
        '
        'lblF09
        '
        Me.lblF09.BackColor = System.Drawing.Color.PaleGreen
        Me.lblF09.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblF09.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblF09.Location = New System.Drawing.Point(606, 625)
        Me.lblF09.Name = "lblF09"
        Me.lblF09.Size = New System.Drawing.Size(65, 18)
        Me.lblF09.TabIndex = 21
        Me.lblF09.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF09.Visible = False
        '
        'lblF08
        '
        Me.lblF08.BackColor = System.Drawing.Color.BurlyWood
        Me.lblF08.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblF08.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblF08.Location = New System.Drawing.Point(522, 625)
        Me.lblF08.Name = "lblF08"
        Me.lblF08.Size = New System.Drawing.Size(65, 18)
        Me.lblF08.TabIndex = 20
        Me.lblF08.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF08.Visible = False
        '
        'lblF07
        '
        Me.lblF07.BackColor = System.Drawing.Color.BurlyWood
        Me.lblF07.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblF07.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblF07.Location = New System.Drawing.Point(450, 625)
        Me.lblF07.Name = "lblF07"
        Me.lblF07.Size = New System.Drawing.Size(65, 18)
        Me.lblF07.TabIndex = 19
        Me.lblF07.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF07.Visible = False
        '
        'lblF06
        '
        Me.lblF06.BackColor = System.Drawing.Color.BurlyWood
        Me.lblF06.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblF06.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblF06.Location = New System.Drawing.Point(378, 625)
        Me.lblF06.Name = "lblF06"
        Me.lblF06.Size = New System.Drawing.Size(65, 18)
        Me.lblF06.TabIndex = 18
        Me.lblF06.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF06.Visible = False
        '
        'lblF05
        '
        Me.lblF05.BackColor = System.Drawing.Color.BurlyWood
        Me.lblF05.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblF05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblF05.Location = New System.Drawing.Point(306, 625)
        Me.lblF05.Name = "lblF05"
        Me.lblF05.Size = New System.Drawing.Size(65, 18)
        Me.lblF05.TabIndex = 17
        Me.lblF05.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF05.Visible = False
        '
        'lblF04
        '
        Me.lblF04.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblF04.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblF04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblF04.Location = New System.Drawing.Point(223, 625)
        Me.lblF04.Name = "lblF04"
        Me.lblF04.Size = New System.Drawing.Size(65, 18)
        Me.lblF04.TabIndex = 16
        Me.lblF04.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF04.Visible = False
        '
        'lblF03
        '
        Me.lblF03.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblF03.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblF03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblF03.Location = New System.Drawing.Point(152, 625)
        Me.lblF03.Name = "lblF03"
        Me.lblF03.Size = New System.Drawing.Size(65, 18)
        Me.lblF03.TabIndex = 15
        Me.lblF03.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF03.Visible = False
        '
        'lblF02
        '
        Me.lblF02.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblF02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblF02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblF02.Location = New System.Drawing.Point(80, 625)
        Me.lblF02.Name = "lblF02"
        Me.lblF02.Size = New System.Drawing.Size(65, 18)
        Me.lblF02.TabIndex = 14
        Me.lblF02.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF02.Visible = False
        '
        'lblF01
        '
        Me.lblF01.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblF01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblF01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblF01.Location = New System.Drawing.Point(8, 625)
        Me.lblF01.Name = "lblF01"
        Me.lblF01.Size = New System.Drawing.Size(65, 18)
        Me.lblF01.TabIndex = 13
        Me.lblF01.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblF01.Visible = False
        '
        'TimerTViewMouseOver
        '
        Me.TimerTViewMouseOver.Interval = 2000
        '
        'ContMenuStrip
        '
        Me.ContMenuStrip.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ContMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.contxtCut, Me.contxtPaste, Me.ToolStripSeparator14, Me.contxtDelete, Me.ToolStripSeparator15, Me.contxtRename, Me.ToolStripSeparator16, Me.contxtProperty})
        Me.ContMenuStrip.Name = "ContextMenuStrip"
        Me.ContMenuStrip.Size = New System.Drawing.Size(190, 132)
        '
        'contxtCut
        '
        Me.contxtCut.Enabled = False
        Me.contxtCut.Image = CType(resources.GetObject("contxtCut.Image"), System.Drawing.Image)
        Me.contxtCut.Name = "contxtCut"
        Me.contxtCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.contxtCut.Size = New System.Drawing.Size(189, 22)
        Me.contxtCut.Text = "切り取り"
        '
        'contxtPaste
        '
        Me.contxtPaste.Enabled = False
        Me.contxtPaste.Image = CType(resources.GetObject("contxtPaste.Image"), System.Drawing.Image)
        Me.contxtPaste.Name = "contxtPaste"
        Me.contxtPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.contxtPaste.Size = New System.Drawing.Size(189, 22)
        Me.contxtPaste.Text = "貼り付け"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(186, 6)
        '
        'contxtDelete
        '
        Me.contxtDelete.Enabled = False
        Me.contxtDelete.Image = CType(resources.GetObject("contxtDelete.Image"), System.Drawing.Image)
        Me.contxtDelete.Name = "contxtDelete"
        Me.contxtDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.contxtDelete.Size = New System.Drawing.Size(189, 22)
        Me.contxtDelete.Text = "削除"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(186, 6)
        '
        'contxtRename
        '
        Me.contxtRename.Enabled = False
        Me.contxtRename.Image = CType(resources.GetObject("contxtRename.Image"), System.Drawing.Image)
        Me.contxtRename.Name = "contxtRename"
        Me.contxtRename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.contxtRename.Size = New System.Drawing.Size(189, 22)
        Me.contxtRename.Text = "名前の変更"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(186, 6)
        '
        'contxtProperty
        '
        Me.contxtProperty.Enabled = False
        Me.contxtProperty.Image = CType(resources.GetObject("contxtProperty.Image"), System.Drawing.Image)
        Me.contxtProperty.Name = "contxtProperty"
        Me.contxtProperty.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.contxtProperty.Size = New System.Drawing.Size(189, 22)
        Me.contxtProperty.Text = "プロパティ(&P)"
        '
        'TimerFSWatcher
        '
        Me.TimerFSWatcher.Interval = 1000
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(1144, 701)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.menuBar)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(1155, FormHeight)
        Me.Name = "FrmMain"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = MyName
        Me.menuBar.ResumeLayout(False)
        Me.menuBar.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.pnlLeft.ResumeLayout(False)
        Me.menustripTreeview.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.ContMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
