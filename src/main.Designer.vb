<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class main
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'ACHTUNG: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(main))
        Me.slblTR1 = New System.Windows.Forms.Label
        Me.slblTR2 = New System.Windows.Forms.Label
        Me.slblTR3 = New System.Windows.Forms.Label
        Me.slblTR4 = New System.Windows.Forms.Label
        Me.lblTR1InstalledMod = New System.Windows.Forms.Label
        Me.lblTR2InstalledMod = New System.Windows.Forms.Label
        Me.lblTR3InstalledMod = New System.Windows.Forms.Label
        Me.lblTR4InstalledMod = New System.Windows.Forms.Label
        Me.lblTR5InstalledMod = New System.Windows.Forms.Label
        Me.wbReadmeView = New System.Windows.Forms.WebBrowser
        Me.TRGameIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.cmdStart = New System.Windows.Forms.ToolStripButton
        Me.cmdInstall = New System.Windows.Forms.ToolStripButton
        Me.cmdSettings = New System.Windows.Forms.ToolStripButton
        Me.cmdAdd = New System.Windows.Forms.ToolStripButton
        Me.cmdRemove = New System.Windows.Forms.ToolStripButton
        Me.cmdWWW = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tssbExtras = New System.Windows.Forms.ToolStripSplitButton
        Me.tmiAddAudioPackage = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiRenameTitleAuthor = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.TR1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TR2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StrTR2Setup = New System.Windows.Forms.ToolStripMenuItem
        Me.TR3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.strTR3Setup = New System.Windows.Forms.ToolStripMenuItem
        Me.TR4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StrVolEffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.strTR4Setup = New System.Windows.Forms.ToolStripMenuItem
        Me.TR5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.strTR5Setup = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.rtbReadmeView = New System.Windows.Forms.RichTextBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.lstModList = New System.Windows.Forms.ListView
        Me.cName = New System.Windows.Forms.ColumnHeader
        Me.cAutor = New System.Windows.Forms.ColumnHeader
        Me.cSize = New System.Windows.Forms.ColumnHeader
        Me.cFDate = New System.Windows.Forms.ColumnHeader
        Me.cNLevels = New System.Windows.Forms.ColumnHeader
        Me.cFinished = New System.Windows.Forms.ColumnHeader
        Me.cModScore = New System.Windows.Forms.ColumnHeader
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip3 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip4 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip5 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdSave = New System.Windows.Forms.Button
        Me.picModScren = New System.Windows.Forms.PictureBox
        Me.lblLastPlayText = New System.Windows.Forms.Label
        Me.lblModName = New System.Windows.Forms.Label
        Me.lblAuthor = New System.Windows.Forms.Label
        Me.lblFolderText = New System.Windows.Forms.Label
        Me.lblFileName = New System.Windows.Forms.Label
        Me.lblFolder = New System.Windows.Forms.Label
        Me.lblFileNameText = New System.Windows.Forms.Label
        Me.lblLastplay = New System.Windows.Forms.Label
        Me.lblAuthorText = New System.Windows.Forms.Label
        Me.chkFinished = New System.Windows.Forms.CheckBox
        Me.grpStats = New System.Windows.Forms.GroupBox
        Me.chkNewExe = New System.Windows.Forms.CheckBox
        Me.chkNGLevel = New System.Windows.Forms.CheckBox
        Me.lblRating = New System.Windows.Forms.Label
        Me.dudRating = New System.Windows.Forms.DomainUpDown
        Me.chkNewMovies = New System.Windows.Forms.CheckBox
        Me.chkNewMusic = New System.Windows.Forms.CheckBox
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picModScren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStats.SuspendLayout()
        Me.SuspendLayout()
        '
        'slblTR1
        '
        Me.slblTR1.AutoSize = True
        Me.slblTR1.Location = New System.Drawing.Point(12, 36)
        Me.slblTR1.Name = "slblTR1"
        Me.slblTR1.Size = New System.Drawing.Size(43, 13)
        Me.slblTR1.TabIndex = 1
        Me.slblTR1.Text = "slblTR1"
        '
        'slblTR2
        '
        Me.slblTR2.AutoSize = True
        Me.slblTR2.Location = New System.Drawing.Point(186, 36)
        Me.slblTR2.Name = "slblTR2"
        Me.slblTR2.Size = New System.Drawing.Size(43, 13)
        Me.slblTR2.TabIndex = 2
        Me.slblTR2.Text = "slblTR2"
        '
        'slblTR3
        '
        Me.slblTR3.AutoSize = True
        Me.slblTR3.Location = New System.Drawing.Point(361, 36)
        Me.slblTR3.Name = "slblTR3"
        Me.slblTR3.Size = New System.Drawing.Size(43, 13)
        Me.slblTR3.TabIndex = 3
        Me.slblTR3.Text = "slblTR3"
        '
        'slblTR4
        '
        Me.slblTR4.AutoSize = True
        Me.slblTR4.Location = New System.Drawing.Point(535, 36)
        Me.slblTR4.Name = "slblTR4"
        Me.slblTR4.Size = New System.Drawing.Size(43, 13)
        Me.slblTR4.TabIndex = 4
        Me.slblTR4.Text = "slblTR4"
        '
        'lblTR1InstalledMod
        '
        Me.lblTR1InstalledMod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTR1InstalledMod.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTR1InstalledMod.ForeColor = System.Drawing.Color.Lime
        Me.lblTR1InstalledMod.Location = New System.Drawing.Point(3, 0)
        Me.lblTR1InstalledMod.MaximumSize = New System.Drawing.Size(390, 17)
        Me.lblTR1InstalledMod.MinimumSize = New System.Drawing.Size(60, 17)
        Me.lblTR1InstalledMod.Name = "lblTR1InstalledMod"
        Me.lblTR1InstalledMod.Size = New System.Drawing.Size(190, 17)
        Me.lblTR1InstalledMod.TabIndex = 6
        '
        'lblTR2InstalledMod
        '
        Me.lblTR2InstalledMod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTR2InstalledMod.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTR2InstalledMod.ForeColor = System.Drawing.Color.Lime
        Me.lblTR2InstalledMod.Location = New System.Drawing.Point(201, 0)
        Me.lblTR2InstalledMod.MaximumSize = New System.Drawing.Size(390, 17)
        Me.lblTR2InstalledMod.MinimumSize = New System.Drawing.Size(60, 17)
        Me.lblTR2InstalledMod.Name = "lblTR2InstalledMod"
        Me.lblTR2InstalledMod.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.lblTR2InstalledMod.Size = New System.Drawing.Size(190, 17)
        Me.lblTR2InstalledMod.TabIndex = 7
        '
        'lblTR3InstalledMod
        '
        Me.lblTR3InstalledMod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTR3InstalledMod.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTR3InstalledMod.ForeColor = System.Drawing.Color.Lime
        Me.lblTR3InstalledMod.Location = New System.Drawing.Point(399, 0)
        Me.lblTR3InstalledMod.MaximumSize = New System.Drawing.Size(390, 17)
        Me.lblTR3InstalledMod.MinimumSize = New System.Drawing.Size(60, 17)
        Me.lblTR3InstalledMod.Name = "lblTR3InstalledMod"
        Me.lblTR3InstalledMod.Size = New System.Drawing.Size(190, 17)
        Me.lblTR3InstalledMod.TabIndex = 8
        '
        'lblTR4InstalledMod
        '
        Me.lblTR4InstalledMod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTR4InstalledMod.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTR4InstalledMod.ForeColor = System.Drawing.Color.Lime
        Me.lblTR4InstalledMod.Location = New System.Drawing.Point(597, 0)
        Me.lblTR4InstalledMod.MaximumSize = New System.Drawing.Size(390, 17)
        Me.lblTR4InstalledMod.MinimumSize = New System.Drawing.Size(60, 17)
        Me.lblTR4InstalledMod.Name = "lblTR4InstalledMod"
        Me.lblTR4InstalledMod.Size = New System.Drawing.Size(190, 17)
        Me.lblTR4InstalledMod.TabIndex = 9
        '
        'lblTR5InstalledMod
        '
        Me.lblTR5InstalledMod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTR5InstalledMod.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTR5InstalledMod.ForeColor = System.Drawing.Color.Lime
        Me.lblTR5InstalledMod.Location = New System.Drawing.Point(795, 0)
        Me.lblTR5InstalledMod.MaximumSize = New System.Drawing.Size(390, 17)
        Me.lblTR5InstalledMod.MinimumSize = New System.Drawing.Size(60, 17)
        Me.lblTR5InstalledMod.Name = "lblTR5InstalledMod"
        Me.lblTR5InstalledMod.Size = New System.Drawing.Size(190, 17)
        Me.lblTR5InstalledMod.TabIndex = 10
        '
        'wbReadmeView
        '
        Me.wbReadmeView.Location = New System.Drawing.Point(12, 386)
        Me.wbReadmeView.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbReadmeView.Name = "wbReadmeView"
        Me.wbReadmeView.Size = New System.Drawing.Size(666, 337)
        Me.wbReadmeView.TabIndex = 11
        '
        'TRGameIcons
        '
        Me.TRGameIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.TRGameIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.TRGameIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdStart, Me.cmdInstall, Me.cmdSettings, Me.cmdAdd, Me.cmdRemove, Me.cmdWWW, Me.ToolStripSeparator1, Me.tssbExtras})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(1016, 47)
        Me.ToolStrip1.TabIndex = 15
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cmdStart
        '
        Me.cmdStart.AutoSize = False
        Me.cmdStart.Image = My.Resources.Resources.tr00
        Me.cmdStart.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(112, 44)
        Me.cmdStart.Text = "ToolStripButton1"
        Me.cmdStart.ToolTipText = "cmdStart"
        '
        'cmdInstall
        '
        Me.cmdInstall.Image = My.Resources.Resources.install
        Me.cmdInstall.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdInstall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdInstall.Name = "cmdInstall"
        Me.cmdInstall.Size = New System.Drawing.Size(98, 44)
        Me.cmdInstall.Text = "cmdInstall"
        '
        'cmdSettings
        '
        Me.cmdSettings.Image = My.Resources.Resources.setup
        Me.cmdSettings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSettings.Name = "cmdSettings"
        Me.cmdSettings.Size = New System.Drawing.Size(109, 44)
        Me.cmdSettings.Text = "cmdSettings"
        '
        'cmdAdd
        '
        Me.cmdAdd.Image = My.Resources.Resources.add
        Me.cmdAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(89, 44)
        Me.cmdAdd.Text = "cmdAdd"
        '
        'cmdRemove
        '
        Me.cmdRemove.Image = My.Resources.Resources.remove
        Me.cmdRemove.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(110, 44)
        Me.cmdRemove.Text = "cmdRemove"
        '
        'cmdWWW
        '
        Me.cmdWWW.Image = My.Resources.Resources.www
        Me.cmdWWW.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdWWW.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdWWW.Name = "cmdWWW"
        Me.cmdWWW.Size = New System.Drawing.Size(100, 44)
        Me.cmdWWW.Text = "cmdWWW"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 47)
        '
        'tssbExtras
        '
        Me.tssbExtras.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tssbExtras.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiAddAudioPackage, Me.tmiRenameTitleAuthor, Me.ToolStripSeparator2, Me.TR1ToolStripMenuItem, Me.TR2ToolStripMenuItem, Me.TR3ToolStripMenuItem, Me.TR4ToolStripMenuItem, Me.TR5ToolStripMenuItem})
        Me.tssbExtras.Image = CType(resources.GetObject("tssbExtras.Image"), System.Drawing.Image)
        Me.tssbExtras.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tssbExtras.Name = "tssbExtras"
        Me.tssbExtras.Size = New System.Drawing.Size(66, 44)
        Me.tssbExtras.Text = "strExtras"
        '
        'tmiAddAudioPackage
        '
        Me.tmiAddAudioPackage.Name = "tmiAddAudioPackage"
        Me.tmiAddAudioPackage.Size = New System.Drawing.Size(197, 22)
        Me.tmiAddAudioPackage.Text = "strAddAudipPackage"
        '
        'tmiRenameTitleAuthor
        '
        Me.tmiRenameTitleAuthor.Name = "tmiRenameTitleAuthor"
        Me.tmiRenameTitleAuthor.Size = New System.Drawing.Size(197, 22)
        Me.tmiRenameTitleAuthor.Text = "strRenameTitleAuthor"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(194, 6)
        '
        'TR1ToolStripMenuItem
        '
        Me.TR1ToolStripMenuItem.Name = "TR1ToolStripMenuItem"
        Me.TR1ToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.TR1ToolStripMenuItem.Text = "TR1"
        Me.TR1ToolStripMenuItem.Visible = False
        '
        'TR2ToolStripMenuItem
        '
        Me.TR2ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StrTR2Setup})
        Me.TR2ToolStripMenuItem.Image = My.Resources.Resources.tomb2
        Me.TR2ToolStripMenuItem.Name = "TR2ToolStripMenuItem"
        Me.TR2ToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.TR2ToolStripMenuItem.Text = "TR2"
        '
        'StrTR2Setup
        '
        Me.StrTR2Setup.Name = "StrTR2Setup"
        Me.StrTR2Setup.Size = New System.Drawing.Size(137, 22)
        Me.StrTR2Setup.Text = "strTR2Setup"
        '
        'TR3ToolStripMenuItem
        '
        Me.TR3ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.strTR3Setup})
        Me.TR3ToolStripMenuItem.Image = My.Resources.Resources.tomb3
        Me.TR3ToolStripMenuItem.Name = "TR3ToolStripMenuItem"
        Me.TR3ToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.TR3ToolStripMenuItem.Text = "TR3"
        '
        'strTR3Setup
        '
        Me.strTR3Setup.Name = "strTR3Setup"
        Me.strTR3Setup.Size = New System.Drawing.Size(137, 22)
        Me.strTR3Setup.Text = "strTR3Setup"
        '
        'TR4ToolStripMenuItem
        '
        Me.TR4ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StrVolEffToolStripMenuItem, Me.strTR4Setup})
        Me.TR4ToolStripMenuItem.Image = My.Resources.Resources.tomb4
        Me.TR4ToolStripMenuItem.Name = "TR4ToolStripMenuItem"
        Me.TR4ToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.TR4ToolStripMenuItem.Text = "TR4"
        '
        'StrVolEffToolStripMenuItem
        '
        Me.StrVolEffToolStripMenuItem.Name = "StrVolEffToolStripMenuItem"
        Me.StrVolEffToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.StrVolEffToolStripMenuItem.Text = "strVolEff"
        '
        'strTR4Setup
        '
        Me.strTR4Setup.Name = "strTR4Setup"
        Me.strTR4Setup.Size = New System.Drawing.Size(137, 22)
        Me.strTR4Setup.Text = "strTR4Setup"
        '
        'TR5ToolStripMenuItem
        '
        Me.TR5ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.strTR5Setup})
        Me.TR5ToolStripMenuItem.Image = My.Resources.Resources.tomb5
        Me.TR5ToolStripMenuItem.Name = "TR5ToolStripMenuItem"
        Me.TR5ToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.TR5ToolStripMenuItem.Text = "TR5ToolStripMenuItem"
        '
        'strTR5Setup
        '
        Me.strTR5Setup.Name = "strTR5Setup"
        Me.strTR5Setup.Size = New System.Drawing.Size(137, 22)
        Me.strTR5Setup.Text = "strTR5Setup"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'rtbReadmeView
        '
        Me.rtbReadmeView.Dock = System.Windows.Forms.DockStyle.Top
        Me.rtbReadmeView.Location = New System.Drawing.Point(3, 317)
        Me.rtbReadmeView.MinimumSize = New System.Drawing.Size(333, 150)
        Me.rtbReadmeView.Name = "rtbReadmeView"
        Me.rtbReadmeView.Size = New System.Drawing.Size(660, 329)
        Me.rtbReadmeView.TabIndex = 12
        Me.rtbReadmeView.Text = ""
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblTR4InstalledMod, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblTR1InstalledMod, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblTR2InstalledMod, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblTR3InstalledMod, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblTR5InstalledMod, 4, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 50)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(992, 24)
        Me.TableLayoutPanel1.TabIndex = 12
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.lstModList, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.rtbReadmeView, 0, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(12, 74)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 48.53621!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 51.46379!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(666, 649)
        Me.TableLayoutPanel2.TabIndex = 17
        '
        'lstModList
        '
        Me.lstModList.AllowColumnReorder = True
        Me.lstModList.BackgroundImage = My.Resources.Resources.Logo3
        Me.lstModList.BackgroundImageTiled = True
        Me.lstModList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cName, Me.cAutor, Me.cSize, Me.cFDate, Me.cNLevels, Me.cFinished, Me.cModScore})
        Me.lstModList.Dock = System.Windows.Forms.DockStyle.Top
        Me.lstModList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstModList.ForeColor = System.Drawing.Color.Lime
        Me.lstModList.FullRowSelect = True
        Me.lstModList.HideSelection = False
        Me.lstModList.Location = New System.Drawing.Point(3, 3)
        Me.lstModList.MinimumSize = New System.Drawing.Size(333, 204)
        Me.lstModList.MultiSelect = False
        Me.lstModList.Name = "lstModList"
        Me.lstModList.Size = New System.Drawing.Size(660, 306)
        Me.lstModList.TabIndex = 0
        Me.lstModList.UseCompatibleStateImageBehavior = False
        Me.lstModList.View = System.Windows.Forms.View.Details
        '
        'cName
        '
        Me.cName.Text = "cName"
        Me.cName.Width = 275
        '
        'cAutor
        '
        Me.cAutor.Text = "cAutor"
        Me.cAutor.Width = 120
        '
        'cSize
        '
        Me.cSize.Text = "cSize"
        Me.cSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cFDate
        '
        Me.cFDate.Text = "cFDate"
        Me.cFDate.Width = 70
        '
        'cNLevels
        '
        Me.cNLevels.Text = "cNLevels"
        Me.cNLevels.Width = 50
        '
        'cFinished
        '
        Me.cFinished.Text = "cFinished"
        Me.cFinished.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.cFinished.Width = 55
        '
        'cModScore
        '
        Me.cModScore.Text = "cModScore"
        Me.cModScore.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImage = My.Resources.Resources.back_stats1
        Me.Panel1.Controls.Add(Me.cmdSave)
        Me.Panel1.Controls.Add(Me.picModScren)
        Me.Panel1.Controls.Add(Me.lblLastPlayText)
        Me.Panel1.Controls.Add(Me.lblModName)
        Me.Panel1.Controls.Add(Me.lblAuthor)
        Me.Panel1.Controls.Add(Me.lblFolderText)
        Me.Panel1.Controls.Add(Me.lblFileName)
        Me.Panel1.Controls.Add(Me.lblFolder)
        Me.Panel1.Controls.Add(Me.lblFileNameText)
        Me.Panel1.Controls.Add(Me.lblLastplay)
        Me.Panel1.Controls.Add(Me.lblAuthorText)
        Me.Panel1.Controls.Add(Me.chkFinished)
        Me.Panel1.Controls.Add(Me.grpStats)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(684, 47)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(332, 688)
        Me.Panel1.TabIndex = 18
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(137, 400)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 12
        Me.cmdSave.Text = "Button1"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'picModScren
        '
        Me.picModScren.Location = New System.Drawing.Point(8, 27)
        Me.picModScren.Name = "picModScren"
        Me.picModScren.Size = New System.Drawing.Size(305, 223)
        Me.picModScren.TabIndex = 2
        Me.picModScren.TabStop = False
        '
        'lblLastPlayText
        '
        Me.lblLastPlayText.ForeColor = System.Drawing.Color.Lime
        Me.lblLastPlayText.Location = New System.Drawing.Point(94, 368)
        Me.lblLastPlayText.Name = "lblLastPlayText"
        Me.lblLastPlayText.Size = New System.Drawing.Size(219, 13)
        Me.lblLastPlayText.TabIndex = 11
        '
        'lblModName
        '
        Me.lblModName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModName.ForeColor = System.Drawing.Color.Lime
        Me.lblModName.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblModName.Location = New System.Drawing.Point(5, 263)
        Me.lblModName.Name = "lblModName"
        Me.lblModName.Size = New System.Drawing.Size(308, 37)
        Me.lblModName.TabIndex = 0
        '
        'lblAuthor
        '
        Me.lblAuthor.ForeColor = System.Drawing.Color.Lime
        Me.lblAuthor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblAuthor.Location = New System.Drawing.Point(5, 302)
        Me.lblAuthor.Name = "lblAuthor"
        Me.lblAuthor.Size = New System.Drawing.Size(83, 13)
        Me.lblAuthor.TabIndex = 1
        Me.lblAuthor.Text = "lblAuthor"
        '
        'lblFolderText
        '
        Me.lblFolderText.ForeColor = System.Drawing.Color.Lime
        Me.lblFolderText.Location = New System.Drawing.Point(94, 346)
        Me.lblFolderText.Name = "lblFolderText"
        Me.lblFolderText.Size = New System.Drawing.Size(219, 13)
        Me.lblFolderText.TabIndex = 10
        '
        'lblFileName
        '
        Me.lblFileName.ForeColor = System.Drawing.Color.Lime
        Me.lblFileName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFileName.Location = New System.Drawing.Point(5, 324)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(83, 13)
        Me.lblFileName.TabIndex = 3
        Me.lblFileName.Text = "lblFileName"
        '
        'lblFolder
        '
        Me.lblFolder.ForeColor = System.Drawing.Color.Lime
        Me.lblFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFolder.Location = New System.Drawing.Point(5, 346)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(83, 13)
        Me.lblFolder.TabIndex = 4
        Me.lblFolder.Text = "lblFolder"
        '
        'lblFileNameText
        '
        Me.lblFileNameText.ForeColor = System.Drawing.Color.Lime
        Me.lblFileNameText.Location = New System.Drawing.Point(94, 324)
        Me.lblFileNameText.Name = "lblFileNameText"
        Me.lblFileNameText.Size = New System.Drawing.Size(219, 13)
        Me.lblFileNameText.TabIndex = 9
        '
        'lblLastplay
        '
        Me.lblLastplay.ForeColor = System.Drawing.Color.Lime
        Me.lblLastplay.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblLastplay.Location = New System.Drawing.Point(5, 368)
        Me.lblLastplay.Name = "lblLastplay"
        Me.lblLastplay.Size = New System.Drawing.Size(83, 13)
        Me.lblLastplay.TabIndex = 5
        Me.lblLastplay.Text = "lblLastplay"
        '
        'lblAuthorText
        '
        Me.lblAuthorText.ForeColor = System.Drawing.Color.Lime
        Me.lblAuthorText.Location = New System.Drawing.Point(94, 302)
        Me.lblAuthorText.Name = "lblAuthorText"
        Me.lblAuthorText.Size = New System.Drawing.Size(221, 13)
        Me.lblAuthorText.TabIndex = 8
        '
        'chkFinished
        '
        Me.chkFinished.BackColor = System.Drawing.Color.Transparent
        Me.chkFinished.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.chkFinished.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFinished.ForeColor = System.Drawing.Color.Lime
        Me.chkFinished.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkFinished.Location = New System.Drawing.Point(5, 400)
        Me.chkFinished.Name = "chkFinished"
        Me.chkFinished.Size = New System.Drawing.Size(104, 24)
        Me.chkFinished.TabIndex = 6
        Me.chkFinished.Text = "chkFinished"
        Me.chkFinished.UseVisualStyleBackColor = False
        '
        'grpStats
        '
        Me.grpStats.BackColor = System.Drawing.Color.Transparent
        Me.grpStats.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.grpStats.Controls.Add(Me.chkNewExe)
        Me.grpStats.Controls.Add(Me.chkNGLevel)
        Me.grpStats.Controls.Add(Me.lblRating)
        Me.grpStats.Controls.Add(Me.dudRating)
        Me.grpStats.Controls.Add(Me.chkNewMovies)
        Me.grpStats.Controls.Add(Me.chkNewMusic)
        Me.grpStats.ForeColor = System.Drawing.Color.Magenta
        Me.grpStats.Location = New System.Drawing.Point(6, 445)
        Me.grpStats.Name = "grpStats"
        Me.grpStats.Size = New System.Drawing.Size(207, 147)
        Me.grpStats.TabIndex = 7
        Me.grpStats.TabStop = False
        Me.grpStats.Text = "grpStats"
        '
        'chkNewExe
        '
        Me.chkNewExe.AutoCheck = False
        Me.chkNewExe.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNewExe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNewExe.ForeColor = System.Drawing.Color.Magenta
        Me.chkNewExe.Location = New System.Drawing.Point(3, 80)
        Me.chkNewExe.Name = "chkNewExe"
        Me.chkNewExe.Size = New System.Drawing.Size(172, 24)
        Me.chkNewExe.TabIndex = 13
        Me.chkNewExe.Text = "chkNewExe"
        Me.chkNewExe.UseVisualStyleBackColor = True
        '
        'chkNGLevel
        '
        Me.chkNGLevel.AutoCheck = False
        Me.chkNGLevel.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNGLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNGLevel.ForeColor = System.Drawing.Color.Magenta
        Me.chkNGLevel.Location = New System.Drawing.Point(3, 60)
        Me.chkNGLevel.Name = "chkNGLevel"
        Me.chkNGLevel.Size = New System.Drawing.Size(172, 24)
        Me.chkNGLevel.TabIndex = 12
        Me.chkNGLevel.Text = "chkNGLevel"
        Me.chkNGLevel.UseVisualStyleBackColor = True
        '
        'lblRating
        '
        Me.lblRating.AutoSize = True
        Me.lblRating.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRating.ForeColor = System.Drawing.Color.Magenta
        Me.lblRating.Location = New System.Drawing.Point(6, 121)
        Me.lblRating.Name = "lblRating"
        Me.lblRating.Size = New System.Drawing.Size(48, 13)
        Me.lblRating.TabIndex = 11
        Me.lblRating.Text = "lblRating"
        '
        'dudRating
        '
        Me.dudRating.Items.Add("10")
        Me.dudRating.Items.Add("9")
        Me.dudRating.Items.Add("8")
        Me.dudRating.Items.Add("7")
        Me.dudRating.Items.Add("6")
        Me.dudRating.Items.Add("5")
        Me.dudRating.Items.Add("4")
        Me.dudRating.Items.Add("3")
        Me.dudRating.Items.Add("2")
        Me.dudRating.Items.Add("1")
        Me.dudRating.Items.Add("0")
        Me.dudRating.Location = New System.Drawing.Point(139, 119)
        Me.dudRating.Name = "dudRating"
        Me.dudRating.Size = New System.Drawing.Size(38, 20)
        Me.dudRating.TabIndex = 10
        Me.dudRating.Text = "0"
        '
        'chkNewMovies
        '
        Me.chkNewMovies.AutoCheck = False
        Me.chkNewMovies.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNewMovies.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNewMovies.ForeColor = System.Drawing.Color.Magenta
        Me.chkNewMovies.Location = New System.Drawing.Point(3, 40)
        Me.chkNewMovies.Name = "chkNewMovies"
        Me.chkNewMovies.Size = New System.Drawing.Size(172, 24)
        Me.chkNewMovies.TabIndex = 9
        Me.chkNewMovies.Text = "chkNewMovies"
        Me.chkNewMovies.UseVisualStyleBackColor = True
        '
        'chkNewMusic
        '
        Me.chkNewMusic.AutoCheck = False
        Me.chkNewMusic.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNewMusic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNewMusic.ForeColor = System.Drawing.Color.Magenta
        Me.chkNewMusic.Location = New System.Drawing.Point(3, 20)
        Me.chkNewMusic.Name = "chkNewMusic"
        Me.chkNewMusic.Size = New System.Drawing.Size(172, 24)
        Me.chkNewMusic.TabIndex = 8
        Me.chkNewMusic.Text = "chkNewMusic"
        Me.chkNewMusic.UseVisualStyleBackColor = True
        '
        'main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1016, 735)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.slblTR4)
        Me.Controls.Add(Me.slblTR3)
        Me.Controls.Add(Me.slblTR2)
        Me.Controls.Add(Me.slblTR1)
        Me.Controls.Add(Me.wbReadmeView)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "frmPos", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = My.MySettings.Default.frmPos
        Me.MinimumSize = New System.Drawing.Size(700, 680)
        Me.Name = "main"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "frmTRModInstaller"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.picModScren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStats.ResumeLayout(False)
        Me.grpStats.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents slblTR1 As System.Windows.Forms.Label
    Friend WithEvents slblTR2 As System.Windows.Forms.Label
    Friend WithEvents slblTR3 As System.Windows.Forms.Label
    Friend WithEvents slblTR4 As System.Windows.Forms.Label
    Friend WithEvents TRGameIcons As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdWWW As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssbExtras As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TR1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TR2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StrTR2Setup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TR3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents strTR3Setup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TR4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents strTR4Setup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TR5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents strTR5Setup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cName As System.Windows.Forms.ColumnHeader
    Friend WithEvents cAutor As System.Windows.Forms.ColumnHeader
    Friend WithEvents cSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents cFDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents cNLevels As System.Windows.Forms.ColumnHeader
    Friend WithEvents cFinished As System.Windows.Forms.ColumnHeader
    Friend WithEvents cModScore As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblAuthor As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents lblLastplay As System.Windows.Forms.Label
    Friend WithEvents grpStats As System.Windows.Forms.GroupBox
    Friend WithEvents lblRating As System.Windows.Forms.Label

End Class
