Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBoxCursorPoint = New System.Windows.Forms.PictureBox()
        Me.PictureBoxCursorPath = New System.Windows.Forms.PictureBox()
        Me.PictureBoxCursorFlood = New System.Windows.Forms.PictureBox()
        Me.PictureBoxCursorPick = New System.Windows.Forms.PictureBox()
        Me.PictureBoxCursorPen = New System.Windows.Forms.PictureBox()
        Me.PictureBoxUtil = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTile = New System.Windows.Forms.PictureBox()
        Me.PanelResize = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.LabelInstructions = New System.Windows.Forms.Label()
        Me.LabelPage5 = New System.Windows.Forms.Label()
        Me.LabelPage4 = New System.Windows.Forms.Label()
        Me.LabelPage3 = New System.Windows.Forms.Label()
        Me.LabelPage2 = New System.Windows.Forms.Label()
        Me.LabelPage1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.VScrollBar3 = New System.Windows.Forms.VScrollBar()
        Me.marker2 = New System.Windows.Forms.Label()
        Me.Page5 = New System.Windows.Forms.PictureBox()
        Me.Page4 = New System.Windows.Forms.PictureBox()
        Me.Page3 = New System.Windows.Forms.PictureBox()
        Me.Page2 = New System.Windows.Forms.PictureBox()
        Me.Page1 = New System.Windows.Forms.PictureBox()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonMenuOCR = New System.Windows.Forms.Button()
        Me.ButtonmenuMarkup = New System.Windows.Forms.Button()
        Me.ButtonMenuUndo = New System.Windows.Forms.Button()
        Me.ButtonMenuProcess = New System.Windows.Forms.Button()
        Me.PictureBoxThumbnail = New System.Windows.Forms.PictureBox()
        Me.ButtonRotate270 = New System.Windows.Forms.Button()
        Me.ButtonRotate90 = New System.Windows.Forms.Button()
        Me.ButtonZoomCancel = New System.Windows.Forms.Button()
        Me.ButtonZoomOut = New System.Windows.Forms.Button()
        Me.ButtonZoomin = New System.Windows.Forms.Button()
        Me.ButtonSize = New System.Windows.Forms.Button()
        Me.CheckBoxPan = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLock = New System.Windows.Forms.CheckBox()
        Me.ButtonMenuSetup = New System.Windows.Forms.Button()
        Me.ButtonAnyPage = New System.Windows.Forms.Button()
        Me.ButtonPrior = New System.Windows.Forms.Button()
        Me.ButtonNext = New System.Windows.Forms.Button()
        Me.ButtonPriorPage = New System.Windows.Forms.Button()
        Me.ButtonNextPage = New System.Windows.Forms.Button()
        Me.ButtonMenuCopy = New System.Windows.Forms.Button()
        Me.ButtonMenuHelp = New System.Windows.Forms.Button()
        Me.ButtonMenuFile = New System.Windows.Forms.Button()
        Me.ButtonMenuOther = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.ImageListMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelMenu = New System.Windows.Forms.Panel()
        Me.PictureBoxHelp = New System.Windows.Forms.PictureBox()
        Me.LabelMarkupoptions = New System.Windows.Forms.Label()
        Me.PanelThumbnails = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LabelPagesFiles2 = New System.Windows.Forms.Label()
        Me.LabelPagesFiles1 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelPage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelError = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelDisplay = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ContextMenuStripHelp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFaq = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpgradeInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.DaldanorIncWebSiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RegistrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.CommonShortcutKeys = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenErrorLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenTemporaryFolders = New System.Windows.Forms.ToolStripMenuItem()
        Me.GetVolumeInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecentFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recent6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NextFileToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.PriorFileToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.NextPageToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.PriorPageToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenBlankSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.LinkToOtherApplicationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.RotateZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripMarkup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedactHighlightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RectangleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineMethodToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DrawShapesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Drawlines = New System.Windows.Forms.ToolStripMenuItem()
        Me.DrawRectangle = New System.Windows.Forms.ToolStripMenuItem()
        Me.DrawRoundedRectangle = New System.Windows.Forms.ToolStripMenuItem()
        Me.DrawEllipse = New System.Windows.Forms.ToolStripMenuItem()
        Me.DrawFreehand = New System.Windows.Forms.ToolStripMenuItem()
        Me.DrawArrow = New System.Windows.Forms.ToolStripMenuItem()
        Me.DrawIrregular = New System.Windows.Forms.ToolStripMenuItem()
        Me.DrawBubble = New System.Windows.Forms.ToolStripMenuItem()
        Me.NumberingTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChangeDefaultColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WatermarkStampBarcodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WatermarksolidToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WatermarkoutlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StampBarcode1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StampBarcode2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.CurvedTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemPickColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.Executemarkups = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteLastMarkup2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Deleteallmarkups2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintMarkupPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.RegenerateObjects = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReadmefirstToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripCopyPaste = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyClipbordFull = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.PasteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ScreenshotMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScreenshotMenu2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScreenshotMenu15sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.Openlastscreenshot = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.ScreenshotMenuOther = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyFilename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveClipboardImageToFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripModify = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RotateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpsideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClockwiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CounterclockwiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OtherRotation = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripOtherRotation = New System.Windows.Forms.ToolStripSeparator()
        Me.FlipHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlipVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResolutionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoResamplingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WithResamplingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuResize = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeskewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutomaticToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CleanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CropToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DespeckleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FloodingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContrastToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DarkenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrightenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContrastToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.TotalBlankToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransparentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransparencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.MakeWhiteTransparentToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.MakeAColor100TransparentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PickPixelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripOther = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SplitImageToolStripMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CombineToolStripMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImageInformationToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConvertAny2Any = New System.Windows.Forms.ToolStripMenuItem()
        Me.PDFConversions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripUndo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Undo2Backups = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.RestorePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.Deletelastobject = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteAllObjects = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageListButtons = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStripOCR = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OCRDefaultLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.OCROtherLanguages = New System.Windows.Forms.ToolStripMenuItem()
        Me.OCRGerman = New System.Windows.Forms.ToolStripMenuItem()
        Me.OCREnglish = New System.Windows.Forms.ToolStripMenuItem()
        Me.OCRSpanish = New System.Windows.Forms.ToolStripMenuItem()
        Me.OCRFrench = New System.Windows.Forms.ToolStripMenuItem()
        Me.OCRItalian = New System.Windows.Forms.ToolStripMenuItem()
        Me.OCRDutch = New System.Windows.Forms.ToolStripMenuItem()
        Me.OCRPortuguese = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintDialog2 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument2 = New System.Drawing.Printing.PrintDocument()
        Me.LabelToolTip = New System.Windows.Forms.Label()
        Me.ImageListButtons2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuConfirm = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.YesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBoxCursorPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCursorPath, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCursorFlood, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCursorPick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCursorPen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxUtil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Page5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Page4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Page3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Page2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Page1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxThumbnail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMenu.SuspendLayout()
        CType(Me.PictureBoxHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelThumbnails.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenuStripHelp.SuspendLayout()
        Me.ContextMenuStripFile.SuspendLayout()
        Me.ContextMenuStripMarkup.SuspendLayout()
        Me.ContextMenuStripCopyPaste.SuspendLayout()
        Me.ContextMenuStripModify.SuspendLayout()
        Me.ContextMenuStripOther.SuspendLayout()
        Me.ContextMenuStripUndo.SuspendLayout()
        Me.ContextMenuStripOCR.SuspendLayout()
        Me.ContextMenuConfirm.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Panel1.Controls.Add(Me.PictureBoxCursorPoint)
        Me.Panel1.Controls.Add(Me.PictureBoxCursorPath)
        Me.Panel1.Controls.Add(Me.PictureBoxCursorFlood)
        Me.Panel1.Controls.Add(Me.PictureBoxCursorPick)
        Me.Panel1.Controls.Add(Me.PictureBoxCursorPen)
        Me.Panel1.Controls.Add(Me.PictureBoxUtil)
        Me.Panel1.Controls.Add(Me.PictureBoxTile)
        Me.Panel1.Controls.Add(Me.PanelResize)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Location = New System.Drawing.Point(415, 68)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(560, 474)
        Me.Panel1.TabIndex = 3
        '
        'PictureBoxCursorPoint
        '
        Me.PictureBoxCursorPoint.Image = CType(resources.GetObject("PictureBoxCursorPoint.Image"), System.Drawing.Image)
        Me.PictureBoxCursorPoint.Location = New System.Drawing.Point(329, 55)
        Me.PictureBoxCursorPoint.Name = "PictureBoxCursorPoint"
        Me.PictureBoxCursorPoint.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxCursorPoint.TabIndex = 110
        Me.PictureBoxCursorPoint.TabStop = False
        Me.PictureBoxCursorPoint.Visible = False
        '
        'PictureBoxCursorPath
        '
        Me.PictureBoxCursorPath.Image = CType(resources.GetObject("PictureBoxCursorPath.Image"), System.Drawing.Image)
        Me.PictureBoxCursorPath.Location = New System.Drawing.Point(303, 55)
        Me.PictureBoxCursorPath.Name = "PictureBoxCursorPath"
        Me.PictureBoxCursorPath.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxCursorPath.TabIndex = 108
        Me.PictureBoxCursorPath.TabStop = False
        Me.PictureBoxCursorPath.Visible = False
        '
        'PictureBoxCursorFlood
        '
        Me.PictureBoxCursorFlood.Image = CType(resources.GetObject("PictureBoxCursorFlood.Image"), System.Drawing.Image)
        Me.PictureBoxCursorFlood.Location = New System.Drawing.Point(277, 55)
        Me.PictureBoxCursorFlood.Name = "PictureBoxCursorFlood"
        Me.PictureBoxCursorFlood.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxCursorFlood.TabIndex = 107
        Me.PictureBoxCursorFlood.TabStop = False
        Me.PictureBoxCursorFlood.Visible = False
        '
        'PictureBoxCursorPick
        '
        Me.PictureBoxCursorPick.Image = CType(resources.GetObject("PictureBoxCursorPick.Image"), System.Drawing.Image)
        Me.PictureBoxCursorPick.Location = New System.Drawing.Point(251, 55)
        Me.PictureBoxCursorPick.Name = "PictureBoxCursorPick"
        Me.PictureBoxCursorPick.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxCursorPick.TabIndex = 106
        Me.PictureBoxCursorPick.TabStop = False
        Me.PictureBoxCursorPick.Visible = False
        '
        'PictureBoxCursorPen
        '
        Me.PictureBoxCursorPen.Image = CType(resources.GetObject("PictureBoxCursorPen.Image"), System.Drawing.Image)
        Me.PictureBoxCursorPen.Location = New System.Drawing.Point(225, 55)
        Me.PictureBoxCursorPen.Name = "PictureBoxCursorPen"
        Me.PictureBoxCursorPen.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxCursorPen.TabIndex = 105
        Me.PictureBoxCursorPen.TabStop = False
        Me.PictureBoxCursorPen.Visible = False
        '
        'PictureBoxUtil
        '
        Me.PictureBoxUtil.Location = New System.Drawing.Point(225, 93)
        Me.PictureBoxUtil.Name = "PictureBoxUtil"
        Me.PictureBoxUtil.Size = New System.Drawing.Size(100, 50)
        Me.PictureBoxUtil.TabIndex = 97
        Me.PictureBoxUtil.TabStop = False
        Me.PictureBoxUtil.Visible = False
        '
        'PictureBoxTile
        '
        Me.PictureBoxTile.Image = CType(resources.GetObject("PictureBoxTile.Image"), System.Drawing.Image)
        Me.PictureBoxTile.Location = New System.Drawing.Point(90, 55)
        Me.PictureBoxTile.Name = "PictureBoxTile"
        Me.PictureBoxTile.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxTile.TabIndex = 104
        Me.PictureBoxTile.TabStop = False
        Me.PictureBoxTile.Visible = False
        '
        'PanelResize
        '
        Me.PanelResize.BackColor = System.Drawing.Color.Blue
        Me.PanelResize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelResize.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.PanelResize.Location = New System.Drawing.Point(98, 186)
        Me.PanelResize.Name = "PanelResize"
        Me.PanelResize.Size = New System.Drawing.Size(16, 16)
        Me.PanelResize.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.PanelResize, "Drag handle")
        Me.PanelResize.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Lime
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox2.Enabled = False
        Me.PictureBox2.Location = New System.Drawing.Point(82, 47)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(353, 188)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'LabelInstructions
        '
        Me.LabelInstructions.AutoSize = True
        Me.LabelInstructions.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInstructions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.LabelInstructions.Location = New System.Drawing.Point(230, 90)
        Me.LabelInstructions.Name = "LabelInstructions"
        Me.LabelInstructions.Size = New System.Drawing.Size(74, 17)
        Me.LabelInstructions.TabIndex = 50
        Me.LabelInstructions.Text = "Instructions"
        '
        'LabelPage5
        '
        Me.LabelPage5.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.LabelPage5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPage5.ForeColor = System.Drawing.Color.White
        Me.LabelPage5.Location = New System.Drawing.Point(3, 101)
        Me.LabelPage5.MaximumSize = New System.Drawing.Size(32, 16)
        Me.LabelPage5.Name = "LabelPage5"
        Me.LabelPage5.Size = New System.Drawing.Size(32, 16)
        Me.LabelPage5.TabIndex = 46
        Me.LabelPage5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelPage5.Visible = False
        '
        'LabelPage4
        '
        Me.LabelPage4.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.LabelPage4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPage4.ForeColor = System.Drawing.Color.White
        Me.LabelPage4.Location = New System.Drawing.Point(3, 85)
        Me.LabelPage4.MaximumSize = New System.Drawing.Size(32, 16)
        Me.LabelPage4.Name = "LabelPage4"
        Me.LabelPage4.Size = New System.Drawing.Size(32, 16)
        Me.LabelPage4.TabIndex = 45
        Me.LabelPage4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelPage4.Visible = False
        '
        'LabelPage3
        '
        Me.LabelPage3.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.LabelPage3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPage3.ForeColor = System.Drawing.Color.White
        Me.LabelPage3.Location = New System.Drawing.Point(3, 69)
        Me.LabelPage3.MaximumSize = New System.Drawing.Size(32, 16)
        Me.LabelPage3.Name = "LabelPage3"
        Me.LabelPage3.Size = New System.Drawing.Size(32, 16)
        Me.LabelPage3.TabIndex = 44
        Me.LabelPage3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelPage3.Visible = False
        '
        'LabelPage2
        '
        Me.LabelPage2.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.LabelPage2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPage2.ForeColor = System.Drawing.Color.White
        Me.LabelPage2.Location = New System.Drawing.Point(3, 53)
        Me.LabelPage2.MaximumSize = New System.Drawing.Size(32, 16)
        Me.LabelPage2.Name = "LabelPage2"
        Me.LabelPage2.Size = New System.Drawing.Size(32, 16)
        Me.LabelPage2.TabIndex = 43
        Me.LabelPage2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelPage2.Visible = False
        '
        'LabelPage1
        '
        Me.LabelPage1.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.LabelPage1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPage1.ForeColor = System.Drawing.Color.White
        Me.LabelPage1.Location = New System.Drawing.Point(3, 37)
        Me.LabelPage1.MaximumSize = New System.Drawing.Size(32, 16)
        Me.LabelPage1.Name = "LabelPage1"
        Me.LabelPage1.Size = New System.Drawing.Size(32, 16)
        Me.LabelPage1.TabIndex = 42
        Me.LabelPage1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelPage1.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Red
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(7, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 16)
        Me.Label3.TabIndex = 40
        '
        'VScrollBar3
        '
        Me.VScrollBar3.Location = New System.Drawing.Point(134, 8)
        Me.VScrollBar3.Name = "VScrollBar3"
        Me.VScrollBar3.Size = New System.Drawing.Size(16, 384)
        Me.VScrollBar3.TabIndex = 38
        '
        'marker2
        '
        Me.marker2.BackColor = System.Drawing.SystemColors.Highlight
        Me.marker2.Location = New System.Drawing.Point(7, 120)
        Me.marker2.Name = "marker2"
        Me.marker2.Size = New System.Drawing.Size(124, 124)
        Me.marker2.TabIndex = 37
        Me.marker2.Visible = False
        '
        'Page5
        '
        Me.Page5.Location = New System.Drawing.Point(3, 524)
        Me.Page5.Name = "Page5"
        Me.Page5.Size = New System.Drawing.Size(116, 120)
        Me.Page5.TabIndex = 17
        Me.Page5.TabStop = False
        '
        'Page4
        '
        Me.Page4.Location = New System.Drawing.Point(3, 398)
        Me.Page4.Name = "Page4"
        Me.Page4.Size = New System.Drawing.Size(116, 120)
        Me.Page4.TabIndex = 15
        Me.Page4.TabStop = False
        '
        'Page3
        '
        Me.Page3.Location = New System.Drawing.Point(3, 272)
        Me.Page3.Name = "Page3"
        Me.Page3.Size = New System.Drawing.Size(116, 120)
        Me.Page3.TabIndex = 13
        Me.Page3.TabStop = False
        '
        'Page2
        '
        Me.Page2.Location = New System.Drawing.Point(3, 142)
        Me.Page2.Name = "Page2"
        Me.Page2.Size = New System.Drawing.Size(116, 120)
        Me.Page2.TabIndex = 12
        Me.Page2.TabStop = False
        '
        'Page1
        '
        Me.Page1.Location = New System.Drawing.Point(37, 8)
        Me.Page1.Name = "Page1"
        Me.Page1.Size = New System.Drawing.Size(110, 120)
        Me.Page1.TabIndex = 11
        Me.Page1.TabStop = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 1000
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 200
        '
        'ButtonMenuOCR
        '
        Me.ButtonMenuOCR.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMenuOCR.Enabled = False
        Me.ButtonMenuOCR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenuOCR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ButtonMenuOCR.Image = CType(resources.GetObject("ButtonMenuOCR.Image"), System.Drawing.Image)
        Me.ButtonMenuOCR.Location = New System.Drawing.Point(132, 9)
        Me.ButtonMenuOCR.MaximumSize = New System.Drawing.Size(60, 60)
        Me.ButtonMenuOCR.Name = "ButtonMenuOCR"
        Me.ButtonMenuOCR.Size = New System.Drawing.Size(60, 40)
        Me.ButtonMenuOCR.TabIndex = 55
        Me.ButtonMenuOCR.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonMenuOCR, "OCR -Optical Character Recognition")
        Me.ButtonMenuOCR.UseVisualStyleBackColor = False
        '
        'ButtonmenuMarkup
        '
        Me.ButtonmenuMarkup.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonmenuMarkup.Enabled = False
        Me.ButtonmenuMarkup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonmenuMarkup.Image = CType(resources.GetObject("ButtonmenuMarkup.Image"), System.Drawing.Image)
        Me.ButtonmenuMarkup.Location = New System.Drawing.Point(432, 19)
        Me.ButtonmenuMarkup.MaximumSize = New System.Drawing.Size(40, 43)
        Me.ButtonmenuMarkup.Name = "ButtonmenuMarkup"
        Me.ButtonmenuMarkup.Size = New System.Drawing.Size(40, 30)
        Me.ButtonmenuMarkup.TabIndex = 74
        Me.ButtonmenuMarkup.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonmenuMarkup, "Markup options" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(annotations, redactions, much more)")
        Me.ButtonmenuMarkup.UseCompatibleTextRendering = True
        Me.ButtonmenuMarkup.UseVisualStyleBackColor = False
        '
        'ButtonMenuUndo
        '
        Me.ButtonMenuUndo.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMenuUndo.Enabled = False
        Me.ButtonMenuUndo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenuUndo.Image = CType(resources.GetObject("ButtonMenuUndo.Image"), System.Drawing.Image)
        Me.ButtonMenuUndo.Location = New System.Drawing.Point(474, 19)
        Me.ButtonMenuUndo.MaximumSize = New System.Drawing.Size(40, 43)
        Me.ButtonMenuUndo.Name = "ButtonMenuUndo"
        Me.ButtonMenuUndo.Size = New System.Drawing.Size(40, 30)
        Me.ButtonMenuUndo.TabIndex = 94
        Me.ButtonMenuUndo.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonMenuUndo, "Restore options")
        Me.ButtonMenuUndo.UseCompatibleTextRendering = True
        Me.ButtonMenuUndo.UseVisualStyleBackColor = False
        '
        'ButtonMenuProcess
        '
        Me.ButtonMenuProcess.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMenuProcess.Enabled = False
        Me.ButtonMenuProcess.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenuProcess.Image = CType(resources.GetObject("ButtonMenuProcess.Image"), System.Drawing.Image)
        Me.ButtonMenuProcess.Location = New System.Drawing.Point(389, 19)
        Me.ButtonMenuProcess.MaximumSize = New System.Drawing.Size(40, 43)
        Me.ButtonMenuProcess.Name = "ButtonMenuProcess"
        Me.ButtonMenuProcess.Size = New System.Drawing.Size(40, 30)
        Me.ButtonMenuProcess.TabIndex = 95
        Me.ButtonMenuProcess.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonMenuProcess, "Reformat options" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(resolution, rotation, much more)")
        Me.ButtonMenuProcess.UseVisualStyleBackColor = False
        '
        'PictureBoxThumbnail
        '
        Me.PictureBoxThumbnail.Image = CType(resources.GetObject("PictureBoxThumbnail.Image"), System.Drawing.Image)
        Me.PictureBoxThumbnail.Location = New System.Drawing.Point(8, 34)
        Me.PictureBoxThumbnail.Name = "PictureBoxThumbnail"
        Me.PictureBoxThumbnail.Size = New System.Drawing.Size(20, 24)
        Me.PictureBoxThumbnail.TabIndex = 94
        Me.PictureBoxThumbnail.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBoxThumbnail, "Show/hide thumbnails")
        Me.PictureBoxThumbnail.Visible = False
        '
        'ButtonRotate270
        '
        Me.ButtonRotate270.Image = CType(resources.GetObject("ButtonRotate270.Image"), System.Drawing.Image)
        Me.ButtonRotate270.Location = New System.Drawing.Point(1, 195)
        Me.ButtonRotate270.Name = "ButtonRotate270"
        Me.ButtonRotate270.Size = New System.Drawing.Size(36, 36)
        Me.ButtonRotate270.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.ButtonRotate270, "Rotate counterclockwise" & Global.Microsoft.VisualBasic.ChrW(13))
        Me.ButtonRotate270.UseVisualStyleBackColor = True
        '
        'ButtonRotate90
        '
        Me.ButtonRotate90.Image = CType(resources.GetObject("ButtonRotate90.Image"), System.Drawing.Image)
        Me.ButtonRotate90.Location = New System.Drawing.Point(1, 157)
        Me.ButtonRotate90.Name = "ButtonRotate90"
        Me.ButtonRotate90.Size = New System.Drawing.Size(36, 36)
        Me.ButtonRotate90.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.ButtonRotate90, "Rotate clockwise" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.ButtonRotate90.UseVisualStyleBackColor = True
        '
        'ButtonZoomCancel
        '
        Me.ButtonZoomCancel.Image = CType(resources.GetObject("ButtonZoomCancel.Image"), System.Drawing.Image)
        Me.ButtonZoomCancel.Location = New System.Drawing.Point(1, 81)
        Me.ButtonZoomCancel.Name = "ButtonZoomCancel"
        Me.ButtonZoomCancel.Size = New System.Drawing.Size(36, 36)
        Me.ButtonZoomCancel.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.ButtonZoomCancel, "Zoom restore")
        Me.ButtonZoomCancel.UseVisualStyleBackColor = True
        '
        'ButtonZoomOut
        '
        Me.ButtonZoomOut.Image = CType(resources.GetObject("ButtonZoomOut.Image"), System.Drawing.Image)
        Me.ButtonZoomOut.Location = New System.Drawing.Point(1, 43)
        Me.ButtonZoomOut.Name = "ButtonZoomOut"
        Me.ButtonZoomOut.Size = New System.Drawing.Size(36, 36)
        Me.ButtonZoomOut.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.ButtonZoomOut, "Zoom-out")
        Me.ButtonZoomOut.UseVisualStyleBackColor = True
        '
        'ButtonZoomin
        '
        Me.ButtonZoomin.Image = CType(resources.GetObject("ButtonZoomin.Image"), System.Drawing.Image)
        Me.ButtonZoomin.Location = New System.Drawing.Point(1, 5)
        Me.ButtonZoomin.Name = "ButtonZoomin"
        Me.ButtonZoomin.Size = New System.Drawing.Size(36, 36)
        Me.ButtonZoomin.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.ButtonZoomin, "Zoom-in" & Global.Microsoft.VisualBasic.ChrW(13))
        Me.ButtonZoomin.UseVisualStyleBackColor = True
        '
        'ButtonSize
        '
        Me.ButtonSize.Image = CType(resources.GetObject("ButtonSize.Image"), System.Drawing.Image)
        Me.ButtonSize.Location = New System.Drawing.Point(1, 119)
        Me.ButtonSize.Name = "ButtonSize"
        Me.ButtonSize.Size = New System.Drawing.Size(36, 36)
        Me.ButtonSize.TabIndex = 96
        Me.ToolTip1.SetToolTip(Me.ButtonSize, "Display size (toggle):" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Full, fit, width")
        Me.ButtonSize.UseVisualStyleBackColor = True
        '
        'CheckBoxPan
        '
        Me.CheckBoxPan.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxPan.AutoSize = True
        Me.CheckBoxPan.Location = New System.Drawing.Point(1025, 34)
        Me.CheckBoxPan.Name = "CheckBoxPan"
        Me.CheckBoxPan.Size = New System.Drawing.Size(45, 17)
        Me.CheckBoxPan.TabIndex = 106
        Me.CheckBoxPan.Text = "Pan"
        Me.ToolTip1.SetToolTip(Me.CheckBoxPan, "Panning" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(instead of scrollbar)")
        Me.CheckBoxPan.UseVisualStyleBackColor = True
        '
        'CheckBoxLock
        '
        Me.CheckBoxLock.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxLock.AutoSize = True
        Me.CheckBoxLock.Location = New System.Drawing.Point(1025, 17)
        Me.CheckBoxLock.Name = "CheckBoxLock"
        Me.CheckBoxLock.Size = New System.Drawing.Size(50, 17)
        Me.CheckBoxLock.TabIndex = 107
        Me.CheckBoxLock.Text = "Lock"
        Me.ToolTip1.SetToolTip(Me.CheckBoxLock, "Scrollbar lock")
        Me.CheckBoxLock.UseVisualStyleBackColor = True
        '
        'ButtonMenuSetup
        '
        Me.ButtonMenuSetup.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMenuSetup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenuSetup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ButtonMenuSetup.Image = CType(resources.GetObject("ButtonMenuSetup.Image"), System.Drawing.Image)
        Me.ButtonMenuSetup.Location = New System.Drawing.Point(260, 9)
        Me.ButtonMenuSetup.MaximumSize = New System.Drawing.Size(60, 60)
        Me.ButtonMenuSetup.Name = "ButtonMenuSetup"
        Me.ButtonMenuSetup.Size = New System.Drawing.Size(60, 40)
        Me.ButtonMenuSetup.TabIndex = 82
        Me.ButtonMenuSetup.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonMenuSetup, "Settings and setup")
        Me.ButtonMenuSetup.UseVisualStyleBackColor = False
        '
        'ButtonAnyPage
        '
        Me.ButtonAnyPage.Image = CType(resources.GetObject("ButtonAnyPage.Image"), System.Drawing.Image)
        Me.ButtonAnyPage.Location = New System.Drawing.Point(1, 432)
        Me.ButtonAnyPage.Name = "ButtonAnyPage"
        Me.ButtonAnyPage.Size = New System.Drawing.Size(36, 36)
        Me.ButtonAnyPage.TabIndex = 101
        Me.ToolTip1.SetToolTip(Me.ButtonAnyPage, "Select a page" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.ButtonAnyPage.UseVisualStyleBackColor = True
        '
        'ButtonPrior
        '
        Me.ButtonPrior.Image = CType(resources.GetObject("ButtonPrior.Image"), System.Drawing.Image)
        Me.ButtonPrior.Location = New System.Drawing.Point(1, 293)
        Me.ButtonPrior.Name = "ButtonPrior"
        Me.ButtonPrior.Size = New System.Drawing.Size(36, 36)
        Me.ButtonPrior.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.ButtonPrior, "Previous file" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(alphabetical)")
        Me.ButtonPrior.UseVisualStyleBackColor = True
        '
        'ButtonNext
        '
        Me.ButtonNext.Image = CType(resources.GetObject("ButtonNext.Image"), System.Drawing.Image)
        Me.ButtonNext.Location = New System.Drawing.Point(1, 255)
        Me.ButtonNext.Name = "ButtonNext"
        Me.ButtonNext.Size = New System.Drawing.Size(36, 36)
        Me.ButtonNext.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.ButtonNext, "Next file" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(alphabetical)")
        Me.ButtonNext.UseVisualStyleBackColor = True
        '
        'ButtonPriorPage
        '
        Me.ButtonPriorPage.Image = CType(resources.GetObject("ButtonPriorPage.Image"), System.Drawing.Image)
        Me.ButtonPriorPage.Location = New System.Drawing.Point(1, 394)
        Me.ButtonPriorPage.Name = "ButtonPriorPage"
        Me.ButtonPriorPage.Size = New System.Drawing.Size(36, 36)
        Me.ButtonPriorPage.TabIndex = 100
        Me.ToolTip1.SetToolTip(Me.ButtonPriorPage, "Previous page")
        Me.ButtonPriorPage.UseVisualStyleBackColor = True
        '
        'ButtonNextPage
        '
        Me.ButtonNextPage.Image = CType(resources.GetObject("ButtonNextPage.Image"), System.Drawing.Image)
        Me.ButtonNextPage.Location = New System.Drawing.Point(1, 356)
        Me.ButtonNextPage.Name = "ButtonNextPage"
        Me.ButtonNextPage.Size = New System.Drawing.Size(36, 36)
        Me.ButtonNextPage.TabIndex = 99
        Me.ToolTip1.SetToolTip(Me.ButtonNextPage, "Next page")
        Me.ButtonNextPage.UseVisualStyleBackColor = True
        '
        'ButtonMenuCopy
        '
        Me.ButtonMenuCopy.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMenuCopy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenuCopy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ButtonMenuCopy.Image = CType(resources.GetObject("ButtonMenuCopy.Image"), System.Drawing.Image)
        Me.ButtonMenuCopy.Location = New System.Drawing.Point(68, 9)
        Me.ButtonMenuCopy.MaximumSize = New System.Drawing.Size(60, 60)
        Me.ButtonMenuCopy.Name = "ButtonMenuCopy"
        Me.ButtonMenuCopy.Size = New System.Drawing.Size(60, 40)
        Me.ButtonMenuCopy.TabIndex = 83
        Me.ButtonMenuCopy.TabStop = False
        Me.ButtonMenuCopy.UseVisualStyleBackColor = False
        '
        'ButtonMenuHelp
        '
        Me.ButtonMenuHelp.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMenuHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenuHelp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ButtonMenuHelp.Image = CType(resources.GetObject("ButtonMenuHelp.Image"), System.Drawing.Image)
        Me.ButtonMenuHelp.Location = New System.Drawing.Point(324, 9)
        Me.ButtonMenuHelp.MaximumSize = New System.Drawing.Size(60, 40)
        Me.ButtonMenuHelp.Name = "ButtonMenuHelp"
        Me.ButtonMenuHelp.Size = New System.Drawing.Size(60, 40)
        Me.ButtonMenuHelp.TabIndex = 81
        Me.ButtonMenuHelp.TabStop = False
        Me.ButtonMenuHelp.UseVisualStyleBackColor = False
        '
        'ButtonMenuFile
        '
        Me.ButtonMenuFile.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMenuFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenuFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ButtonMenuFile.Image = CType(resources.GetObject("ButtonMenuFile.Image"), System.Drawing.Image)
        Me.ButtonMenuFile.Location = New System.Drawing.Point(4, 9)
        Me.ButtonMenuFile.MaximumSize = New System.Drawing.Size(60, 60)
        Me.ButtonMenuFile.Name = "ButtonMenuFile"
        Me.ButtonMenuFile.Size = New System.Drawing.Size(60, 40)
        Me.ButtonMenuFile.TabIndex = 1
        Me.ButtonMenuFile.UseVisualStyleBackColor = False
        '
        'ButtonMenuOther
        '
        Me.ButtonMenuOther.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMenuOther.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenuOther.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ButtonMenuOther.Image = CType(resources.GetObject("ButtonMenuOther.Image"), System.Drawing.Image)
        Me.ButtonMenuOther.Location = New System.Drawing.Point(196, 9)
        Me.ButtonMenuOther.MaximumSize = New System.Drawing.Size(60, 60)
        Me.ButtonMenuOther.Name = "ButtonMenuOther"
        Me.ButtonMenuOther.Size = New System.Drawing.Size(60, 40)
        Me.ButtonMenuOther.TabIndex = 103
        Me.ButtonMenuOther.TabStop = False
        Me.ButtonMenuOther.UseVisualStyleBackColor = False
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AnyColor = True
        '
        'ImageListMenu
        '
        Me.ImageListMenu.ImageStream = CType(resources.GetObject("ImageListMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMenu.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListMenu.Images.SetKeyName(0, "blank.png")
        Me.ImageListMenu.Images.SetKeyName(1, "arrowleft48X.ico")
        Me.ImageListMenu.Images.SetKeyName(2, "arrowleft48.ico")
        Me.ImageListMenu.Images.SetKeyName(3, "arrowright48ico.ico")
        Me.ImageListMenu.Images.SetKeyName(4, "arrowright48X.ico")
        Me.ImageListMenu.Images.SetKeyName(5, "rot90_48.ico")
        Me.ImageListMenu.Images.SetKeyName(6, "rot270_48.ico")
        Me.ImageListMenu.Images.SetKeyName(7, "rot180_48.ico")
        Me.ImageListMenu.Images.SetKeyName(8, "zoomin48.ico")
        Me.ImageListMenu.Images.SetKeyName(9, "zoomout48.ico")
        Me.ImageListMenu.Images.SetKeyName(10, "copyfile48.ico")
        Me.ImageListMenu.Images.SetKeyName(11, "copy48cc.bmp")
        Me.ImageListMenu.Images.SetKeyName(12, "paste48pp.bmp")
        Me.ImageListMenu.Images.SetKeyName(13, "folder48.ico")
        Me.ImageListMenu.Images.SetKeyName(14, "save48.ico")
        Me.ImageListMenu.Images.SetKeyName(15, "print48.ico")
        Me.ImageListMenu.Images.SetKeyName(16, "mail48.ico")
        Me.ImageListMenu.Images.SetKeyName(17, "help48b.ico")
        Me.ImageListMenu.Images.SetKeyName(18, "info48b.ico")
        Me.ImageListMenu.Images.SetKeyName(19, "reg48b.ico")
        Me.ImageListMenu.Images.SetKeyName(20, "sizeactual48.ico")
        Me.ImageListMenu.Images.SetKeyName(21, "sizefit48.ico")
        Me.ImageListMenu.Images.SetKeyName(22, "sizewidth48.ico")
        Me.ImageListMenu.Images.SetKeyName(23, "zoom48.bmp")
        Me.ImageListMenu.Images.SetKeyName(24, "blank48.bmp")
        Me.ImageListMenu.Images.SetKeyName(25, "more48.ico")
        Me.ImageListMenu.Images.SetKeyName(26, "arrowleft48.ico")
        Me.ImageListMenu.Images.SetKeyName(27, "arrowright48ico.ico")
        Me.ImageListMenu.Images.SetKeyName(28, "hand48.bmp")
        Me.ImageListMenu.Images.SetKeyName(29, "lock48.bmp")
        '
        'PanelMenu
        '
        Me.PanelMenu.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.PanelMenu.Controls.Add(Me.CheckBoxLock)
        Me.PanelMenu.Controls.Add(Me.CheckBoxPan)
        Me.PanelMenu.Controls.Add(Me.PictureBoxHelp)
        Me.PanelMenu.Controls.Add(Me.ButtonMenuOther)
        Me.PanelMenu.Controls.Add(Me.LabelMarkupoptions)
        Me.PanelMenu.Controls.Add(Me.ButtonMenuProcess)
        Me.PanelMenu.Controls.Add(Me.ButtonMenuUndo)
        Me.PanelMenu.Controls.Add(Me.ButtonMenuCopy)
        Me.PanelMenu.Controls.Add(Me.ButtonMenuSetup)
        Me.PanelMenu.Controls.Add(Me.ButtonMenuHelp)
        Me.PanelMenu.Controls.Add(Me.ButtonMenuFile)
        Me.PanelMenu.Controls.Add(Me.ButtonMenuOCR)
        Me.PanelMenu.Controls.Add(Me.ButtonmenuMarkup)
        Me.PanelMenu.Location = New System.Drawing.Point(4, 0)
        Me.PanelMenu.MaximumSize = New System.Drawing.Size(2500, 68)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Size = New System.Drawing.Size(1090, 56)
        Me.PanelMenu.TabIndex = 89
        '
        'PictureBoxHelp
        '
        Me.PictureBoxHelp.Location = New System.Drawing.Point(519, 7)
        Me.PictureBoxHelp.Name = "PictureBoxHelp"
        Me.PictureBoxHelp.Size = New System.Drawing.Size(443, 42)
        Me.PictureBoxHelp.TabIndex = 104
        Me.PictureBoxHelp.TabStop = False
        '
        'LabelMarkupoptions
        '
        Me.LabelMarkupoptions.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMarkupoptions.Enabled = False
        Me.LabelMarkupoptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMarkupoptions.Location = New System.Drawing.Point(389, 5)
        Me.LabelMarkupoptions.MaximumSize = New System.Drawing.Size(300, 20)
        Me.LabelMarkupoptions.MinimumSize = New System.Drawing.Size(80, 10)
        Me.LabelMarkupoptions.Name = "LabelMarkupoptions"
        Me.LabelMarkupoptions.Size = New System.Drawing.Size(124, 12)
        Me.LabelMarkupoptions.TabIndex = 96
        Me.LabelMarkupoptions.Text = "Reformat, Markups"
        Me.LabelMarkupoptions.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanelThumbnails
        '
        Me.PanelThumbnails.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.PanelThumbnails.Controls.Add(Me.Label3)
        Me.PanelThumbnails.Controls.Add(Me.LabelPage5)
        Me.PanelThumbnails.Controls.Add(Me.Page5)
        Me.PanelThumbnails.Controls.Add(Me.VScrollBar3)
        Me.PanelThumbnails.Controls.Add(Me.Page4)
        Me.PanelThumbnails.Controls.Add(Me.LabelPage4)
        Me.PanelThumbnails.Controls.Add(Me.Page3)
        Me.PanelThumbnails.Controls.Add(Me.marker2)
        Me.PanelThumbnails.Controls.Add(Me.LabelPage1)
        Me.PanelThumbnails.Controls.Add(Me.LabelPage3)
        Me.PanelThumbnails.Controls.Add(Me.LabelPage2)
        Me.PanelThumbnails.Controls.Add(Me.Page1)
        Me.PanelThumbnails.Controls.Add(Me.Page2)
        Me.PanelThumbnails.Location = New System.Drawing.Point(8, 68)
        Me.PanelThumbnails.Name = "PanelThumbnails"
        Me.PanelThumbnails.Size = New System.Drawing.Size(160, 576)
        Me.PanelThumbnails.TabIndex = 91
        Me.PanelThumbnails.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LabelPagesFiles2)
        Me.Panel2.Controls.Add(Me.ButtonAnyPage)
        Me.Panel2.Controls.Add(Me.ButtonPriorPage)
        Me.Panel2.Controls.Add(Me.ButtonNextPage)
        Me.Panel2.Controls.Add(Me.LabelPagesFiles1)
        Me.Panel2.Controls.Add(Me.ButtonSize)
        Me.Panel2.Controls.Add(Me.ButtonPrior)
        Me.Panel2.Controls.Add(Me.ButtonNext)
        Me.Panel2.Controls.Add(Me.ButtonRotate270)
        Me.Panel2.Controls.Add(Me.ButtonRotate90)
        Me.Panel2.Controls.Add(Me.ButtonZoomCancel)
        Me.Panel2.Controls.Add(Me.ButtonZoomOut)
        Me.Panel2.Controls.Add(Me.ButtonZoomin)
        Me.Panel2.Enabled = False
        Me.Panel2.Location = New System.Drawing.Point(185, 76)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(39, 520)
        Me.Panel2.TabIndex = 95
        Me.Panel2.Visible = False
        '
        'LabelPagesFiles2
        '
        Me.LabelPagesFiles2.AutoSize = True
        Me.LabelPagesFiles2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPagesFiles2.Location = New System.Drawing.Point(6, 341)
        Me.LabelPagesFiles2.Name = "LabelPagesFiles2"
        Me.LabelPagesFiles2.Size = New System.Drawing.Size(31, 12)
        Me.LabelPagesFiles2.TabIndex = 102
        Me.LabelPagesFiles2.Text = "Pages"
        '
        'LabelPagesFiles1
        '
        Me.LabelPagesFiles1.AutoSize = True
        Me.LabelPagesFiles1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPagesFiles1.Location = New System.Drawing.Point(8, 240)
        Me.LabelPagesFiles1.Name = "LabelPagesFiles1"
        Me.LabelPagesFiles1.Size = New System.Drawing.Size(25, 12)
        Me.LabelPagesFiles1.TabIndex = 98
        Me.LabelPagesFiles1.Text = "Files"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelPage, Me.ToolStripStatusLabelError, Me.ToolStripStatusLabelName, Me.ToolStripStatusLabelDisplay})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 719)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1098, 22)
        Me.StatusStrip1.TabIndex = 96
        '
        'ToolStripStatusLabelPage
        '
        Me.ToolStripStatusLabelPage.Name = "ToolStripStatusLabelPage"
        Me.ToolStripStatusLabelPage.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabelError
        '
        Me.ToolStripStatusLabelError.Name = "ToolStripStatusLabelError"
        Me.ToolStripStatusLabelError.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabelName
        '
        Me.ToolStripStatusLabelName.Name = "ToolStripStatusLabelName"
        Me.ToolStripStatusLabelName.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabelDisplay
        '
        Me.ToolStripStatusLabelDisplay.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabelDisplay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ToolStripStatusLabelDisplay.Name = "ToolStripStatusLabelDisplay"
        Me.ToolStripStatusLabelDisplay.Size = New System.Drawing.Size(128, 17)
        Me.ToolStripStatusLabelDisplay.Text = "ToolStripStatusLabel2"
        '
        'ContextMenuStripHelp
        '
        Me.ContextMenuStripHelp.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.ContextMenuStripHelp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem, Me.ToolStripMenuItemFaq, Me.UpgradeInformationToolStripMenuItem, Me.ToolStripSeparator3, Me.DaldanorIncWebSiteToolStripMenuItem, Me.ToolStripSeparator1, Me.RegistrationToolStripMenuItem, Me.ToolStripSeparator2, Me.AboutToolStripMenuItem, Me.ToolStripSeparator23, Me.CommonShortcutKeys, Me.OpenErrorLog, Me.OpenTemporaryFolders, Me.GetVolumeInfoToolStripMenuItem})
        Me.ContextMenuStripHelp.Name = "ContextMenuStripHelp"
        Me.ContextMenuStripHelp.Size = New System.Drawing.Size(358, 328)
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(357, 30)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ToolStripMenuItemFaq
        '
        Me.ToolStripMenuItemFaq.Name = "ToolStripMenuItemFaq"
        Me.ToolStripMenuItemFaq.Size = New System.Drawing.Size(357, 30)
        Me.ToolStripMenuItemFaq.Text = "Frequently-asked-questions FAQ"
        '
        'UpgradeInformationToolStripMenuItem
        '
        Me.UpgradeInformationToolStripMenuItem.Name = "UpgradeInformationToolStripMenuItem"
        Me.UpgradeInformationToolStripMenuItem.Size = New System.Drawing.Size(357, 30)
        Me.UpgradeInformationToolStripMenuItem.Text = "Upgrade information"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(354, 6)
        '
        'DaldanorIncWebSiteToolStripMenuItem
        '
        Me.DaldanorIncWebSiteToolStripMenuItem.Name = "DaldanorIncWebSiteToolStripMenuItem"
        Me.DaldanorIncWebSiteToolStripMenuItem.Size = New System.Drawing.Size(357, 30)
        Me.DaldanorIncWebSiteToolStripMenuItem.Text = "Daldanor Inc web site"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(354, 6)
        '
        'RegistrationToolStripMenuItem
        '
        Me.RegistrationToolStripMenuItem.Name = "RegistrationToolStripMenuItem"
        Me.RegistrationToolStripMenuItem.Size = New System.Drawing.Size(357, 30)
        Me.RegistrationToolStripMenuItem.Text = "Registration"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(354, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(357, 30)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(354, 6)
        '
        'CommonShortcutKeys
        '
        Me.CommonShortcutKeys.Name = "CommonShortcutKeys"
        Me.CommonShortcutKeys.Size = New System.Drawing.Size(357, 30)
        Me.CommonShortcutKeys.Text = "Info: Common shortcut keys..."
        '
        'OpenErrorLog
        '
        Me.OpenErrorLog.Name = "OpenErrorLog"
        Me.OpenErrorLog.Size = New System.Drawing.Size(357, 30)
        Me.OpenErrorLog.Text = "Info: Error log"
        '
        'OpenTemporaryFolders
        '
        Me.OpenTemporaryFolders.Name = "OpenTemporaryFolders"
        Me.OpenTemporaryFolders.Size = New System.Drawing.Size(357, 30)
        Me.OpenTemporaryFolders.Text = "Info: Temporary folders"
        '
        'GetVolumeInfoToolStripMenuItem
        '
        Me.GetVolumeInfoToolStripMenuItem.Name = "GetVolumeInfoToolStripMenuItem"
        Me.GetVolumeInfoToolStripMenuItem.Size = New System.Drawing.Size(357, 30)
        Me.GetVolumeInfoToolStripMenuItem.Text = "Get Volume Info"
        Me.GetVolumeInfoToolStripMenuItem.Visible = False
        '
        'ContextMenuStripFile
        '
        Me.ContextMenuStripFile.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.ContextMenuStripFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.RecentFilesToolStripMenuItem, Me.NextFileToolStrip, Me.PriorFileToolStrip, Me.ToolStripSeparator30, Me.NextPageToolStrip, Me.PriorPageToolStrip, Me.ToolStripSeparator5, Me.SaveToolStrip, Me.ToolStripSeparator7, Me.PrintToolStrip, Me.ToolStripSeparator6, Me.OpenBlankSheetToolStripMenuItem, Me.ToolStripSeparator26, Me.LinkToOtherApplicationsToolStripMenuItem, Me.ToolStripSeparator14, Me.CloseToolStripMenuItem, Me.ToolStripSeparator8, Me.RotateZoomToolStripMenuItem})
        Me.ContextMenuStripFile.Name = "ContextMenuStripFile"
        Me.ContextMenuStripFile.Size = New System.Drawing.Size(298, 406)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(297, 30)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'RecentFilesToolStripMenuItem
        '
        Me.RecentFilesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Recent1, Me.Recent2, Me.Recent3, Me.Recent4, Me.Recent5, Me.Recent6})
        Me.RecentFilesToolStripMenuItem.Name = "RecentFilesToolStripMenuItem"
        Me.RecentFilesToolStripMenuItem.Size = New System.Drawing.Size(297, 30)
        Me.RecentFilesToolStripMenuItem.Text = "Recent files"
        '
        'Recent1
        '
        Me.Recent1.Name = "Recent1"
        Me.Recent1.Size = New System.Drawing.Size(150, 30)
        Me.Recent1.Text = "Recent1"
        '
        'Recent2
        '
        Me.Recent2.Name = "Recent2"
        Me.Recent2.Size = New System.Drawing.Size(150, 30)
        Me.Recent2.Text = "Recent2"
        '
        'Recent3
        '
        Me.Recent3.Name = "Recent3"
        Me.Recent3.Size = New System.Drawing.Size(150, 30)
        Me.Recent3.Text = "Recent3"
        '
        'Recent4
        '
        Me.Recent4.Name = "Recent4"
        Me.Recent4.Size = New System.Drawing.Size(150, 30)
        Me.Recent4.Text = "Recent4"
        '
        'Recent5
        '
        Me.Recent5.Name = "Recent5"
        Me.Recent5.Size = New System.Drawing.Size(150, 30)
        Me.Recent5.Text = "Recent5"
        '
        'Recent6
        '
        Me.Recent6.Name = "Recent6"
        Me.Recent6.Size = New System.Drawing.Size(150, 30)
        Me.Recent6.Text = "Recent6"
        '
        'NextFileToolStrip
        '
        Me.NextFileToolStrip.Enabled = False
        Me.NextFileToolStrip.Name = "NextFileToolStrip"
        Me.NextFileToolStrip.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.NextFileToolStrip.Size = New System.Drawing.Size(297, 30)
        Me.NextFileToolStrip.Text = "Next file"
        '
        'PriorFileToolStrip
        '
        Me.PriorFileToolStrip.Enabled = False
        Me.PriorFileToolStrip.Name = "PriorFileToolStrip"
        Me.PriorFileToolStrip.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.PriorFileToolStrip.Size = New System.Drawing.Size(297, 30)
        Me.PriorFileToolStrip.Text = "Prior file"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(294, 6)
        '
        'NextPageToolStrip
        '
        Me.NextPageToolStrip.Enabled = False
        Me.NextPageToolStrip.Name = "NextPageToolStrip"
        Me.NextPageToolStrip.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Right), System.Windows.Forms.Keys)
        Me.NextPageToolStrip.Size = New System.Drawing.Size(297, 30)
        Me.NextPageToolStrip.Text = "Next page"
        '
        'PriorPageToolStrip
        '
        Me.PriorPageToolStrip.Enabled = False
        Me.PriorPageToolStrip.Name = "PriorPageToolStrip"
        Me.PriorPageToolStrip.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Left), System.Windows.Forms.Keys)
        Me.PriorPageToolStrip.Size = New System.Drawing.Size(297, 30)
        Me.PriorPageToolStrip.Text = "Prior page"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(294, 6)
        '
        'SaveToolStrip
        '
        Me.SaveToolStrip.Enabled = False
        Me.SaveToolStrip.Name = "SaveToolStrip"
        Me.SaveToolStrip.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStrip.Size = New System.Drawing.Size(297, 30)
        Me.SaveToolStrip.Text = "Save As"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(294, 6)
        '
        'PrintToolStrip
        '
        Me.PrintToolStrip.Enabled = False
        Me.PrintToolStrip.Name = "PrintToolStrip"
        Me.PrintToolStrip.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintToolStrip.Size = New System.Drawing.Size(297, 30)
        Me.PrintToolStrip.Text = "Print"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(294, 6)
        '
        'OpenBlankSheetToolStripMenuItem
        '
        Me.OpenBlankSheetToolStripMenuItem.Name = "OpenBlankSheetToolStripMenuItem"
        Me.OpenBlankSheetToolStripMenuItem.Size = New System.Drawing.Size(297, 30)
        Me.OpenBlankSheetToolStripMenuItem.Text = "Open blank sheet"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(294, 6)
        '
        'LinkToOtherApplicationsToolStripMenuItem
        '
        Me.LinkToOtherApplicationsToolStripMenuItem.Enabled = False
        Me.LinkToOtherApplicationsToolStripMenuItem.Name = "LinkToOtherApplicationsToolStripMenuItem"
        Me.LinkToOtherApplicationsToolStripMenuItem.Size = New System.Drawing.Size(297, 30)
        Me.LinkToOtherApplicationsToolStripMenuItem.Text = "Link to other applications"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(294, 6)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(297, 30)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(294, 6)
        '
        'RotateZoomToolStripMenuItem
        '
        Me.RotateZoomToolStripMenuItem.Name = "RotateZoomToolStripMenuItem"
        Me.RotateZoomToolStripMenuItem.Size = New System.Drawing.Size(297, 30)
        Me.RotateZoomToolStripMenuItem.Text = "Info: Rotate, zoom..."
        '
        'ContextMenuStripMarkup
        '
        Me.ContextMenuStripMarkup.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContextMenuStripMarkup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TextToolStripMenuItem, Me.RedactHighlightToolStripMenuItem, Me.ToolStripMenuItem1, Me.DrawShapesToolStripMenuItem, Me.ImageToolStripMenuItem, Me.WatermarkStampBarcodeToolStripMenuItem, Me.ToolStripMenuItem3, Me.ToolStripMenuItem2, Me.ToolStripSeparator15, Me.CurvedTextToolStripMenuItem, Me.ToolStripSeparator13, Me.ToolStripMenuItemPickColor, Me.ToolStripSeparator16, Me.Executemarkups, Me.ToolStripSeparator34, Me.DeleteLastMarkup2, Me.Deleteallmarkups2, Me.ToolStripSeparator9, Me.PrintMarkupPage, Me.ToolStripSeparator33, Me.RegenerateObjects, Me.ToolStripSeparator32, Me.ToolStripSeparator35, Me.ReadmefirstToolStripMenuItem1})
        Me.ContextMenuStripMarkup.Name = "ContextMenuStripMarkup"
        Me.ContextMenuStripMarkup.Size = New System.Drawing.Size(325, 532)
        '
        'TextToolStripMenuItem
        '
        Me.TextToolStripMenuItem.Name = "TextToolStripMenuItem"
        Me.TextToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.TextToolStripMenuItem.Size = New System.Drawing.Size(324, 30)
        Me.TextToolStripMenuItem.Text = "Text annotation"
        '
        'RedactHighlightToolStripMenuItem
        '
        Me.RedactHighlightToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RectangleToolStripMenuItem, Me.LineMethodToolStripMenuItem})
        Me.RedactHighlightToolStripMenuItem.Name = "RedactHighlightToolStripMenuItem"
        Me.RedactHighlightToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.RedactHighlightToolStripMenuItem.Size = New System.Drawing.Size(324, 30)
        Me.RedactHighlightToolStripMenuItem.Text = "Redact,  erase"
        '
        'RectangleToolStripMenuItem
        '
        Me.RectangleToolStripMenuItem.Name = "RectangleToolStripMenuItem"
        Me.RectangleToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.RectangleToolStripMenuItem.Size = New System.Drawing.Size(302, 30)
        Me.RectangleToolStripMenuItem.Text = "Rectangle method"
        '
        'LineMethodToolStripMenuItem
        '
        Me.LineMethodToolStripMenuItem.Name = "LineMethodToolStripMenuItem"
        Me.LineMethodToolStripMenuItem.Size = New System.Drawing.Size(302, 30)
        Me.LineMethodToolStripMenuItem.Text = "Line method"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(324, 30)
        Me.ToolStripMenuItem1.Text = "Yellow highlight"
        '
        'DrawShapesToolStripMenuItem
        '
        Me.DrawShapesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Drawlines, Me.DrawRectangle, Me.DrawRoundedRectangle, Me.DrawEllipse, Me.DrawFreehand, Me.DrawArrow, Me.DrawIrregular, Me.DrawBubble, Me.NumberingTool, Me.ToolStripSeparator27, Me.ChangeDefaultColor})
        Me.DrawShapesToolStripMenuItem.Name = "DrawShapesToolStripMenuItem"
        Me.DrawShapesToolStripMenuItem.Size = New System.Drawing.Size(324, 30)
        Me.DrawShapesToolStripMenuItem.Text = "Shapes, drawing"
        '
        'Drawlines
        '
        Me.Drawlines.Image = CType(resources.GetObject("Drawlines.Image"), System.Drawing.Image)
        Me.Drawlines.Name = "Drawlines"
        Me.Drawlines.Size = New System.Drawing.Size(335, 30)
        Me.Drawlines.Text = "Lines"
        '
        'DrawRectangle
        '
        Me.DrawRectangle.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DrawRectangle.Image = CType(resources.GetObject("DrawRectangle.Image"), System.Drawing.Image)
        Me.DrawRectangle.Name = "DrawRectangle"
        Me.DrawRectangle.Size = New System.Drawing.Size(335, 30)
        Me.DrawRectangle.Text = "Rectangles"
        '
        'DrawRoundedRectangle
        '
        Me.DrawRoundedRectangle.Image = CType(resources.GetObject("DrawRoundedRectangle.Image"), System.Drawing.Image)
        Me.DrawRoundedRectangle.Name = "DrawRoundedRectangle"
        Me.DrawRoundedRectangle.Size = New System.Drawing.Size(335, 30)
        Me.DrawRoundedRectangle.Text = "Rounded rectangles"
        '
        'DrawEllipse
        '
        Me.DrawEllipse.Image = CType(resources.GetObject("DrawEllipse.Image"), System.Drawing.Image)
        Me.DrawEllipse.Name = "DrawEllipse"
        Me.DrawEllipse.Size = New System.Drawing.Size(335, 30)
        Me.DrawEllipse.Text = "Ellipse"
        '
        'DrawFreehand
        '
        Me.DrawFreehand.Image = CType(resources.GetObject("DrawFreehand.Image"), System.Drawing.Image)
        Me.DrawFreehand.Name = "DrawFreehand"
        Me.DrawFreehand.Size = New System.Drawing.Size(335, 30)
        Me.DrawFreehand.Text = "Freehand drawing"
        '
        'DrawArrow
        '
        Me.DrawArrow.Image = CType(resources.GetObject("DrawArrow.Image"), System.Drawing.Image)
        Me.DrawArrow.Name = "DrawArrow"
        Me.DrawArrow.Size = New System.Drawing.Size(335, 30)
        Me.DrawArrow.Text = "Arrows"
        '
        'DrawIrregular
        '
        Me.DrawIrregular.Image = CType(resources.GetObject("DrawIrregular.Image"), System.Drawing.Image)
        Me.DrawIrregular.Name = "DrawIrregular"
        Me.DrawIrregular.Size = New System.Drawing.Size(335, 30)
        Me.DrawIrregular.Text = "Irregular shape, paths"
        '
        'DrawBubble
        '
        Me.DrawBubble.Image = CType(resources.GetObject("DrawBubble.Image"), System.Drawing.Image)
        Me.DrawBubble.Name = "DrawBubble"
        Me.DrawBubble.Size = New System.Drawing.Size(335, 30)
        Me.DrawBubble.Text = "Text balloon"
        '
        'NumberingTool
        '
        Me.NumberingTool.Image = CType(resources.GetObject("NumberingTool.Image"), System.Drawing.Image)
        Me.NumberingTool.Name = "NumberingTool"
        Me.NumberingTool.Size = New System.Drawing.Size(335, 30)
        Me.NumberingTool.Text = "Numbered bullets"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(332, 6)
        '
        'ChangeDefaultColor
        '
        Me.ChangeDefaultColor.Name = "ChangeDefaultColor"
        Me.ChangeDefaultColor.Size = New System.Drawing.Size(335, 30)
        Me.ChangeDefaultColor.Text = "Change default drawing color"
        '
        'ImageToolStripMenuItem
        '
        Me.ImageToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FromFileToolStripMenuItem, Me.FromClipboardToolStripMenuItem})
        Me.ImageToolStripMenuItem.Name = "ImageToolStripMenuItem"
        Me.ImageToolStripMenuItem.Size = New System.Drawing.Size(324, 30)
        Me.ImageToolStripMenuItem.Text = "Insert image"
        '
        'FromFileToolStripMenuItem
        '
        Me.FromFileToolStripMenuItem.Name = "FromFileToolStripMenuItem"
        Me.FromFileToolStripMenuItem.Size = New System.Drawing.Size(212, 30)
        Me.FromFileToolStripMenuItem.Text = "From file"
        '
        'FromClipboardToolStripMenuItem
        '
        Me.FromClipboardToolStripMenuItem.Name = "FromClipboardToolStripMenuItem"
        Me.FromClipboardToolStripMenuItem.Size = New System.Drawing.Size(212, 30)
        Me.FromClipboardToolStripMenuItem.Text = "From clipboard"
        '
        'WatermarkStampBarcodeToolStripMenuItem
        '
        Me.WatermarkStampBarcodeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WatermarksolidToolStripMenuItem, Me.WatermarkoutlineToolStripMenuItem})
        Me.WatermarkStampBarcodeToolStripMenuItem.Name = "WatermarkStampBarcodeToolStripMenuItem"
        Me.WatermarkStampBarcodeToolStripMenuItem.Size = New System.Drawing.Size(324, 30)
        Me.WatermarkStampBarcodeToolStripMenuItem.Text = "Watermark"
        Me.WatermarkStampBarcodeToolStripMenuItem.ToolTipText = "Watermarks" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Rubber stamps" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Code39 barcodes"
        '
        'WatermarksolidToolStripMenuItem
        '
        Me.WatermarksolidToolStripMenuItem.Name = "WatermarksolidToolStripMenuItem"
        Me.WatermarksolidToolStripMenuItem.Size = New System.Drawing.Size(252, 30)
        Me.WatermarksolidToolStripMenuItem.Text = "Watermark (solid)"
        '
        'WatermarkoutlineToolStripMenuItem
        '
        Me.WatermarkoutlineToolStripMenuItem.Name = "WatermarkoutlineToolStripMenuItem"
        Me.WatermarkoutlineToolStripMenuItem.Size = New System.Drawing.Size(252, 30)
        Me.WatermarkoutlineToolStripMenuItem.Text = "Watermark (outline)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StampBarcode1, Me.StampBarcode2})
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(324, 30)
        Me.ToolStripMenuItem3.Text = "Stamp, barcode"
        '
        'StampBarcode1
        '
        Me.StampBarcode1.Name = "StampBarcode1"
        Me.StampBarcode1.Size = New System.Drawing.Size(234, 30)
        Me.StampBarcode1.Text = "Stamp"
        '
        'StampBarcode2
        '
        Me.StampBarcode2.Name = "StampBarcode2"
        Me.StampBarcode2.Size = New System.Drawing.Size(234, 30)
        Me.StampBarcode2.Text = "Barcode (Code39)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(324, 30)
        Me.ToolStripMenuItem2.Text = "Clip and move"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(321, 6)
        '
        'CurvedTextToolStripMenuItem
        '
        Me.CurvedTextToolStripMenuItem.Name = "CurvedTextToolStripMenuItem"
        Me.CurvedTextToolStripMenuItem.Size = New System.Drawing.Size(324, 30)
        Me.CurvedTextToolStripMenuItem.Text = "Curved text"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(321, 6)
        '
        'ToolStripMenuItemPickColor
        '
        Me.ToolStripMenuItemPickColor.Name = "ToolStripMenuItemPickColor"
        Me.ToolStripMenuItemPickColor.Size = New System.Drawing.Size(324, 30)
        Me.ToolStripMenuItemPickColor.Text = "Color picker"
        Me.ToolStripMenuItemPickColor.ToolTipText = "Sample color from image" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(ignores colors on markups)"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(321, 6)
        '
        'Executemarkups
        '
        Me.Executemarkups.Name = "Executemarkups"
        Me.Executemarkups.ShowShortcutKeys = False
        Me.Executemarkups.Size = New System.Drawing.Size(324, 30)
        Me.Executemarkups.Text = "Confirm markups"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(321, 6)
        '
        'DeleteLastMarkup2
        '
        Me.DeleteLastMarkup2.Name = "DeleteLastMarkup2"
        Me.DeleteLastMarkup2.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.DeleteLastMarkup2.Size = New System.Drawing.Size(324, 30)
        Me.DeleteLastMarkup2.Text = "Delete last markup"
        '
        'Deleteallmarkups2
        '
        Me.Deleteallmarkups2.Name = "Deleteallmarkups2"
        Me.Deleteallmarkups2.Size = New System.Drawing.Size(324, 30)
        Me.Deleteallmarkups2.Text = "Delete all markups"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(321, 6)
        '
        'PrintMarkupPage
        '
        Me.PrintMarkupPage.Name = "PrintMarkupPage"
        Me.PrintMarkupPage.Size = New System.Drawing.Size(324, 30)
        Me.PrintMarkupPage.Text = "Print current page"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(321, 6)
        '
        'RegenerateObjects
        '
        Me.RegenerateObjects.Name = "RegenerateObjects"
        Me.RegenerateObjects.Size = New System.Drawing.Size(324, 30)
        Me.RegenerateObjects.Text = "Recall last markups"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(321, 6)
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(321, 6)
        '
        'ReadmefirstToolStripMenuItem1
        '
        Me.ReadmefirstToolStripMenuItem1.Name = "ReadmefirstToolStripMenuItem1"
        Me.ReadmefirstToolStripMenuItem1.Size = New System.Drawing.Size(324, 30)
        Me.ReadmefirstToolStripMenuItem1.Text = "Quick help..."
        '
        'ContextMenuStripCopyPaste
        '
        Me.ContextMenuStripCopyPaste.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.ContextMenuStripCopyPaste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem1, Me.CopyClipbordFull, Me.ToolStripSeparator11, Me.PasteToolStripMenuItem1, Me.ToolStripSeparator12, Me.ScreenshotMenu, Me.ToolStripSeparator38, Me.CopyFilename, Me.ToolStripSeparator24, Me.SaveClipboardImageToFile})
        Me.ContextMenuStripCopyPaste.Name = "ContextMenuStripCopyPaste"
        Me.ContextMenuStripCopyPaste.Size = New System.Drawing.Size(379, 208)
        '
        'CopyToolStripMenuItem1
        '
        Me.CopyToolStripMenuItem1.Name = "CopyToolStripMenuItem1"
        Me.CopyToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem1.Size = New System.Drawing.Size(378, 30)
        Me.CopyToolStripMenuItem1.Text = "Clip and copy a section"
        '
        'CopyClipbordFull
        '
        Me.CopyClipbordFull.Name = "CopyClipbordFull"
        Me.CopyClipbordFull.Size = New System.Drawing.Size(378, 30)
        Me.CopyClipbordFull.Text = "Copy whole image"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(375, 6)
        '
        'PasteToolStripMenuItem1
        '
        Me.PasteToolStripMenuItem1.Name = "PasteToolStripMenuItem1"
        Me.PasteToolStripMenuItem1.Size = New System.Drawing.Size(378, 30)
        Me.PasteToolStripMenuItem1.Text = "Paste from clipboard"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(375, 6)
        '
        'ScreenshotMenu
        '
        Me.ScreenshotMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScreenshotMenu2, Me.ScreenshotMenu15sec, Me.Openlastscreenshot, Me.ToolStripSeparator36, Me.ScreenshotMenuOther})
        Me.ScreenshotMenu.Name = "ScreenshotMenu"
        Me.ScreenshotMenu.Size = New System.Drawing.Size(378, 30)
        Me.ScreenshotMenu.Text = "Screenshot"
        '
        'ScreenshotMenu2
        '
        Me.ScreenshotMenu2.Name = "ScreenshotMenu2"
        Me.ScreenshotMenu2.Size = New System.Drawing.Size(330, 30)
        Me.ScreenshotMenu2.Text = "Screenshot"
        '
        'ScreenshotMenu15sec
        '
        Me.ScreenshotMenu15sec.Name = "ScreenshotMenu15sec"
        Me.ScreenshotMenu15sec.Size = New System.Drawing.Size(330, 30)
        Me.ScreenshotMenu15sec.Text = "Screenshot - 15 second delay"
        '
        'Openlastscreenshot
        '
        Me.Openlastscreenshot.Name = "Openlastscreenshot"
        Me.Openlastscreenshot.Size = New System.Drawing.Size(330, 30)
        Me.Openlastscreenshot.Text = "Open last screenshot image"
        Me.Openlastscreenshot.Visible = False
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(327, 6)
        '
        'ScreenshotMenuOther
        '
        Me.ScreenshotMenuOther.Name = "ScreenshotMenuOther"
        Me.ScreenshotMenuOther.Size = New System.Drawing.Size(330, 30)
        Me.ScreenshotMenuOther.Text = "[Other methods]"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New System.Drawing.Size(375, 6)
        '
        'CopyFilename
        '
        Me.CopyFilename.Name = "CopyFilename"
        Me.CopyFilename.Size = New System.Drawing.Size(378, 30)
        Me.CopyFilename.Text = "Copy current filename to clipboard"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(375, 6)
        '
        'SaveClipboardImageToFile
        '
        Me.SaveClipboardImageToFile.Name = "SaveClipboardImageToFile"
        Me.SaveClipboardImageToFile.Size = New System.Drawing.Size(378, 30)
        Me.SaveClipboardImageToFile.Text = "Save clipboard image to file..."
        '
        'ContextMenuStripModify
        '
        Me.ContextMenuStripModify.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.ContextMenuStripModify.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RotateToolStripMenuItem, Me.ResolutionToolStripMenuItem, Me.ToolStripMenuResize, Me.DeskewToolStripMenuItem, Me.CleanToolStripMenuItem, Me.CropToolStripMenuItem, Me.InvertToolStripMenuItem, Me.MonoToolStripMenuItem, Me.DespeckleToolStripMenuItem, Me.ColorizeToolStripMenuItem, Me.FloodingToolStripMenuItem, Me.ContrastToolStripMenuItem1, Me.TransparentToolStripMenuItem, Me.PickPixelToolStripMenuItem})
        Me.ContextMenuStripModify.Name = "ContextMenuStripModify"
        Me.ContextMenuStripModify.Size = New System.Drawing.Size(271, 424)
        '
        'RotateToolStripMenuItem
        '
        Me.RotateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpsideToolStripMenuItem, Me.ClockwiseToolStripMenuItem, Me.CounterclockwiseToolStripMenuItem, Me.OtherRotation, Me.ToolStripOtherRotation, Me.FlipHorizontalToolStripMenuItem, Me.FlipVerticalToolStripMenuItem})
        Me.RotateToolStripMenuItem.Name = "RotateToolStripMenuItem"
        Me.RotateToolStripMenuItem.Size = New System.Drawing.Size(270, 30)
        Me.RotateToolStripMenuItem.Text = "Rotate"
        '
        'UpsideToolStripMenuItem
        '
        Me.UpsideToolStripMenuItem.Name = "UpsideToolStripMenuItem"
        Me.UpsideToolStripMenuItem.Size = New System.Drawing.Size(277, 30)
        Me.UpsideToolStripMenuItem.Text = "180° Upside"
        '
        'ClockwiseToolStripMenuItem
        '
        Me.ClockwiseToolStripMenuItem.Name = "ClockwiseToolStripMenuItem"
        Me.ClockwiseToolStripMenuItem.Size = New System.Drawing.Size(277, 30)
        Me.ClockwiseToolStripMenuItem.Text = " 90° Clockwise"
        '
        'CounterclockwiseToolStripMenuItem
        '
        Me.CounterclockwiseToolStripMenuItem.Name = "CounterclockwiseToolStripMenuItem"
        Me.CounterclockwiseToolStripMenuItem.Size = New System.Drawing.Size(277, 30)
        Me.CounterclockwiseToolStripMenuItem.Text = "-90° Counter clockwise"
        '
        'OtherRotation
        '
        Me.OtherRotation.Name = "OtherRotation"
        Me.OtherRotation.Size = New System.Drawing.Size(277, 30)
        Me.OtherRotation.Text = "Other angle"
        '
        'ToolStripOtherRotation
        '
        Me.ToolStripOtherRotation.Name = "ToolStripOtherRotation"
        Me.ToolStripOtherRotation.Size = New System.Drawing.Size(274, 6)
        '
        'FlipHorizontalToolStripMenuItem
        '
        Me.FlipHorizontalToolStripMenuItem.Name = "FlipHorizontalToolStripMenuItem"
        Me.FlipHorizontalToolStripMenuItem.Size = New System.Drawing.Size(277, 30)
        Me.FlipHorizontalToolStripMenuItem.Text = "Flip horizontal"
        '
        'FlipVerticalToolStripMenuItem
        '
        Me.FlipVerticalToolStripMenuItem.Name = "FlipVerticalToolStripMenuItem"
        Me.FlipVerticalToolStripMenuItem.Size = New System.Drawing.Size(277, 30)
        Me.FlipVerticalToolStripMenuItem.Text = "Flip vertical"
        '
        'ResolutionToolStripMenuItem
        '
        Me.ResolutionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NoResamplingToolStripMenuItem, Me.WithResamplingToolStripMenuItem})
        Me.ResolutionToolStripMenuItem.Name = "ResolutionToolStripMenuItem"
        Me.ResolutionToolStripMenuItem.Size = New System.Drawing.Size(270, 30)
        Me.ResolutionToolStripMenuItem.Text = "Resolution"
        '
        'NoResamplingToolStripMenuItem
        '
        Me.NoResamplingToolStripMenuItem.Name = "NoResamplingToolStripMenuItem"
        Me.NoResamplingToolStripMenuItem.Size = New System.Drawing.Size(223, 30)
        Me.NoResamplingToolStripMenuItem.Text = "No resampling"
        '
        'WithResamplingToolStripMenuItem
        '
        Me.WithResamplingToolStripMenuItem.Name = "WithResamplingToolStripMenuItem"
        Me.WithResamplingToolStripMenuItem.Size = New System.Drawing.Size(223, 30)
        Me.WithResamplingToolStripMenuItem.Text = "With resampling"
        '
        'ToolStripMenuResize
        '
        Me.ToolStripMenuResize.Name = "ToolStripMenuResize"
        Me.ToolStripMenuResize.Size = New System.Drawing.Size(270, 30)
        Me.ToolStripMenuResize.Text = "Resize"
        '
        'DeskewToolStripMenuItem
        '
        Me.DeskewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManualToolStripMenuItem, Me.AutomaticToolStripMenuItem})
        Me.DeskewToolStripMenuItem.Name = "DeskewToolStripMenuItem"
        Me.DeskewToolStripMenuItem.Size = New System.Drawing.Size(270, 30)
        Me.DeskewToolStripMenuItem.Text = "Deskew"
        '
        'ManualToolStripMenuItem
        '
        Me.ManualToolStripMenuItem.Name = "ManualToolStripMenuItem"
        Me.ManualToolStripMenuItem.Size = New System.Drawing.Size(170, 30)
        Me.ManualToolStripMenuItem.Text = "Manual"
        '
        'AutomaticToolStripMenuItem
        '
        Me.AutomaticToolStripMenuItem.Name = "AutomaticToolStripMenuItem"
        Me.AutomaticToolStripMenuItem.Size = New System.Drawing.Size(170, 30)
        Me.AutomaticToolStripMenuItem.Text = "Automatic"
        '
        'CleanToolStripMenuItem
        '
        Me.CleanToolStripMenuItem.Name = "CleanToolStripMenuItem"
        Me.CleanToolStripMenuItem.Size = New System.Drawing.Size(270, 30)
        Me.CleanToolStripMenuItem.Text = "Clean borders"
        '
        'CropToolStripMenuItem
        '
        Me.CropToolStripMenuItem.Name = "CropToolStripMenuItem"
        Me.CropToolStripMenuItem.Size = New System.Drawing.Size(270, 30)
        Me.CropToolStripMenuItem.Text = "Crop"
        '
        'InvertToolStripMenuItem
        '
        Me.InvertToolStripMenuItem.Name = "InvertToolStripMenuItem"
        Me.InvertToolStripMenuItem.Size = New System.Drawing.Size(270, 30)
        Me.InvertToolStripMenuItem.Text = "Invert"
        '
        'MonoToolStripMenuItem
        '
        Me.MonoToolStripMenuItem.Name = "MonoToolStripMenuItem"
        Me.MonoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.MonoToolStripMenuItem.Size = New System.Drawing.Size(270, 30)
        Me.MonoToolStripMenuItem.Text = "Monochrome"
        '
        'DespeckleToolStripMenuItem
        '
        Me.DespeckleToolStripMenuItem.Name = "DespeckleToolStripMenuItem"
        Me.DespeckleToolStripMenuItem.Size = New System.Drawing.Size(270, 30)
        Me.DespeckleToolStripMenuItem.Text = "Despeckle"
        '
        'ColorizeToolStripMenuItem
        '
        Me.ColorizeToolStripMenuItem.Name = "ColorizeToolStripMenuItem"
        Me.ColorizeToolStripMenuItem.Size = New System.Drawing.Size(270, 30)
        Me.ColorizeToolStripMenuItem.Text = "Colorize"
        '
        'FloodingToolStripMenuItem
        '
        Me.FloodingToolStripMenuItem.Name = "FloodingToolStripMenuItem"
        Me.FloodingToolStripMenuItem.Size = New System.Drawing.Size(270, 30)
        Me.FloodingToolStripMenuItem.Text = "Color flooding"
        '
        'ContrastToolStripMenuItem1
        '
        Me.ContrastToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DarkenToolStripMenuItem1, Me.BrightenToolStripMenuItem1, Me.ContrastToolStripMenuItem2, Me.ToolStripSeparator17, Me.TotalBlankToolStrip})
        Me.ContrastToolStripMenuItem1.Name = "ContrastToolStripMenuItem1"
        Me.ContrastToolStripMenuItem1.Size = New System.Drawing.Size(270, 30)
        Me.ContrastToolStripMenuItem1.Text = "Brightness, contrast"
        '
        'DarkenToolStripMenuItem1
        '
        Me.DarkenToolStripMenuItem1.Name = "DarkenToolStripMenuItem1"
        Me.DarkenToolStripMenuItem1.Size = New System.Drawing.Size(156, 30)
        Me.DarkenToolStripMenuItem1.Text = "Darken"
        '
        'BrightenToolStripMenuItem1
        '
        Me.BrightenToolStripMenuItem1.Name = "BrightenToolStripMenuItem1"
        Me.BrightenToolStripMenuItem1.Size = New System.Drawing.Size(156, 30)
        Me.BrightenToolStripMenuItem1.Text = "Brighten"
        '
        'ContrastToolStripMenuItem2
        '
        Me.ContrastToolStripMenuItem2.Name = "ContrastToolStripMenuItem2"
        Me.ContrastToolStripMenuItem2.Size = New System.Drawing.Size(156, 30)
        Me.ContrastToolStripMenuItem2.Text = "Contrast"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(153, 6)
        '
        'TotalBlankToolStrip
        '
        Me.TotalBlankToolStrip.Name = "TotalBlankToolStrip"
        Me.TotalBlankToolStrip.Size = New System.Drawing.Size(156, 30)
        Me.TotalBlankToolStrip.Text = "Blank"
        '
        'TransparentToolStripMenuItem
        '
        Me.TransparentToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TransparencyToolStripMenuItem, Me.ToolStripSeparator18, Me.MakeWhiteTransparentToolStrip, Me.MakeAColor100TransparentToolStripMenuItem})
        Me.TransparentToolStripMenuItem.Name = "TransparentToolStripMenuItem"
        Me.TransparentToolStripMenuItem.Size = New System.Drawing.Size(270, 30)
        Me.TransparentToolStripMenuItem.Text = "Make transparent"
        '
        'TransparencyToolStripMenuItem
        '
        Me.TransparencyToolStripMenuItem.Name = "TransparencyToolStripMenuItem"
        Me.TransparencyToolStripMenuItem.Size = New System.Drawing.Size(382, 30)
        Me.TransparencyToolStripMenuItem.Text = "Make transparent"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(379, 6)
        '
        'MakeWhiteTransparentToolStrip
        '
        Me.MakeWhiteTransparentToolStrip.Name = "MakeWhiteTransparentToolStrip"
        Me.MakeWhiteTransparentToolStrip.Size = New System.Drawing.Size(382, 30)
        Me.MakeWhiteTransparentToolStrip.Text = "Make white color 100% transparent"
        '
        'MakeAColor100TransparentToolStripMenuItem
        '
        Me.MakeAColor100TransparentToolStripMenuItem.Name = "MakeAColor100TransparentToolStripMenuItem"
        Me.MakeAColor100TransparentToolStripMenuItem.Size = New System.Drawing.Size(382, 30)
        Me.MakeAColor100TransparentToolStripMenuItem.Text = "Make any color 100% transparent"
        '
        'PickPixelToolStripMenuItem
        '
        Me.PickPixelToolStripMenuItem.Name = "PickPixelToolStripMenuItem"
        Me.PickPixelToolStripMenuItem.Size = New System.Drawing.Size(270, 30)
        Me.PickPixelToolStripMenuItem.Text = "Color picker"
        '
        'ContextMenuStripOther
        '
        Me.ContextMenuStripOther.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.ContextMenuStripOther.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SplitImageToolStripMenu, Me.CombineToolStripMenu, Me.ToolStripSeparator29, Me.ImageInformationToolStrip, Me.ToolStripSeparator10, Me.ConvertAny2Any, Me.PDFConversions})
        Me.ContextMenuStripOther.Name = "ContextMenuStripOther"
        Me.ContextMenuStripOther.Size = New System.Drawing.Size(378, 166)
        '
        'SplitImageToolStripMenu
        '
        Me.SplitImageToolStripMenu.Name = "SplitImageToolStripMenu"
        Me.SplitImageToolStripMenu.Size = New System.Drawing.Size(377, 30)
        Me.SplitImageToolStripMenu.Text = "Split multipage Tiff"
        '
        'CombineToolStripMenu
        '
        Me.CombineToolStripMenu.Name = "CombineToolStripMenu"
        Me.CombineToolStripMenu.Size = New System.Drawing.Size(377, 30)
        Me.CombineToolStripMenu.Text = "Combine files into multipage Tiff"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(374, 6)
        '
        'ImageInformationToolStrip
        '
        Me.ImageInformationToolStrip.Enabled = False
        Me.ImageInformationToolStrip.Name = "ImageInformationToolStrip"
        Me.ImageInformationToolStrip.Size = New System.Drawing.Size(377, 30)
        Me.ImageInformationToolStrip.Text = "Image information..."
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(374, 6)
        '
        'ConvertAny2Any
        '
        Me.ConvertAny2Any.Name = "ConvertAny2Any"
        Me.ConvertAny2Any.Size = New System.Drawing.Size(377, 30)
        Me.ConvertAny2Any.Text = "Info: Convert any graphics format..."
        '
        'PDFConversions
        '
        Me.PDFConversions.Name = "PDFConversions"
        Me.PDFConversions.Size = New System.Drawing.Size(377, 30)
        Me.PDFConversions.Text = "Info: PDF conversions..."
        '
        'ContextMenuStripUndo
        '
        Me.ContextMenuStripUndo.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.ContextMenuStripUndo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Undo2Backups, Me.ToolStripSeparator4, Me.RestorePage, Me.ToolStripSeparator25, Me.Deletelastobject, Me.DeleteAllObjects})
        Me.ContextMenuStripUndo.Name = "ContextMenuStripUndo"
        Me.ContextMenuStripUndo.Size = New System.Drawing.Size(325, 136)
        '
        'Undo2Backups
        '
        Me.Undo2Backups.Name = "Undo2Backups"
        Me.Undo2Backups.Size = New System.Drawing.Size(324, 30)
        Me.Undo2Backups.Text = "Restore, history"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(321, 6)
        Me.ToolStripSeparator4.Visible = False
        '
        'RestorePage
        '
        Me.RestorePage.Name = "RestorePage"
        Me.RestorePage.Size = New System.Drawing.Size(324, 30)
        Me.RestorePage.Text = "Restore page to original"
        Me.RestorePage.Visible = False
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(321, 6)
        '
        'Deletelastobject
        '
        Me.Deletelastobject.Name = "Deletelastobject"
        Me.Deletelastobject.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.Deletelastobject.Size = New System.Drawing.Size(324, 30)
        Me.Deletelastobject.Text = "Delete last markup"
        '
        'DeleteAllObjects
        '
        Me.DeleteAllObjects.Name = "DeleteAllObjects"
        Me.DeleteAllObjects.Size = New System.Drawing.Size(324, 30)
        Me.DeleteAllObjects.Text = "Delete all markups"
        '
        'ImageListButtons
        '
        Me.ImageListButtons.ImageStream = CType(resources.GetObject("ImageListButtons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListButtons.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListButtons.Images.SetKeyName(0, "File.bmp")
        Me.ImageListButtons.Images.SetKeyName(1, "Filex.bmp")
        Me.ImageListButtons.Images.SetKeyName(2, "Copy.bmp")
        Me.ImageListButtons.Images.SetKeyName(3, "Copyx.bmp")
        Me.ImageListButtons.Images.SetKeyName(4, "OCR.bmp")
        Me.ImageListButtons.Images.SetKeyName(5, "OCRx.bmp")
        Me.ImageListButtons.Images.SetKeyName(6, "Other.bmp")
        Me.ImageListButtons.Images.SetKeyName(7, "Otherx.bmp")
        Me.ImageListButtons.Images.SetKeyName(8, "Setup.bmp")
        Me.ImageListButtons.Images.SetKeyName(9, "Setupx.bmp")
        Me.ImageListButtons.Images.SetKeyName(10, "Help.bmp")
        Me.ImageListButtons.Images.SetKeyName(11, "Helpx.bmp")
        '
        'ContextMenuStripOCR
        '
        Me.ContextMenuStripOCR.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContextMenuStripOCR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OCRDefaultLanguage, Me.ToolStripSeparator28, Me.OCROtherLanguages})
        Me.ContextMenuStripOCR.Name = "ContextMenuStripOCR"
        Me.ContextMenuStripOCR.Size = New System.Drawing.Size(225, 70)
        '
        'OCRDefaultLanguage
        '
        Me.OCRDefaultLanguage.Name = "OCRDefaultLanguage"
        Me.OCRDefaultLanguage.Size = New System.Drawing.Size(224, 30)
        Me.OCRDefaultLanguage.Text = "English"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(221, 6)
        '
        'OCROtherLanguages
        '
        Me.OCROtherLanguages.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OCRGerman, Me.OCREnglish, Me.OCRSpanish, Me.OCRFrench, Me.OCRItalian, Me.OCRDutch, Me.OCRPortuguese})
        Me.OCROtherLanguages.Name = "OCROtherLanguages"
        Me.OCROtherLanguages.Size = New System.Drawing.Size(224, 30)
        Me.OCROtherLanguages.Text = "Other languages"
        '
        'OCRGerman
        '
        Me.OCRGerman.Name = "OCRGerman"
        Me.OCRGerman.Size = New System.Drawing.Size(191, 30)
        Me.OCRGerman.Text = "Deutsch"
        '
        'OCREnglish
        '
        Me.OCREnglish.Name = "OCREnglish"
        Me.OCREnglish.Size = New System.Drawing.Size(191, 30)
        Me.OCREnglish.Text = "English"
        '
        'OCRSpanish
        '
        Me.OCRSpanish.Name = "OCRSpanish"
        Me.OCRSpanish.Size = New System.Drawing.Size(191, 30)
        Me.OCRSpanish.Text = "Español"
        '
        'OCRFrench
        '
        Me.OCRFrench.Name = "OCRFrench"
        Me.OCRFrench.Size = New System.Drawing.Size(191, 30)
        Me.OCRFrench.Text = "Français"
        '
        'OCRItalian
        '
        Me.OCRItalian.Name = "OCRItalian"
        Me.OCRItalian.Size = New System.Drawing.Size(191, 30)
        Me.OCRItalian.Text = "Italiano"
        '
        'OCRDutch
        '
        Me.OCRDutch.Name = "OCRDutch"
        Me.OCRDutch.Size = New System.Drawing.Size(191, 30)
        Me.OCRDutch.Text = "Nederlandse"
        '
        'OCRPortuguese
        '
        Me.OCRPortuguese.Name = "OCRPortuguese"
        Me.OCRPortuguese.Size = New System.Drawing.Size(191, 30)
        Me.OCRPortuguese.Text = "Português"
        '
        'PrintDialog2
        '
        Me.PrintDialog2.UseEXDialog = True
        '
        'LabelToolTip
        '
        Me.LabelToolTip.AutoSize = True
        Me.LabelToolTip.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.LabelToolTip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelToolTip.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.LabelToolTip.Location = New System.Drawing.Point(492, 363)
        Me.LabelToolTip.Name = "LabelToolTip"
        Me.LabelToolTip.Size = New System.Drawing.Size(115, 15)
        Me.LabelToolTip.TabIndex = 98
        Me.LabelToolTip.Text = "Iterate through options"
        Me.LabelToolTip.Visible = False
        '
        'ImageListButtons2
        '
        Me.ImageListButtons2.ImageStream = CType(resources.GetObject("ImageListButtons2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListButtons2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListButtons2.Images.SetKeyName(0, "button12.png")
        Me.ImageListButtons2.Images.SetKeyName(1, "button13.png")
        Me.ImageListButtons2.Images.SetKeyName(2, "button14.png")
        Me.ImageListButtons2.Images.SetKeyName(3, "button15.png")
        Me.ImageListButtons2.Images.SetKeyName(4, "button16.png")
        Me.ImageListButtons2.Images.SetKeyName(5, "button17.png")
        '
        'ContextMenuConfirm
        '
        Me.ContextMenuConfirm.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.YesToolStripMenuItem, Me.NoToolStripMenuItem})
        Me.ContextMenuConfirm.Name = "ContextMenuConfirm"
        Me.ContextMenuConfirm.Size = New System.Drawing.Size(133, 48)
        '
        'YesToolStripMenuItem
        '
        Me.YesToolStripMenuItem.Name = "YesToolStripMenuItem"
        Me.YesToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.YesToolStripMenuItem.Text = "One more?"
        '
        'NoToolStripMenuItem
        '
        Me.NoToolStripMenuItem.Name = "NoToolStripMenuItem"
        Me.NoToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.NoToolStripMenuItem.Text = "No"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ClientSize = New System.Drawing.Size(1098, 741)
        Me.Controls.Add(Me.LabelToolTip)
        Me.Controls.Add(Me.LabelInstructions)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PictureBoxThumbnail)
        Me.Controls.Add(Me.PanelThumbnails)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(8, 8)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(700, 0)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form1"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBoxCursorPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCursorPath, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCursorFlood, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCursorPick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCursorPen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxUtil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Page5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Page4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Page3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Page2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Page1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxThumbnail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMenu.ResumeLayout(False)
        Me.PanelMenu.PerformLayout()
        CType(Me.PictureBoxHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelThumbnails.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuStripHelp.ResumeLayout(False)
        Me.ContextMenuStripFile.ResumeLayout(False)
        Me.ContextMenuStripMarkup.ResumeLayout(False)
        Me.ContextMenuStripCopyPaste.ResumeLayout(False)
        Me.ContextMenuStripModify.ResumeLayout(False)
        Me.ContextMenuStripOther.ResumeLayout(False)
        Me.ContextMenuStripUndo.ResumeLayout(False)
        Me.ContextMenuStripOCR.ResumeLayout(False)
        Me.ContextMenuConfirm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
