' Sets Form1's starting state and releases it at the end. The constructor gives each form field
' its initial value before InitializeComponent builds the designer controls, so any code run
' during that call sees these values rather than type defaults. Dispose releases the component
' container before the base form cleans up.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.IO.Path
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Security.Permissions
Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Drawing.SystemIcons


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    Sub New()
        MyBase.New()

        iteration = 0
        iszoom = False
        ' New String(0) makes a one-element array (index 0), not an empty one.
        arrayfiles = New String(0) {}
        statbar = 22
        ' Upper bound 9999 gives 10000 bitmap slots, all Nothing until filled.
        thumbs = New System.Drawing.Bitmap(9999) {}
        DragAction = False
        dragstart = New System.Drawing.Point()
        lastdrag = New System.Drawing.Point()
        xmlread = False
        img_print = Nothing
        bdr1 = False
        pn1 = New System.Drawing.Pen(System.Drawing.Color.FromArgb(255, 12, 95, 161), 2.0F)
        hasrecentfiles = "none"
        mousedownblocked = False
        windowsizechanged = False
        singlepageprintfilename = ""
        win_width = 0
        win_height = 0
        win_left = 0
        win_top = 0
        winstate = 0
        colorpickmethod = ""
        ' A 10000 by 10000 Integer array holds 100,000,000 elements, about 400,000,000 bytes,
        ' allocated when the form is constructed.
        arr = New Integer(9999, 9999) {}
        bmpdespeck = Nothing
        readonlyversion = False
        demodisplayed = False
        bypassconfirm = False
        dragpen2 = New System.Drawing.Pen(System.Drawing.Color.Blue, 2.0F)
        dragpen1 = New System.Drawing.Pen(System.Drawing.Color.Red, 2.0F)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call, not from the finalizer
        ' path.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region
End Class
