' Declares the form's controls and the fields that hold its state: page and thumbnail pictures,
' print, file and color dialogs, menu buttons, and drawing objects such as pens, brushes, bitmaps
' and points. Every control is declared Friend WithEvents, so handlers in the partial class can
' attach with Handles clauses, and they are rewired when a new control instance is assigned to the
' field. None of the other fields has an initializer, so numbers start at zero, Booleans at False,
' and strings, arrays, bitmaps and pens at Nothing until other code assigns them. Option Strict On
' forbids implicit narrowing conversions and late binding throughout the class.
Option Explicit On
Option Strict On
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts as Nothing, so any code that disposes it must test for Nothing first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    '---------------------------------------------------------------------------
    ' Global Declarations
    '---------------------------------------------------------------------------
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The five page boxes and their five matching labels are separate fields rather than arrays,
    ''' so code that works over every page must address each one by name.
    ''' </summary>
    Friend WithEvents Page1 As System.Windows.Forms.PictureBox
    Friend WithEvents Page2 As System.Windows.Forms.PictureBox
    Friend WithEvents Page3 As System.Windows.Forms.PictureBox
    Friend WithEvents Page4 As System.Windows.Forms.PictureBox
    Friend WithEvents Page5 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' PrintDocument raises PrintPage once per page, and WithEvents lets a Handles clause on this
    ''' form receive it.
    ''' </summary>
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents marker2 As System.Windows.Forms.Label
    Friend WithEvents VScrollBar3 As System.Windows.Forms.VScrollBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelPage1 As System.Windows.Forms.Label
    Friend WithEvents LabelPage2 As System.Windows.Forms.Label
    Friend WithEvents LabelPage3 As System.Windows.Forms.Label
    Friend WithEvents LabelPage4 As System.Windows.Forms.Label
    Friend WithEvents LabelPage5 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ButtonMenuOCR As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    ''' <summary>
    ''' A second open dialog keeps its own Filter and InitialDirectory, apart from those of
    ''' OpenFileDialog1.
    ''' </summary>
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ButtonmenuMarkup As System.Windows.Forms.Button
    Friend WithEvents PanelMenu As System.Windows.Forms.Panel
    Friend WithEvents ButtonMenuFile As System.Windows.Forms.Button
    Friend WithEvents ButtonMenuSetup As System.Windows.Forms.Button
    Friend WithEvents ButtonMenuHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonMenuCopy As System.Windows.Forms.Button
    Friend WithEvents PanelResize As System.Windows.Forms.Panel
    Friend WithEvents ButtonMenuUndo As System.Windows.Forms.Button
    Friend WithEvents ButtonMenuProcess As System.Windows.Forms.Button
    Friend WithEvents LabelMarkupoptions As System.Windows.Forms.Label
    Friend WithEvents PanelThumbnails As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxThumbnail As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ButtonPrior As System.Windows.Forms.Button
    Friend WithEvents PictureBoxCursorPoint As System.Windows.Forms.PictureBox
    Friend WithEvents LabelPagesFiles2 As System.Windows.Forms.Label
    Friend WithEvents ButtonAnyPage As System.Windows.Forms.Button
    Friend WithEvents ButtonPriorPage As System.Windows.Forms.Button
    Friend WithEvents ButtonNextPage As System.Windows.Forms.Button
    Friend WithEvents ImageListMenu As System.Windows.Forms.ImageList

    Private xx As Integer
    Private yy As Integer
    ''' <summary>
    ''' Point and Rectangle are structures, so these fields start at (0,0), and assigning one to
    ''' another copies the value instead of sharing it.
    ''' </summary>
    Private endpoint As System.Drawing.Point
    Private startpoint As System.Drawing.Point
    Private startpoint2 As System.Drawing.Point
    Private startpointA As System.Drawing.Point
    Private startpointB As System.Drawing.Point
    Private rect As System.Drawing.Rectangle
    Private result As Integer
    Private iteration As Integer
    Private iszoom As Boolean
    ''' <summary>
    ''' A Single that starts at 0, so dividing by it before it is set gives Infinity rather than an
    ''' exception.
    ''' </summary>
    Private displayscale As Single
    ''' <summary>
    ''' Nothing until assigned, so reading Length or indexing it before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private arrayfiles As String()
    Private currentnextprior As Integer
    Private appname As String
    Private printedcopies As Integer
    Private printedpages As Integer
    Private cumprintedpages As Integer
    Private currentthumb As Integer
    ''' <summary>
    ''' The only Public fields in the class, so code outside the form can read and write them.
    ''' </summary>
    Public screenwidth As Integer
    Public screenheight As Integer
    Private recentfile_off As Integer
    Private lastdir_save As String
    Private lastdir_open As String
    Private markertop1 As Integer
    Private markertop2 As Integer
    Private drag_startx As Integer
    Private drag_starty As Integer
    Private header As Integer
    Private statbar As Integer
    ''' <summary>
    ''' Each element wraps a GDI+ image and implements IDisposable, as do the Graphics, Pen and
    ''' SolidBrush fields below.
    ''' </summary>
    Private thumbs As System.Drawing.Bitmap()
    Private ptadj As System.Drawing.Point
    Private bmp_crop As System.Drawing.Bitmap
    Private gc As System.Drawing.Graphics
    Private lastwindowsize As System.Drawing.Size
    Private thumbnails_on As Boolean
    Private regcode As String
    Private frmsave As FormSave
    Private arrowdirection As System.Drawing.Point
    Private DragAction As Boolean
    Private dragstart As System.Drawing.Point
    Private lastdrag As System.Drawing.Point
    ''' <summary>
    ''' PointF keeps Single coordinates, so these values can hold fractions that Point would drop.
    ''' </summary>
    Private newlinefrom As System.Drawing.PointF
    Private newlineto As System.Drawing.PointF
    Private p2s As System.Drawing.Point
    Private freehandpoint As System.Drawing.Point
    Private pointmousedown As System.Drawing.Point
    Private newbmp As System.Drawing.Bitmap
    Private gn As System.Drawing.Graphics
    Private lastfilterstring As String
    Private Paint_Pen As System.Drawing.Pen
    Private Paint_Pen2 As System.Drawing.Pen
    Private Paint_brush As System.Drawing.SolidBrush
    Private pointautoscroll As System.Drawing.Point
    Private xmlread As Boolean
    Private curved_bmp As System.Drawing.Bitmap
    Private curved_midpt As System.Drawing.Point
    Private pnLine As System.Drawing.Pen
    Private tempbitmap As System.Drawing.Bitmap
    Private img_print As System.Drawing.Bitmap
    Private pgs_print As Integer
    Private filename_print As String
    Private bdr1 As Boolean
    Private pn1 As System.Drawing.Pen
    ''' <summary>
    ''' Declared as String, not Boolean, so under Option Strict On it cannot stand directly as an If
    ''' condition and must be compared as text.
    ''' </summary>
    Private hasrecentfiles As String
    Private switcharg As String
    Private mousedownblocked As Boolean
    Private windowsizechanged As Boolean
    Private singlepageprintfilename As String
    Private win_width As Integer
    Private win_height As Integer
    Private win_left As Integer
    Private win_top As Integer
    ''' <summary>
    ''' An Integer, so under Option Strict On turning it into a FormWindowState needs an explicit
    ''' conversion.
    ''' </summary>
    Private winstate As Integer
    Private colorpickmethod As String
    ''' <summary>
    ''' A rectangular two-dimensional array that stays Nothing until ReDim or assignment;
    ''' GetLength(0) and GetLength(1) give its two sizes.
    ''' </summary>
    Private arr As Integer(,)
    Private bmpdespeck As System.Drawing.Bitmap
    Private readonlyversion As Boolean
    Private demodisplayed As Boolean
    Private bypassconfirm As Boolean
    Private dragpen2 As System.Drawing.Pen
    Private dragpen1 As System.Drawing.Pen
End Class
