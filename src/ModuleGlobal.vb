''' <summary>
''' Holds the state that the whole program shares. This includes the current image img and its
''' Graphics gt, form instances, GDI+ encoder settings, tool colours and sizes, and fixed-size
''' parallel arrays that describe markup items. Fields start at their declared defaults, and most
''' form fields start as Nothing until a form is assigned. Nothing here enforces an order of use.
''' Routines such as those in ModuleFlooding read and replace img, gt and outputbits directly.
''' </summary>
Module ModuleGlobal

    ''' <summary>
    ''' With no Unicode modifier, Declare marshals the strings as ANSI, matching the ShellExecuteA
    ''' entry point. In the Win32 API, a return value above 32 means success.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" ( _
    ByVal hwnd As Integer, _
    ByVal lpOperation As String, _
    ByVal lpFile As String, _
    ByVal lpParameters As String, _
    ByVal lpDirectory As String, _
    ByVal nShowCmd As Integer) As Integer


    ''' <summary>
    ''' This dialog is created when the module is first used, not on demand, so every caller shares
    ''' one instance and its last font choice.
    ''' </summary>
    Public fntdialog As New FontDialog
    'necessary for Encoder singleframe & multiframe
    Public encSave As New Imaging.Encoder(Imaging.Encoder.SaveFlag.Guid)
    Public encCompress As New Imaging.Encoder(Imaging.Encoder.Compression.Guid)

    ''' <summary>
    ''' New EncoderParameters(n) only sizes the Param array: two slots for adding a frame, one for
    ''' closing. Each slot must be filled with an EncoderParameter before the collection is passed
    ''' to Save or SaveAdd.
    ''' </summary>
    Public encParamsAddFrame As New Imaging.EncoderParameters(2)
    Public encParamsCloseFrame As New Imaging.EncoderParameters(1)
    Public encParamsMulti As Imaging.EncoderParameters

    Public eps As Imaging.EncoderParameters 'encoderParameters

    Public imgx As System.Drawing.Image
    ''' <summary>
    ''' RenderTransparent and Flooding both replace this reference with a fresh clone and restore
    ''' its DPI. RenderTransparent also disposes the previous bitmap, so no code should keep the old
    ''' reference across those calls.
    ''' </summary>
    Public img As Bitmap

    'Tiff handling for multi-page
    Public TiffDecoder As System.Windows.Media.Imaging.TiffBitmapDecoder
    Public bitmapStream As System.IO.FileStream

    Public oFDimension As System.Drawing.Imaging.FrameDimension
    Public codec_info As System.Drawing.Imaging.ImageCodecInfo
    Public codecinfo As System.Drawing.Imaging.ImageCodecInfo
    Public thumb_w As Integer
    Public thumb_h As Integer
    Public cmd As String

    Public nrpages As Integer
    Public currentpage As Integer

    Public demoversion As Boolean

    Public frmMain As Form1

    Public frmMag As FormMagnif
    Public frmNumbering As FormNumbering
    Public frmtextinput As FormTextInput
    Public frmBarcode As FormBarcode
    Public frmresize As FormResize
    Public frmcurvedtext As FormCurvedText
    Public frmsetup As FormSetup
    Public frmapps As FormApps
    Public frmCrop As FormCrop
    Public frmKeep As FormKeep
    Public frmConfirmation As FormConfirmation
    Public frmundo As FormUndo
    Public frmrotation As FormRotation
    Public frmHelp As FormHelp
    Public frmScreen As FormScreen

    Public frmredact As FormRedactLine
    Public frmredactRect As FormRedactRect

    Public frmHighlight As FormHighlight
    Public frmdarken As FormDarken

    Public frmBubble As FormBubble
    Public frmdemo As FormDemo

    Public MagRect As Rectangle
    Public MagRatio As Single
    Public MagImg As Bitmap

    Public screenworkingareawidth As Integer
    Public screenworkingareaheight As Integer

    Public syscompatible As Boolean = False

    Public MainFont As System.Drawing.Font

    ''' <summary>
    ''' Unlike the other form fields, this form is constructed when the module initializes.
    ''' </summary>
    Public frminvisible As New FormInvisibleCrop
    Public wincolor As Color = Color.FromArgb(255, 237, 237, 237)

    Public insertimage As System.Drawing.Bitmap = Nothing
    Public orig_insertimage As System.Drawing.Bitmap = Nothing

    Public lastrotationangle As Integer = 0

    Public operationtype As String = ""

    Public Colorlines As Color = Color.Black
    Public ColorRedact As Color = Color.Black
    Public ColorText As Color = Color.Black
    Public ColorHighlight As Color = Color.Yellow
    Public LineThickness As Integer = 5
    Public HighlightText As Boolean = False
    Public ColorFlooding As Color = Color.White

    Public OCRLanguage As String = "ENG"
    Public SizeMode As Integer = 0

    Public pathstartpoint As PointF

    ''' <summary>
    ''' A VB upper bound of 99 gives 100 slots, indices 0 to 99, so nrcorners can count up to 100
    ''' corners.
    ''' </summary>
    Public cornerregions(99) As Region
    Public cornerpoints(99) As PointF

    Public nrcorners As Integer

    Public defaultJPEGquality As Integer = 80

    Public freehandpath As System.Drawing.Drawing2D.GraphicsPath

    Public thumbsenabled As Boolean = False

    ''' <summary>
    ''' The upper bounds give 1001 and 2001 points. The matching counters record how many leading
    ''' entries are in use.
    ''' </summary>
    Public curvepoints(1000) As PointF
    Public nrcurvepoints As Integer = 0

    Public curvepoints2(2000) As PointF
    Public nrcurvepoints2 As Integer = 0

    Public shapetype As String = ""

    Public srcrect As Rectangle
    Public mDragOffset As Point
    Public dragrect As RectangleF
    Public ratiox As Single
    Public ratioy As Single

    Public sourcefile As String

    Public AppA As String
    Public AppB As String
    Public AppC As String
    Public AppD As String
    Public AppE As String

    Public Pointscrolllock As Point
    ''' <summary>
    ''' gt draws only on the bitmap it was created from. When img is swapped, gt has to be disposed
    ''' and recreated, as RenderTransparent does.
    ''' </summary>
    Public gt As Graphics
    Public gpb As Graphics
    Public drawingpen As Pen
    Public pathpen As Pen
    Public linepath As Drawing2D.GraphicsPath

    Public tempfolder As String
    Public tempfoldertemp As String
    Public tempfolderpages As String

    Public licensecode As String = ""

    ''' <summary>
    ''' The m arrays are parallel: entry i of each describes the same markup item, with 200 slots
    ''' from 0 to 199. Changing the size of one means changing all of them, and mArray gives each
    ''' item 20 numbers.
    ''' </summary>
    Public mRects(199) As Rectangle

    Public mPaths(199) As Drawing2D.GraphicsPath
    Public mPaths_backup(199) As Drawing2D.GraphicsPath
    Public mColors(199) As Color
    Public mOptions(199) As String
    Public mText(199) As String
    Public mRegions(199) As Region

    Public mArray(199, 19) As Single

    Public mImage(199) As Bitmap
    Public mImagebackup(199) As Bitmap
    Public mFonts(199) As Font
    Public mvalidate(199) As Boolean

    Public backupfiles(199) As Bitmap

    ''' <summary>
    ''' mCount starts at 0, so an empty image begins with no markup entries in use.
    ''' </summary>
    Public mCount As Integer = 0
    Public mCount_before As Integer = 0
    Public file_instance As String = ""
    Public currentitem As Integer = 0
    Public markuphits(9) As Integer

    Public panning As Boolean = False

    Public sourcebits As Integer = 24
    ''' <summary>
    ''' Starts at 0. Flooding sets it to 24 after a fill.
    ''' </summary>
    Public outputbits As Integer = 0

    ''' <summary>
    ''' Despite its name, this field is Private, so it is visible only inside this module.
    ''' </summary>
    Private public_instance As String = ""

    Public cm As Single = 1
    Public lastbarcodetext As String = ""
    Public textrecall1 As String = ""
    Public textrecall2 As String = ""
    Public textrecall3 As String = ""
    Public textrecall4 As String = ""

    Public mMove As Boolean = False
    Public imagefilename As String = ""
    Public xmlfolder As String
    Public xmlfolder2 As String

    ''' <summary>
    ''' An upper bound of 5 gives six recent-file entries, indices 0 to 5.
    ''' </summary>
    Public arrayrecentfiles(5) As String
    Public currentfile As String = ""
    Public lastangle As Single = 0
    Public displaysize As String = "size_actual"

    Public newinsert As Integer = 0
    Public tempsourcefile As String = ""
    Public TiffdecoderON As Boolean = False
    Public filesaved As Boolean = True
    Public excluderecentfiles As Boolean = False
    Public screenshot As Bitmap = Nothing

    Public temp_darken As Bitmap
    Public originalbackup As Bitmap

    Public centeredcrop As Boolean = False
    Public lasthit As Integer = 0
    Public cropspecWidth As Single = 0
    Public cropspecHeight As Single = 0
    Public cropspecRes As Integer = 300
    Public cropspecCm As Boolean = False

    Public animatedGif As Boolean = False
    ''' <summary>
    ''' Two slots, indices 0 and 1.
    ''' </summary>
    Public temp_backup(1) As Bitmap

    Public lastmcount As Integer = 0
    Public mono As Boolean = False
    Public JPEGnoshowagain As Integer = 0

    Public selectedpathpoint As Integer = 0

    Public highlightcolor As Color = Color.FromArgb(255, 240, 240, 0)

    Public lastselectedthickness As Integer = -1
    Public lastshapetype As String = ""

    Public draghandletext As String = ""

    ''' <summary>
    ''' Three integers, indices 0 to 2.
    ''' </summary>
    Public clipboarddata(2) As Integer

    Public cursor_pencil As System.Windows.Forms.Cursor
    Public cursor_pick As System.Windows.Forms.Cursor
    Public cursor_path As System.Windows.Forms.Cursor
    Public cursor_flood As System.Windows.Forms.Cursor
    Public cursor_rotate As System.Windows.Forms.Cursor
    Public cursor_point As System.Windows.Forms.Cursor
    Public cursor_doth As System.Windows.Forms.Cursor
    Public cursor_dotv As System.Windows.Forms.Cursor

End Module
