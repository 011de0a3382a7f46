Namespace myProject
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.タイマ設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFilePageSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilePreview = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditFind = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTool = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolTimer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOption = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptionFont = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptionFontNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptionFontBig = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptionFontSmall = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabDiary = New System.Windows.Forms.TabPage
        Me.lblGraphicPath = New System.Windows.Forms.Label
        Me.lblPictureHeight = New System.Windows.Forms.Label
        Me.lblPictureWidth = New System.Windows.Forms.Label
        Me.pnlPicFrame = New System.Windows.Forms.Panel
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuScReadGraphic = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuScViewImage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuScImageCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuScImageClear = New System.Windows.Forms.ToolStripMenuItem
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnNextDay = New System.Windows.Forms.Button
        Me.btnPrevDay = New System.Windows.Forms.Button
        Me.btnDiary = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TabEditor = New System.Windows.Forms.TabPage
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tbFileNew = New System.Windows.Forms.ToolStripButton
        Me.tbFileOpen = New System.Windows.Forms.ToolStripButton
        Me.tbFileSave = New System.Windows.Forms.ToolStripButton
        Me.tbFilePrint = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.tbEditCut = New System.Windows.Forms.ToolStripButton
        Me.tbEditCopy = New System.Windows.Forms.ToolStripButton
        Me.tbEditPaste = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tbEditFind = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip
        Me.mnu2File = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu2FileReadGraphic = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnu2FileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu2Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu2EditUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnu2EditCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu2EditCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu2EditPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnu2EditSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu2Help = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu2HelpIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnu2HelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabDiary.SuspendLayout()
        Me.pnlPicFrame.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabEditor.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripDropDownButton1, Me.ToolStripStatusLabel2, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 388)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(448, 27)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(130, 22)
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.タイマ設定ToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(13, 25)
        Me.ToolStripDropDownButton1.Text = "ToolStripDropDownButton1"
        '
        'タイマ設定ToolStripMenuItem
        '
        Me.タイマ設定ToolStripMenuItem.Name = "タイマ設定ToolStripMenuItem"
        Me.タイマ設定ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.タイマ設定ToolStripMenuItem.Text = "タイマ設定"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(208, 22)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(80, 21)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuTool, Me.mnuOption, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(448, 26)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.ToolStripMenuItem1, Me.mnuFileSave, Me.mnuFileSaveAs, Me.ToolStripMenuItem2, Me.mnuFilePageSetup, Me.mnuFilePreview, Me.mnuFilePrint, Me.ToolStripMenuItem3, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(85, 22)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileNew.Size = New System.Drawing.Size(202, 22)
        Me.mnuFileNew.Text = "新規(&N)"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(202, 22)
        Me.mnuFileOpen.Text = "開く(&O)..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(199, 6)
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Size = New System.Drawing.Size(202, 22)
        Me.mnuFileSave.Text = "上書き保存(&S)"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Size = New System.Drawing.Size(202, 22)
        Me.mnuFileSaveAs.Text = "名前を付けて保存(&A)..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(199, 6)
        '
        'mnuFilePageSetup
        '
        Me.mnuFilePageSetup.Name = "mnuFilePageSetup"
        Me.mnuFilePageSetup.Size = New System.Drawing.Size(202, 22)
        Me.mnuFilePageSetup.Text = "ページ設定(&U)..."
        '
        'mnuFilePreview
        '
        Me.mnuFilePreview.Name = "mnuFilePreview"
        Me.mnuFilePreview.Size = New System.Drawing.Size(202, 22)
        Me.mnuFilePreview.Text = "印刷プレビュー(&V)..."
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Name = "mnuFilePrint"
        Me.mnuFilePrint.Size = New System.Drawing.Size(202, 22)
        Me.mnuFilePrint.Text = "印刷(&P)..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(199, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(202, 22)
        Me.mnuFileExit.Text = "終了(&X)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditUndo, Me.ToolStripMenuItem4, Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEditPaste, Me.ToolStripMenuItem5, Me.mnuEditSelectAll, Me.ToolStripMenuItem6, Me.mnuEditFind, Me.mnuEditReplace})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(61, 22)
        Me.mnuEdit.Text = "編集(&E)"
        '
        'mnuEditUndo
        '
        Me.mnuEditUndo.Name = "mnuEditUndo"
        Me.mnuEditUndo.Size = New System.Drawing.Size(201, 22)
        Me.mnuEditUndo.Text = "元に戻す(&U)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(198, 6)
        '
        'mnuEditCut
        '
        Me.mnuEditCut.Name = "mnuEditCut"
        Me.mnuEditCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuEditCut.Size = New System.Drawing.Size(201, 22)
        Me.mnuEditCut.Text = "切り取り(&X)"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.Name = "mnuEditCopy"
        Me.mnuEditCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuEditCopy.Size = New System.Drawing.Size(201, 22)
        Me.mnuEditCopy.Text = "コピー(&C)"
        '
        'mnuEditPaste
        '
        Me.mnuEditPaste.Name = "mnuEditPaste"
        Me.mnuEditPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuEditPaste.Size = New System.Drawing.Size(201, 22)
        Me.mnuEditPaste.Text = "貼り付け(&V)"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(198, 6)
        '
        'mnuEditSelectAll
        '
        Me.mnuEditSelectAll.Name = "mnuEditSelectAll"
        Me.mnuEditSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuEditSelectAll.Size = New System.Drawing.Size(201, 22)
        Me.mnuEditSelectAll.Text = "すべて選択(&A)"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(198, 6)
        '
        'mnuEditFind
        '
        Me.mnuEditFind.Name = "mnuEditFind"
        Me.mnuEditFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuEditFind.Size = New System.Drawing.Size(201, 22)
        Me.mnuEditFind.Text = "検索(&F)..."
        '
        'mnuEditReplace
        '
        Me.mnuEditReplace.Name = "mnuEditReplace"
        Me.mnuEditReplace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuEditReplace.Size = New System.Drawing.Size(201, 22)
        Me.mnuEditReplace.Text = "置換(&R)..."
        '
        'mnuTool
        '
        Me.mnuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolTimer})
        Me.mnuTool.Name = "mnuTool"
        Me.mnuTool.Size = New System.Drawing.Size(74, 22)
        Me.mnuTool.Text = "ツール(&T)"
        '
        'mnuToolTimer
        '
        Me.mnuToolTimer.Name = "mnuToolTimer"
        Me.mnuToolTimer.Size = New System.Drawing.Size(190, 22)
        Me.mnuToolTimer.Text = "タイマ時刻設定(&T)..."
        '
        'mnuOption
        '
        Me.mnuOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptionFont})
        Me.mnuOption.Name = "mnuOption"
        Me.mnuOption.Size = New System.Drawing.Size(99, 22)
        Me.mnuOption.Text = "オプション(&O)"
        '
        'mnuOptionFont
        '
        Me.mnuOptionFont.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptionFontNormal, Me.mnuOptionFontBig, Me.mnuOptionFontSmall})
        Me.mnuOptionFont.Name = "mnuOptionFont"
        Me.mnuOptionFont.Size = New System.Drawing.Size(165, 22)
        Me.mnuOptionFont.Text = "文字の大きさ(&F)"
        '
        'mnuOptionFontNormal
        '
        Me.mnuOptionFontNormal.Name = "mnuOptionFontNormal"
        Me.mnuOptionFontNormal.Size = New System.Drawing.Size(119, 22)
        Me.mnuOptionFontNormal.Text = "標準(&N)"
        '
        'mnuOptionFontBig
        '
        Me.mnuOptionFontBig.Name = "mnuOptionFontBig"
        Me.mnuOptionFontBig.Size = New System.Drawing.Size(119, 22)
        Me.mnuOptionFontBig.Text = "大(&B)"
        '
        'mnuOptionFontSmall
        '
        Me.mnuOptionFontSmall.Name = "mnuOptionFontSmall"
        Me.mnuOptionFontSmall.Size = New System.Drawing.Size(119, 22)
        Me.mnuOptionFontSmall.Text = "小(&S)"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpIndex, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(75, 22)
        Me.mnuHelp.Text = "ヘルプ(&H)"
        '
        'mnuHelpIndex
        '
        Me.mnuHelpIndex.Name = "mnuHelpIndex"
        Me.mnuHelpIndex.Size = New System.Drawing.Size(190, 22)
        Me.mnuHelpIndex.Text = "目次(&C)..."
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(190, 22)
        Me.mnuHelpAbout.Text = "バージョン情報(&A)..."
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(448, 336)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 26)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(448, 362)
        Me.ToolStripContainer1.TabIndex = 5
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabDiary)
        Me.TabControl1.Controls.Add(Me.TabEditor)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(448, 336)
        Me.TabControl1.TabIndex = 0
        '
        'TabDiary
        '
        Me.TabDiary.Controls.Add(Me.lblGraphicPath)
        Me.TabDiary.Controls.Add(Me.lblPictureHeight)
        Me.TabDiary.Controls.Add(Me.lblPictureWidth)
        Me.TabDiary.Controls.Add(Me.pnlPicFrame)
        Me.TabDiary.Controls.Add(Me.btnNextDay)
        Me.TabDiary.Controls.Add(Me.btnPrevDay)
        Me.TabDiary.Controls.Add(Me.btnDiary)
        Me.TabDiary.Controls.Add(Me.TextBox2)
        Me.TabDiary.Location = New System.Drawing.Point(4, 22)
        Me.TabDiary.Name = "TabDiary"
        Me.TabDiary.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDiary.Size = New System.Drawing.Size(440, 310)
        Me.TabDiary.TabIndex = 1
        Me.TabDiary.Text = "日誌"
        Me.TabDiary.UseVisualStyleBackColor = True
        '
        'lblGraphicPath
        '
        Me.lblGraphicPath.Location = New System.Drawing.Point(208, 184)
        Me.lblGraphicPath.Name = "lblGraphicPath"
        Me.lblGraphicPath.Size = New System.Drawing.Size(232, 38)
        Me.lblGraphicPath.TabIndex = 7
        Me.lblGraphicPath.Text = "GraphicPath"
        '
        'lblPictureHeight
        '
        Me.lblPictureHeight.AutoSize = True
        Me.lblPictureHeight.Location = New System.Drawing.Point(376, 168)
        Me.lblPictureHeight.Name = "lblPictureHeight"
        Me.lblPictureHeight.Size = New System.Drawing.Size(38, 12)
        Me.lblPictureHeight.TabIndex = 6
        Me.lblPictureHeight.Text = "Height"
        '
        'lblPictureWidth
        '
        Me.lblPictureWidth.AutoSize = True
        Me.lblPictureWidth.Location = New System.Drawing.Point(296, 168)
        Me.lblPictureWidth.Name = "lblPictureWidth"
        Me.lblPictureWidth.Size = New System.Drawing.Size(33, 12)
        Me.lblPictureWidth.TabIndex = 5
        Me.lblPictureWidth.Text = "Width"
        '
        'pnlPicFrame
        '
        Me.pnlPicFrame.AllowDrop = True
        Me.pnlPicFrame.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPicFrame.BackColor = System.Drawing.Color.LightGray
        Me.pnlPicFrame.ContextMenuStrip = Me.ContextMenuStrip1
        Me.pnlPicFrame.Controls.Add(Me.PictureBox1)
        Me.pnlPicFrame.Location = New System.Drawing.Point(272, 8)
        Me.pnlPicFrame.Name = "pnlPicFrame"
        Me.pnlPicFrame.Size = New System.Drawing.Size(168, 160)
        Me.pnlPicFrame.TabIndex = 4
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuScReadGraphic, Me.ToolStripSeparator4, Me.mnuScViewImage, Me.ToolStripSeparator5, Me.mnuScImageCopy, Me.mnuScImageClear})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(209, 126)
        '
        'mnuScReadGraphic
        '
        Me.mnuScReadGraphic.Name = "mnuScReadGraphic"
        Me.mnuScReadGraphic.Size = New System.Drawing.Size(208, 22)
        Me.mnuScReadGraphic.Text = "画像ファイル読み込み"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(205, 6)
        '
        'mnuScViewImage
        '
        Me.mnuScViewImage.Name = "mnuScViewImage"
        Me.mnuScViewImage.Size = New System.Drawing.Size(208, 22)
        Me.mnuScViewImage.Text = "元のサイズで表示"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(205, 6)
        '
        'mnuScImageCopy
        '
        Me.mnuScImageCopy.Name = "mnuScImageCopy"
        Me.mnuScImageCopy.Size = New System.Drawing.Size(208, 22)
        Me.mnuScImageCopy.Text = "クリップボードにコピー"
        '
        'mnuScImageClear
        '
        Me.mnuScImageClear.Name = "mnuScImageClear"
        Me.mnuScImageClear.Size = New System.Drawing.Size(208, 22)
        Me.mnuScImageClear.Text = "画像をクリア"
        '
        'PictureBox1
        '
        Me.PictureBox1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.PictureBox1.Location = New System.Drawing.Point(32, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 50)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'btnNextDay
        '
        Me.btnNextDay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNextDay.Location = New System.Drawing.Point(161, 199)
        Me.btnNextDay.Name = "btnNextDay"
        Me.btnNextDay.Size = New System.Drawing.Size(24, 23)
        Me.btnNextDay.TabIndex = 3
        Me.btnNextDay.Text = ">"
        Me.btnNextDay.UseVisualStyleBackColor = True
        '
        'btnPrevDay
        '
        Me.btnPrevDay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrevDay.Location = New System.Drawing.Point(136, 199)
        Me.btnPrevDay.Name = "btnPrevDay"
        Me.btnPrevDay.Size = New System.Drawing.Size(24, 23)
        Me.btnPrevDay.TabIndex = 2
        Me.btnPrevDay.Text = "<"
        Me.btnPrevDay.UseVisualStyleBackColor = True
        '
        'btnDiary
        '
        Me.btnDiary.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDiary.Location = New System.Drawing.Point(16, 199)
        Me.btnDiary.Name = "btnDiary"
        Me.btnDiary.Size = New System.Drawing.Size(120, 23)
        Me.btnDiary.TabIndex = 1
        Me.btnDiary.Text = "日誌の入力"
        Me.btnDiary.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(10, 226)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox2.Size = New System.Drawing.Size(432, 80)
        Me.TextBox2.TabIndex = 0
        '
        'TabEditor
        '
        Me.TabEditor.Controls.Add(Me.TextBox1)
        Me.TabEditor.Location = New System.Drawing.Point(4, 22)
        Me.TabEditor.Name = "TabEditor"
        Me.TabEditor.Padding = New System.Windows.Forms.Padding(8)
        Me.TabEditor.Size = New System.Drawing.Size(440, 306)
        Me.TabEditor.TabIndex = 0
        Me.TabEditor.Text = "ノート"
        Me.TabEditor.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsTab = True
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox1.HideSelection = False
        Me.TextBox1.Location = New System.Drawing.Point(8, 8)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(424, 290)
        Me.TextBox1.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbFileNew, Me.tbFileOpen, Me.tbFileSave, Me.tbFilePrint, Me.toolStripSeparator, Me.tbEditCut, Me.tbEditCopy, Me.tbEditPaste, Me.toolStripSeparator1, Me.tbEditFind, Me.ToolStripSeparator2, Me.ToolStripComboBox1})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(337, 26)
        Me.ToolStrip1.TabIndex = 0
        '
        'tbFileNew
        '
        Me.tbFileNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFileNew.Image = CType(resources.GetObject("tbFileNew.Image"), System.Drawing.Image)
        Me.tbFileNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFileNew.Name = "tbFileNew"
        Me.tbFileNew.Size = New System.Drawing.Size(23, 23)
        Me.tbFileNew.Tag = "FileNew"
        Me.tbFileNew.Text = "新規作成"
        '
        'tbFileOpen
        '
        Me.tbFileOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFileOpen.Image = CType(resources.GetObject("tbFileOpen.Image"), System.Drawing.Image)
        Me.tbFileOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFileOpen.Name = "tbFileOpen"
        Me.tbFileOpen.Size = New System.Drawing.Size(23, 23)
        Me.tbFileOpen.Tag = "FileOpen"
        Me.tbFileOpen.Text = "開く"
        '
        'tbFileSave
        '
        Me.tbFileSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFileSave.Image = CType(resources.GetObject("tbFileSave.Image"), System.Drawing.Image)
        Me.tbFileSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFileSave.Name = "tbFileSave"
        Me.tbFileSave.Size = New System.Drawing.Size(23, 23)
        Me.tbFileSave.Tag = "FileSave"
        Me.tbFileSave.Text = "上書き保存"
        '
        'tbFilePrint
        '
        Me.tbFilePrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFilePrint.Image = CType(resources.GetObject("tbFilePrint.Image"), System.Drawing.Image)
        Me.tbFilePrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFilePrint.Name = "tbFilePrint"
        Me.tbFilePrint.Size = New System.Drawing.Size(23, 23)
        Me.tbFilePrint.Tag = "FilePrint"
        Me.tbFilePrint.Text = "印刷"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 26)
        '
        'tbEditCut
        '
        Me.tbEditCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbEditCut.Image = CType(resources.GetObject("tbEditCut.Image"), System.Drawing.Image)
        Me.tbEditCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbEditCut.Name = "tbEditCut"
        Me.tbEditCut.Size = New System.Drawing.Size(23, 23)
        Me.tbEditCut.Tag = "EditCut"
        Me.tbEditCut.Text = "切り取り"
        '
        'tbEditCopy
        '
        Me.tbEditCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbEditCopy.Image = CType(resources.GetObject("tbEditCopy.Image"), System.Drawing.Image)
        Me.tbEditCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbEditCopy.Name = "tbEditCopy"
        Me.tbEditCopy.Size = New System.Drawing.Size(23, 23)
        Me.tbEditCopy.Tag = "EditCopy"
        Me.tbEditCopy.Text = "コピー"
        '
        'tbEditPaste
        '
        Me.tbEditPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbEditPaste.Image = CType(resources.GetObject("tbEditPaste.Image"), System.Drawing.Image)
        Me.tbEditPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbEditPaste.Name = "tbEditPaste"
        Me.tbEditPaste.Size = New System.Drawing.Size(23, 23)
        Me.tbEditPaste.Tag = "EditPaste"
        Me.tbEditPaste.Text = "貼り付け"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 26)
        '
        'tbEditFind
        '
        Me.tbEditFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbEditFind.Image = CType(resources.GetObject("tbEditFind.Image"), System.Drawing.Image)
        Me.tbEditFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbEditFind.Name = "tbEditFind"
        Me.tbEditFind.Size = New System.Drawing.Size(23, 23)
        Me.tbEditFind.Tag = "EditFind"
        Me.tbEditFind.Text = "検索"
        Me.tbEditFind.ToolTipText = "検索"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 26)
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Items.AddRange(New Object() {"8", "10", "12"})
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(121, 26)
        Me.ToolStripComboBox1.ToolTipText = "フォントのサイズ"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'MenuStrip2
        '
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu2File, Me.mnu2Edit, Me.mnu2Help})
        Me.MenuStrip2.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.Size = New System.Drawing.Size(448, 26)
        Me.MenuStrip2.TabIndex = 6
        Me.MenuStrip2.Text = "MenuStrip2"
        Me.MenuStrip2.Visible = False
        '
        'mnu2File
        '
        Me.mnu2File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu2FileReadGraphic, Me.ToolStripSeparator3, Me.mnu2FileExit})
        Me.mnu2File.Name = "mnu2File"
        Me.mnu2File.Size = New System.Drawing.Size(85, 22)
        Me.mnu2File.Text = "ファイル(&F)"
        '
        'mnu2FileReadGraphic
        '
        Me.mnu2FileReadGraphic.Name = "mnu2FileReadGraphic"
        Me.mnu2FileReadGraphic.Size = New System.Drawing.Size(239, 22)
        Me.mnu2FileReadGraphic.Text = "画像ファイルの読み込み(&G)..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(236, 6)
        '
        'mnu2FileExit
        '
        Me.mnu2FileExit.Name = "mnu2FileExit"
        Me.mnu2FileExit.Size = New System.Drawing.Size(239, 22)
        Me.mnu2FileExit.Text = "終了(&X)"
        '
        'mnu2Edit
        '
        Me.mnu2Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu2EditUndo, Me.ToolStripMenuItem7, Me.mnu2EditCut, Me.mnu2EditCopy, Me.mnu2EditPaste, Me.ToolStripMenuItem8, Me.mnu2EditSelectAll})
        Me.mnu2Edit.Enabled = False
        Me.mnu2Edit.Name = "mnu2Edit"
        Me.mnu2Edit.Size = New System.Drawing.Size(61, 22)
        Me.mnu2Edit.Text = "編集(&E)"
        '
        'mnu2EditUndo
        '
        Me.mnu2EditUndo.Name = "mnu2EditUndo"
        Me.mnu2EditUndo.Size = New System.Drawing.Size(201, 22)
        Me.mnu2EditUndo.Text = "元に戻す(&U)"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(198, 6)
        '
        'mnu2EditCut
        '
        Me.mnu2EditCut.Name = "mnu2EditCut"
        Me.mnu2EditCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnu2EditCut.Size = New System.Drawing.Size(201, 22)
        Me.mnu2EditCut.Text = "切り取り(&X)"
        '
        'mnu2EditCopy
        '
        Me.mnu2EditCopy.Name = "mnu2EditCopy"
        Me.mnu2EditCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnu2EditCopy.Size = New System.Drawing.Size(201, 22)
        Me.mnu2EditCopy.Text = "コピー(&C)"
        '
        'mnu2EditPaste
        '
        Me.mnu2EditPaste.Name = "mnu2EditPaste"
        Me.mnu2EditPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnu2EditPaste.Size = New System.Drawing.Size(201, 22)
        Me.mnu2EditPaste.Text = "貼り付け(&V)"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(198, 6)
        '
        'mnu2EditSelectAll
        '
        Me.mnu2EditSelectAll.Name = "mnu2EditSelectAll"
        Me.mnu2EditSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnu2EditSelectAll.Size = New System.Drawing.Size(201, 22)
        Me.mnu2EditSelectAll.Text = "すべて選択(&A)"
        '
        'mnu2Help
        '
        Me.mnu2Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu2HelpIndex, Me.ToolStripMenuItem9, Me.mnu2HelpAbout})
        Me.mnu2Help.Name = "mnu2Help"
        Me.mnu2Help.Size = New System.Drawing.Size(75, 22)
        Me.mnu2Help.Text = "ヘルプ(&H)"
        '
        'mnu2HelpIndex
        '
        Me.mnu2HelpIndex.Name = "mnu2HelpIndex"
        Me.mnu2HelpIndex.Size = New System.Drawing.Size(178, 22)
        Me.mnu2HelpIndex.Text = "目次(&C)"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(175, 6)
        '
        'mnu2HelpAbout
        '
        Me.mnu2HelpAbout.Name = "mnu2HelpAbout"
        Me.mnu2HelpAbout.Size = New System.Drawing.Size(178, 22)
        Me.mnu2HelpAbout.Text = "バージョン情報(&A)"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(448, 415)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.MenuStrip2)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "myProject"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabDiary.ResumeLayout(False)
        Me.TabDiary.PerformLayout()
        Me.pnlPicFrame.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabEditor.ResumeLayout(False)
        Me.TabEditor.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents タイマ設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFilePageSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilePreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilePrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEditCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEditSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEditFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolTimer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptionFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptionFontNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptionFontBig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptionFontSmall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabEditor As System.Windows.Forms.TabPage
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TabDiary As System.Windows.Forms.TabPage
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents tbFileNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbFileOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbFileSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbFilePrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbEditCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbEditCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbEditPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbEditFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents btnNextDay As System.Windows.Forms.Button
    Friend WithEvents btnPrevDay As System.Windows.Forms.Button
    Friend WithEvents btnDiary As System.Windows.Forms.Button
    Friend WithEvents MenuStrip2 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnu2File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2FileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2EditUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu2EditCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2EditCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2EditPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu2EditSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2HelpIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu2HelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblGraphicPath As System.Windows.Forms.Label
    Friend WithEvents lblPictureHeight As System.Windows.Forms.Label
    Friend WithEvents lblPictureWidth As System.Windows.Forms.Label
    Friend WithEvents pnlPicFrame As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents mnu2FileReadGraphic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuScReadGraphic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuScViewImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuScImageCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScImageClear As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
