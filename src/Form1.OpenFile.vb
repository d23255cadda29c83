' Opens image documents into the form's viewer and shows single pages of them. openfile first lets
' checkbeforeclose veto the change, then shows a file dialog: it converts XPS files to a TIFF,
' hands PDF files to the shell, and passes every other file to openfile2 through the shared
' sourcefile field. openfileprelim does the same for a known path, with no dialog. openpage loads
' one zero-based page into img, either from the newest edited copy in tempfolderpages or from a
' frame of imgx, then rescales the view and updates the thumbnails and navigation controls. Form
' fields such as sourcefile, currentnextprior, arrayfiles and lastfilterstring carry state between
' these methods and openfile2.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Printing
Imports System.Math
Imports System.Drawing.Image
Imports System.Data.SqlClient

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub openfile()

        If checkbeforeclose("openfile") = False Then Exit Sub

        Try
            ' GetDirectoryName throws on a malformed path; the empty Catch then keeps the dialog's
            ' previous initial directory.
            If currentfile <> "" Then OpenFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(currentfile)
        Catch ex As Exception

        End Try
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = "Open File"
        ' The two XPS entries are the seventh and eighth filters, which the zero-based test f = 6
        ' below tells apart.
        OpenFileDialog1.Filter = "Graphics files (*.tif ...)|*.tif*;*.png;*.jpg;*.gif;*bmp;*.xps|Tiff files (*.tif*)|*.tif*|BMP files (*.bmp)|*.bmp|PNG files (*.png)|*.png|GIF files (*.gif)|*.gif|JPEG files (*.jpg)|*.jp*|XPS as Tiff - Monochrome (*.xps)|*.xps|XPS as Tiff - Color (*.xps)|*.xps|All (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        recentfile_off = 0
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                sourcefile = OpenFileDialog1.FileName
                ' FilterIndex is one-based, so choosing "XPS as Tiff - Monochrome" (index 7) gives
                ' f = 6.
                Dim f As Integer = OpenFileDialog1.FilterIndex - 1
                If System.IO.Path.GetExtension(sourcefile).ToUpper() = ".OXPS" Then
                    MessageBox.Show(".oxps files are not supported. Please use .xps.", "Unsupported file format", MessageBoxButtons.OK)
                    Exit Sub
                End If
                If Path.GetExtension(sourcefile).ToUpper() = ".XPS" Then
                    Dim convertstring As String = ""
                    ' The TIFF is written beside the XPS; if doc.tif already exists, Now.Ticks is
                    ' appended to the name, so an existing file is never overwritten.
                    Dim xpssource As String = Path.ChangeExtension(sourcefile, ".tif")
                    If File.Exists(xpssource) Then
                        xpssource = Path.GetDirectoryName(xpssource) & IO.Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(xpssource) & CStr(Now.Ticks) & ".tif"
                    End If
                    Dim res As Integer = -1
                    ' Only the monochrome entry gives monochrome output; any other filter,
                    ' including "Graphics files" or "All", converts in color.
                    If f = 6 Then
                        res = convertXPS2Tiff(sourcefile, xpssource, True) 'Monochrome
                    Else
                        res = convertXPS2Tiff(sourcefile, xpssource, False) 'color
                    End If
                    ' A result of 1 means the file was not found; with Option Strict Off, any
                    ' other nonzero result becomes True on the next line and leaves without a
                    ' message, so only 0 goes on.
                    If res = 1 Then
                        MessageBox.Show("File not found", "Open File", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End If
                    If res Then Exit Sub

                    ' sourcefile is swapped for the converted TIFF, so openfile2 loads that file;
                    ' this branch leaves lastfilterstring and arrayfiles unchanged.
                    excluderecentfiles = True
                    currentnextprior = -1
                    sourcefile = xpssource
                    displayscale = 1
                    result = openfile2()

                    currentnextprior = 0
                    Exit Sub
                ElseIf Path.GetExtension(sourcefile).ToUpper() = ".PDF" Then
                    Try
                        ' Starting the PDF path as a process lets the shell open it with its
                        ' associated program; the viewer's state is not touched, and Dispose
                        ' releases only the Process object.
                        Dim myProcess As New Process()
                        myProcess.StartInfo.FileName = sourcefile
                        myProcess.Start()
                        myProcess.Dispose()
                        myProcess = Nothing
                        Exit Sub
                    Catch
                        MessageBox.Show("Cannot open file", "Open file", MessageBoxButtons.OK)
                        Exit Sub
                    End Try

                Else
                    ' For picture.png this gives "*.png".
                    lastfilterstring = "*" & System.IO.Path.GetExtension(sourcefile)
                End If
                ' Lets the form repaint where the dialog was before the possibly long load.
                Application.DoEvents()
                Try
                    ' currentnextprior is -1 only while openfile2 runs and back at 0 afterwards,
                    ' the same pattern as in the XPS branch.
                    currentnextprior = -1
                    result = openfile2()
                    currentnextprior = 0
                    Try
                        ' A dialog open keeps a single-element arrayfiles; if arrayfiles is
                        ' Nothing, GetUpperBound throws and the empty Catch ignores it.
                        If arrayfiles.GetUpperBound(0) > 0 Then ReDim arrayfiles(0)
                    Catch exf As Exception
                    End Try
                Catch ex As Exception
                    ' E541a marks failures inside openfile2; E541b below marks earlier failures
                    ' such as conversion or path handling.
                    frmMain.reporterror("E541a", ex.Message)
                    MessageBox.Show("Error opeing file", "Open File", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Exit Sub
                End Try
            Catch ex As Exception
                frmMain.reporterror("E541b", ex.Message)
                MessageBox.Show("Error opeing file", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Opens a given path without a dialog or checkbeforeclose; a missing file does nothing and
    ''' shows no message. Every extension, including XPS and PDF, goes straight to openfile2, with
    ''' currentnextprior held at 0 and arrayfiles reset beforehand.
    ''' </summary>
    Public Sub openfileprelim(ByVal f As String)
        recentfile_off = 0
        If File.Exists(f) Then
            Try
                lastfilterstring = System.IO.Path.GetExtension(f)
                ReDim arrayfiles(0)
                currentnextprior = 0
                Application.DoEvents()
                Try
                    sourcefile = f
                    ' Builds the wildcard in two steps: ".tif" becomes "*.tif".
                    lastfilterstring = "*" & lastfilterstring
                    result = openfile2()
                    currentnextprior = 0
                Catch ex As Exception
                    frmMain.reporterror("E503a", ex.Message)
                    Exit Sub
                End Try
            Catch ex As Exception
                frmMain.reporterror("E503b", ex.Message)
            End Try
        End If
    End Sub
    Public Function openpage(ByVal p As Integer, ByVal original As Boolean) As Boolean
        clearscreen()
        Dim cc As String
        ' Unless bypassconfirm is set, pending markups are saved and then confirmed; answering No
        ' leaves without loading the page. bypassconfirm is cleared below, so a bypass covers one
        ' call only.
        If bypassconfirm = False Then
            If mCount > 0 Then
                savemarkup()
                cc = "The markups have been inserted and are final." & vbCrLf
                cc = cc & vbCrLf & "Please review the document and click Yes to open the next page." & vbCrLf
                cc = cc & vbCrLf & "To change the markups, click No and use the Undo options. There is also a 'Recall last markups' function in Markup options."
                cc = cc & vbCrLf & vbCrLf & vbCrLf & "If you prefer to by-pass this message, RIGHT-click Next Page in the left side-bar, or click while pressing CTRL key."
                If MessageBox.Show(cc, "Markups", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then GoTo exitopenpage
            End If
        Else
            If mCount > 0 Then savemarkup()
        End If
        bypassconfirm = False
        Try
            clearitems()
            ' Valid pages run from 0 to nrpages - 1; with nrpages = 5, p = 5 beeps and shows "End
            ' reached" while the current img is still held.
            If p < 0 Or p >= nrpages Then
                frmMain.helpmessage(" End reached", 0, 0)
                Beep()
                GoTo exitopenpage
            End If
            If img Is Nothing = False Then
                img.Dispose()
                img = Nothing
            End If
            If gt Is Nothing = False Then
                gt.Dispose()
                gt = Nothing
            End If
            If gpb Is Nothing = False Then
                gpb.Dispose()
                gpb = Nothing
            End If
            Dim resx As Integer = 100
            Dim resy As Integer = 100
            Dim imgfile As String = ""
            ' Edited copies are named (100000 + p + 1) & "_n.tif", so page p = 0 uses
            ' 100001_1.tif, 100001_2.tif and so on. The loop takes the highest n before the first
            ' gap, so with _1 to _3 present it loads _3. If every file from 2 to 199 exists, the
            ' plain 100001.tif is used. Setting original to True skips these copies.
            If File.Exists(tempfolderpages & CStr(100000 + p + 1) & "_1.tif") And original = False Then
                For hh As Integer = 2 To 199
                    If File.Exists(tempfolderpages & CStr(100000 + p + 1) & "_" & CStr(hh) & ".tif") = False Then
                        imgfile = tempfolderpages & CStr(100000 + p + 1) & "_" & CStr(hh - 1) & ".tif"
                        Exit For
                    End If
                Next
                If imgfile = "" Then imgfile = tempfolderpages & CStr(100000 + p + 1) & ".tif"
                img = New Bitmap(imgfile)
                ' libgdiplus writes no resolution into a TIFF; such a page keeps the 100 dpi default.
                If img.HorizontalResolution = 0 Then img.SetResolution(resx, resy)
            Else
                If TiffdecoderON Then
                    ' When getframe reports failure, img stays Nothing, so GetPixelFormatSize
                    ' below throws and is reported as E149.
                    If getframe(p) = True Then
                        'Erreur de lecture de la page
                    Else
                        imgx.SelectActiveFrame(oFDimension, p)
                        ' The resolution is copied explicitly onto the new Bitmap; a frame without
                        ' one keeps 100 dpi.
                        If imgx.HorizontalResolution > 0 Then resx = imgx.HorizontalResolution : resy = imgx.VerticalResolution
                        img = New Bitmap(imgx) 'copy imgx into Bitmap img
                        img.SetResolution(resx, resy)
                    End If
                Else
                    imgx.SelectActiveFrame(oFDimension, p)
                    If imgx.HorizontalResolution > 0 Then resx = imgx.HorizontalResolution : resy = imgx.VerticalResolution
                    img = New Bitmap(imgx) 'copy imgx into Bitmap img
                    img.SetResolution(resx, resy)
                End If
            End If
            Application.DoEvents()
            currentpage = p
            ' For example, Format1bppIndexed gives 1 and Format24bppRgb gives 24; originalbackup
            ' keeps a separate copy of the freshly loaded page.
            sourcebits = System.Drawing.Image.GetPixelFormatSize(img.PixelFormat)
            outputbits = sourcebits
            originalbackup = img.Clone 'deep copy
            ImageInformationToolStrip.Enabled = True
            result = size_it_zoom()
            Me.ToolStripStatusLabelName.Text = currentfile
            ToolStripStatusLabelPage.Text = "Page " & CStr(p + 1) & " of  " & nrpages & " page(s)"
        Catch ex As Exception
            frmMain.reporterror("E149", ex.Message)
            GoTo exitopenpage
        End Try
        Try
            If PanelThumbnails.Enabled And PanelThumbnails.Visible Then
                ' Five thumbnail slots, Page1 to Page5, show pages from VScrollBar3.Value on; with
                ' Value 10 and p 12 the marker goes to Page3.
                If p - VScrollBar3.Value = 0 Then
                    marker2.Top = Page1.Top - 2
                ElseIf p - VScrollBar3.Value = 1 Then
                    marker2.Top = Page2.Top - 2
                ElseIf p - VScrollBar3.Value = 2 Then
                    marker2.Top = Page3.Top - 2
                ElseIf p - VScrollBar3.Value = 3 Then
                    marker2.Top = Page4.Top - 2
                ElseIf p - VScrollBar3.Value = 4 Then
                    marker2.Top = Page5.Top - 2
                End If
                marker2.Visible = True
            End If
            If PanelThumbnails.Visible = True Then
                ' A page outside the visible five rebuilds the thumbnails around it and places the
                ' marker again through showmarker.
                If currentpage - VScrollBar3.Value > 4 Then
                    createthumbnails(currentpage)
                    marker2.Visible = False
                    result = showmarker()
                ElseIf currentpage - VScrollBar3.Value < 0 Then
                    createthumbnails(currentpage)
                    marker2.Visible = False
                    result = showmarker()
                End If
            End If
            ButtonPriorPage.Enabled = True
            ButtonNextPage.Enabled = True
            PriorPageToolStrip.Enabled = True
            NextPageToolStrip.Enabled = True
            ' Prior is disabled on the first page and Next on the last, so a single-page document
            ' disables both.
            If currentpage > 0 Then
                ButtonPriorPage.Enabled = True
                PriorPageToolStrip.Enabled = True
            Else
                ButtonPriorPage.Enabled = False
                PriorPageToolStrip.Enabled = False
            End If
            If currentpage >= nrpages - 1 Then
                ButtonNextPage.Enabled = False
                NextPageToolStrip.Enabled = False
            Else
                ButtonNextPage.Enabled = True
                NextPageToolStrip.Enabled = True
            End If
        Catch ex As Exception
            frmMain.reporterror("E150", ex.Message)
        End Try
' Every early exit jumps here.
exitopenpage:
    End Function

End Class
