' Prepares the main form at startup. It creates the helper forms and drawing objects, builds the
' per-user and shared settings folders, reads the license code and three XML settings files, then
' clamps and applies the saved window geometry and lays out the panels and thumbnail strip. Next
' it gathers any file path passed on the command line and clears leftover temporary files,
' quitting instead if another running copy may still own page backups. Once the form has focus it
' opens the passed file. Demo installs older than 90 days may also show a demo dialog.
' sizethumbnailwindow places the five thumbnail boxes and runs during load, before the saved
' window size is applied.
Imports System.IO
Imports System.Globalization

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Any exception inside the main Try is reported as E148, and the rest of that block is
    ''' skipped. The program-name check, the file opening and the demo check after it still run.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Me.Text = "ZalraRo"
            appname = "ZalraRo " & Application.ProductVersion.Substring(0, 3)


            LabelInstructions.Left = 10
            frmMain = Me

            frmrotation = New FormRotation
            frmresize = New FormResize
            frmMag = New FormMagnif
            MagRect = New System.Drawing.Rectangle
            frmsetup = New FormSetup
            frmConfirmation = New FormConfirmation
            Paint_Pen2 = New Pen(Color.Black, 1)
            Paint_brush = New SolidBrush(Color.Black)
            frmcurvedtext = New FormCurvedText
            frmtextinput = New FormTextInput
            frmredactRect = New FormRedactRect
            frmHighlight = New FormHighlight
            frmredact = New FormRedactLine
            MainFont = New Font("Times New Roman", 12, FontStyle.Regular)

            ' Empties the first 9999 thumbnail slots so no thumbnail from an earlier state
            ' survives. A shorter array would throw here and abort the load block.
            Array.Clear(thumbs, 0, 9999)

            ' The base folder is only composed here and not created. Creating its subfolders below
            ' creates it implicitly.
            tempfolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & IO.Path.DirectorySeparatorChar & "DaldanorApps" & IO.Path.DirectorySeparatorChar & "Imagistik"
            xmlfolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & IO.Path.DirectorySeparatorChar & "DaldanorApps" & IO.Path.DirectorySeparatorChar & "imagistikXML"
            If Not Directory.Exists(xmlfolder) Then Directory.CreateDirectory(xmlfolder)

            ' The second settings folder sits under the all-users application data, while
            ' xmlfolder is per-user. Only setup3.xml (the license file) is looked up there.
            xmlfolder2 = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & IO.Path.DirectorySeparatorChar & "DaldanorApps" & IO.Path.DirectorySeparatorChar & "imagistikXML"
            If Not Directory.Exists(xmlfolder2) Then Directory.CreateDirectory(xmlfolder2)

            tempfoldertemp = tempfolder & IO.Path.DirectorySeparatorChar & "temp"
            If Not Directory.Exists(tempfoldertemp) Then Directory.CreateDirectory(tempfoldertemp)

            tempfolderpages = tempfolder & IO.Path.DirectorySeparatorChar & "pages" & IO.Path.DirectorySeparatorChar
            If Not Directory.Exists(tempfolderpages) Then Directory.CreateDirectory(tempfolderpages)

            file_instance = tempfolder & IO.Path.DirectorySeparatorChar & "instance.bmp"

            Dim path As String
            ' A setup3.xml beside the executable takes priority over the shared copy.
            If File.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & "setup3.xml") Then
                path = Application.StartupPath & IO.Path.DirectorySeparatorChar & "setup3.xml"  'update search    7-25-2012
            Else
                path = xmlfolder2 & IO.Path.DirectorySeparatorChar & "setup3.xml"
            End If

            ' The license file is read only when preregistered is shorter than 4 characters. A
            ' missing or malformed file is ignored and leaves licensecode as it was.
            If preregistered.Length < 4 Then
                Try
                    'read license key into licensecode   1-18-2011
                    Dim dData3 As New DataSet, dRow3 As DataRow
                    dData3.ReadXml(path)
                    Dim dTbl3 As DataTable = dData3.Tables(0)
                    ' Select("True") returns every row, so each row overwrites licensecode and the
                    ' last row's Lic value wins.
                    For Each dRow3 In dTbl3.Select("True")
                        licensecode = dRow3("Lic")
                    Next
                    dData3.Clear()
                Catch ex As Exception
                End Try
            End If

            ' Every start assumes demo mode, and only the preregistered branch below clears it
            ' here.
            demoversion = True

            If licensecode.Length = 24 Then
                ' Characters 19 and 20 of a 24-character code are parsed as a number. A
                ' non-numeric pair makes CDbl throw, which ends the whole load block through the
                ' outer catch.
                If CDbl(licensecode.Substring(19, 2)) = 55 Then
                    readonlyversion = True
                    Me.Text = Me.Text & "  (Read-only version)"
                End If

            End If


            ' A preregistered value of 4 or more characters discards any license code read and
            ' leaves demo mode. Otherwise a non-empty code not starting with "XXXX" goes to
            ' checklicense.
            If preregistered.Length > 3 Then
                licensecode = ""
                demoversion = False
            Else
                If licensecode.StartsWith("XXXX") Then
                Else
                    If licensecode <> "" Then
                        checklicense()
                    End If
                End If

            End If


            path = xmlfolder & IO.Path.DirectorySeparatorChar & "setup1.xml"

            ' Missing or unreadable setup1.xml leaves all these settings at their existing values.
            Try
                'read setup values from xml file
                Dim dData As New DataSet, dRow As DataRow
                dData.ReadXml(path)
                Dim dTbl As DataTable = dData.Tables(0)

                For Each dRow In dTbl.Select("True")
                    ' As above, every row is visited and the last row's values stick.
                    panning = dRow("Panning")
                    thumbsenabled = CBool(dRow("Thumbs"))
                    SizeMode = CInt(dRow("SizeMode"))
                    LineThickness = CInt(dRow("Thickness"))
                    defaultJPEGquality = CInt(dRow("JPEGQualityValue"))

                    AppA = dRow("ApplicationA")
                    AppB = dRow("ApplicationB")
                    AppC = dRow("ApplicationC")
                    AppD = dRow("ApplicationD")
                    AppE = dRow("ApplicationE")

                Next
                dData.Clear()
            Catch ex As Exception
            End Try

            ' setpanscroll is called with the loaded value and called again further down when
            ' panning is True.
            setpanscroll(panning)

            'show or hide "Other Applications" option in menu based on if break-out applications are preset in setup  - 12-14-2011
            Try
                ' The menu item is only ever enabled here, never disabled, so it keeps its
                ' designer state when all five paths are empty.
                If String.Concat(AppA, AppB, AppC, AppD, AppE) <> "" Then
                    LinkToOtherApplicationsToolStripMenuItem.Enabled = True
                End If
            Catch ex As Exception
            End Try

            ' Modes 0 and 1 both mean actual size. Any other value leaves displaysize unchanged,
            ' which the status label below shows as "Full".
            Select Case SizeMode
                Case 0
                    displaysize = "size_actual"
                Case 1
                    displaysize = "size_actual"
                Case 2
                    displaysize = "size_fit"
                Case 3
                    displaysize = "size_width"
            End Select

            If panning = True Then setpanscroll(True)

            Dim recent As String = ""
            path = xmlfolder & IO.Path.DirectorySeparatorChar & "setup2.xml"

            ' setup2.xml holds the recent-file list, last folders, window geometry and four text
            ' recall entries. On failure the window values keep their defaults and are repaired by
            ' the clamps below.
            Try
                Dim dData As New DataSet, dRow As DataRow
                dData.ReadXml(path)
                Dim dTbl As DataTable = dData.Tables(0)

                For Each dRow In dTbl.Select("True")
                    recent = dRow("LastFiles")
                    lastdir_open = dRow("LastDirectoryOpen")
                    lastdir_save = dRow("LastDirectorySave")
                    win_width = dRow("WindowWidth")
                    win_height = dRow("WindowHeight")
                    win_left = dRow("WindowPositionX")
                    win_top = dRow("WindowPositionY")
                    winstate = dRow("WinState")

                    textrecall1 = dRow("Textrecall1")
                    textrecall2 = dRow("Textrecall2")
                    textrecall3 = dRow("Textrecall3")
                    textrecall4 = dRow("Textrecall4")

                Next
                dData.Clear()
            Catch ex As Exception

            End Try


            screenworkingareawidth = Screen.PrimaryScreen.WorkingArea.Width
            screenworkingareaheight = Screen.PrimaryScreen.WorkingArea.Height

            screenwidth = Screen.PrimaryScreen.Bounds.Width
            screenheight = Screen.PrimaryScreen.Bounds.Height

            ' Repairs implausible saved geometry. On a 1366×768 screen whose working area is 728
            ' high, a saved width of 50 becomes Min(1000, 1336) = 1000, and a saved height of 0
            ' becomes 708. A saved left of 1300 exceeds 1366 − 100 = 1266 and resets to 0.
            If win_width < 100 Then win_width = Math.Min(1000, screenwidth - 30)
            If win_height < 100 Then win_height = screenheight - 60
            If win_height > screenheight - 60 Then win_height = screenheight - 60
            If win_width > screenwidth - 60 Then win_width = screenwidth - 60
            If win_left < 0 Or win_left > screenworkingareawidth - 100 Then win_left = 0    ' - 5-15-2013
            If win_top < 0 Or win_top > screenworkingareaheight - 100 Then win_top = 0
            Me.Left = win_left
            Me.Top = win_top


            Try
                If recent <> "" Then 'recent file string array

                    ' The recent list is stored as "|"-separated entries. Fewer than six entries
                    ' makes the loop throw, which is swallowed after the earlier entries have been
                    ' copied.
                    Dim Ss() As String = recent.Split("|")
                    Dim ix As Integer

                    For ix = 0 To 5
                        arrayrecentfiles(ix) = Ss(ix)
                    Next
                    ' hasrecentfiles is a string flag, set to "yes" only when the first entry is
                    ' non-empty.
                    If arrayrecentfiles(0) <> "" Then hasrecentfiles = "yes"

                End If
            Catch ex As Exception
            End Try

            If displaysize = "size_width" Then
                ToolStripStatusLabelDisplay.Text = "Display: Width"
            ElseIf displaysize = "size_fit" Then
                ToolStripStatusLabelDisplay.Text = "Display: Fit"
            Else
                ToolStripStatusLabelDisplay.Text = "Display: Full"
            End If

            ' Dialogs start in the remembered folders only if those still exist.
            If Directory.Exists(lastdir_open) Then OpenFileDialog1.InitialDirectory = lastdir_open
            If Directory.Exists(lastdir_save) Then SaveFileDialog1.InitialDirectory = lastdir_save

            PanelMenu.Top = 0
            PanelMenu.Left = 0
            p2s = PointToScreen(New Point(0, 0))
            ' The client origin's screen Y minus the form's Top gives the height of the title
            ' area. sizethumbnailwindow needs this before it runs.
            header = p2s.Y - Me.Top

            ' Runs before the saved size is applied below, so its spacing is based on the form's
            ' current height.
            sizethumbnailwindow()

            ' The form is set 8 pixels narrower than the stored width.
            Me.Width = win_width - 8
            Me.Height = win_height

            PanelMenu.Width = Me.Width - PanelMenu.Left
            Panel1.BackColor = Me.BackColor
            PictureBox2.BackColor = Color.FromArgb(212, 212, 212)   'control area

            Panel1.Left = 0
            Panel1.Top = PanelMenu.Height + 8

            PanelThumbnails.Visible = False

            Panel1.Width = Me.Width - Panel1.Left - 30
            ' Panel1 is sized to the window rather than the image, so larger images scroll inside
            ' it.
            Panel1.Height = win_height - 90 - 4  'if graphic is larger than display window, vertical scroll bar will appear

            PanelThumbnails.Width = 153
            PanelThumbnails.Top = PanelMenu.Height + 8
            PictureBoxThumbnail.Top = PanelThumbnails.Top
            PictureBoxThumbnail.Left = 10
            PictureBoxThumbnail.BringToFront()
            Label3.BackColor = PanelThumbnails.BackColor

            Panel2.Left = 2
            Panel2.Top = PanelThumbnails.Top + 30


            PanelThumbnails.Left = 54
            PictureBox2.Left = 2
            PictureBox2.Top = 2
            PictureBox2.Width = Me.Width - PictureBox2.Left - 150
            PictureBox2.Height = Me.Height - PictureBox2.Top - 100 - 50   'control area

            cmd = ""
            ' The first command-line element is the program itself, so an upper bound above 0
            ' means at least one real argument.
            If Environment.GetCommandLineArgs.GetUpperBound(0) > 0 Then  'passed from Windows or another program
                Dim ctr As Integer
                For Each arg As String In Environment.GetCommandLineArgs
                    ' Split arguments are rejoined with spaces, so a path broken at its spaces
                    ' comes back whole; the trailing space is trimmed after the loop.
                    If ctr > 0 Then cmd = cmd & arg & " "  ' skip first in array - filename of executing program 
                    ctr += 1
                Next
                cmd = cmd.TrimEnd(" "c)

                ' A leading "#" marks a path handed over by another program. Only the marker is
                ' stripped, and the rest is used as the exact filename.
                If cmd.StartsWith("#") Then  'instance passed from active Daldanor app bearing X V O P I I  extensions - must make temp copy
                    cmd = cmd.Substring(1) 'for this one, filename must be exact, as different xtensions the same name 
                End If
            End If

            ' Drawing surface reused for overlays on the main picture box, anti-aliased so markup
            ' lines are smoothed.
            gpb = PictureBox2.CreateGraphics
            gpb.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            drawingpen = New Pen(Color.FromArgb(255, 112, 0, 0), 2)
            drawingpen.DashStyle = Drawing2D.DashStyle.Dot

            ' Temp files are always cleared. A file that cannot be deleted, for example because it
            ' is locked, is skipped silently.
            For Each fl As String In System.IO.Directory.GetFiles(tempfoldertemp, "*.*")
                Try
                    File.Delete(fl)
                Catch ex As Exception
                End Try
            Next

            ' Page backups or the instance bitmap may belong to another running copy. The process
            ' count includes this one, so more than one means another copy is open, and the
            ' program ends before anything in the pages folder is deleted.
            If System.IO.Directory.GetFiles(tempfolderpages).Length > 0 Or File.Exists(file_instance) Then


                Dim ctr As Integer = 0
                For Each Proc As Process In Process.GetProcessesByName("ZalraRo")
                    ctr = ctr + 1
                Next
                If ctr > 1 Then
                    Dim stMsg As String
                    stMsg = "An ZalraRo window is already open, and you are opening a new instance of ZalraRo. The open ZalraRo window has temporary backup files from markups and/or reformat operations. "
                    stMsg &= "You must first close the ZalraRo window so that the changes can be saved and the temporary files can be cleared. For cautionary reasons, this is necessary even if the changes have already been saved."
                    MessageBox.Show(stMsg, "New ZalraRo window", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End
                End If
            End If

            ' This deletion must stay after the running-copy check, or another window's unsaved
            ' page backups would be wiped.
            For Each fl As String In System.IO.Directory.GetFiles(tempfolderpages, "*.*")
                Try
                    File.Delete(fl)
                Catch ex As Exception
                End Try
            Next

            If syscompatible = False Then checksyscompatibility()

            ' cm is 2.54 in metric regions and 1 otherwise, a factor for converting inch-based
            ' values.
            If RegionInfo.CurrentRegion.IsMetric Then
                cm = 2.54
            Else
                cm = 1
            End If

            ' Only a stored state of 2 maximizes the window. Other values keep the normal state at
            ' the clamped position.
            If winstate = 2 Then WindowState = FormWindowState.Maximized

            Dim rand As New Random(CInt(DateTime.Now.Ticks Mod Integer.MaxValue))
            ' ii falls in 0 to 29, so non-demo users see the tips about one start in 30.
            Dim ii As Integer = rand.Next(0, 30)

            If demoversion = True Or ii = 10 Then
                Dim msg As String
                msg = "If you view mainly document files, we recommend that you set the size default to 'Size-to-width'. "
                msg &= vbCrLf & "Defaults are set in the Setup menu."
                msg &= vbCrLf & "Daldanor Image Viewer supports multi-page Tiff files."
                msg &= vbCrLf & "For multi-page files, you can activate the thumbnail display."
                msg &= vbCrLf & "Large images can be viewed with scrollbars or with panning."
                msg &= vbCrLf & "Use 'magnifying glass' to better view small text. Press CTRL key and select area."
                msg &= vbCrLf & "More than a dozen powerful reformatting and markup options."
                msg &= vbCrLf & "Basic Optical Character Recognition (OCR) converts raster images to text."
                msg &= vbCrLf & "Please read user guide for more information."
                LabelInstructions.Text = msg
            Else

                LabelInstructions.Text = ""
            End If


        Catch ex As Exception
            frmMain.reporterror("E148", ex.Message)
        End Try

        Dim thisExeName As String
        ' The entry assembly's file name without its extension must match exactly, or the program
        ' quits after showing the message.
        thisExeName = System.IO.Path.GetFileNameWithoutExtension(System.Reflection.Assembly.GetEntryAssembly.Location)
        If thisExeName <> "ZalraRo" Then
            MessageBox.Show("Incorrect program name", "Error", MessageBoxButtons.OK)
            End
        End If

        ' Focus returns True only if the form actually took focus. Only then is the passed file
        ' opened and the demo hint shown.
        If Me.Focus = True Then
            Application.DoEvents()

            Try
                If cmd <> "" Then
                    ' cmd is copied to sourcefile and emptied before opening, so the same path is
                    ' not opened twice.
                    recentfile_off = 0
                    sourcefile = cmd
                    cmd = ""
                    openfile2()
                End If
                Application.DoEvents()

                ' The demo hint appears only when no image was loaded.
                If demoversion = True And PictureBox2.Image Is Nothing Then helpmessage(" Free demo version", 0, 0)

            Catch ex As Exception
            End Try
        End If

        Try  '2-25-2012     7-25-2012
            If demoversion = True Then
                Dim srtStartupPath As String = System.Windows.Forms.Application.StartupPath
                Dim d As DirectoryInfo = Nothing

                d = New DirectoryInfo(srtStartupPath)
                ' Both dates are converted from OLE day numbers to whole days by rounding. The
                ' difference is days since the startup folder was created. For example, a folder
                ' created 100 days ago gives 100.
                Dim daynow As Integer = Now.ToOADate
                Dim dayinstalled As Integer = d.CreationTime.ToOADate()
                Dim daysinstalled As Integer = daynow - dayinstalled

                If daysinstalled > 90 Then
                    Dim rnd As New Random(CInt(DateTime.Now.Ticks Mod Integer.MaxValue))
                    ' Past 90 days the demo form has a 1 in 11 chance per start (rnum = 0 out of 0
                    ' to 10).
                    Dim rnum As Integer = rnd.Next(0, 11)

                    If rnum = 0 Then

                        If demoversion = True Then
                            frmdemo = New FormDemo
                            frmdemo.ShowDialog()
                            demodisplayed = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sizes and stacks the five thumbnail boxes, their labels, the selection frame and the
    ''' scrollbar. Screens under 700 pixels high get 108-pixel boxes with a fixed 20-pixel gap.
    ''' Taller screens get 124-pixel boxes, with the gap derived from the spare height and clamped
    ''' to 20–50. For example, a height of 1000 with header 30, statbar 22 and Panel1.Top 40 gives
    ''' (1000−30−22−40−30−640)/5.25 = 45.3, rounded to 45. Boxes then start at 30 and step by 169:
    ''' 30, 199, 368, 537, 706. Errors are swallowed.
    ''' </summary>
    Sub sizethumbnailwindow()
        Try

            Dim offset As Integer
            Dim x1 As Integer = 0
            Dim xAdjust As Integer = 4
            Dim verticaloffset As Integer = 0

            If screenheight < 700 Then
                x1 = 108
                verticaloffset = 20
                xAdjust = 12
            Else
                x1 = 124
                verticaloffset = CInt((Me.Height - header - statbar - Panel1.Top - 30 - 640) / 5.25)
                xAdjust = 6
            End If
            If verticaloffset < 20 Then verticaloffset = 20
            If verticaloffset > 50 Then verticaloffset = 50

            Dim picsize As New Size(x1, x1)

            Page1.Size = picsize
            Page2.Size = picsize
            Page3.Size = picsize
            Page4.Size = picsize
            Page5.Size = picsize

            Page1.Location = New Point(xAdjust, 30)
            Page2.Location = New Point(xAdjust, 30 + x1 + verticaloffset)
            Page3.Location = New Point(xAdjust, 30 + (x1 + verticaloffset) * 2)
            Page4.Location = New Point(xAdjust, 30 + (x1 + verticaloffset) * 3)
            Page5.Location = New Point(xAdjust, 30 + (x1 + verticaloffset) * 4)

            ' The marker is 4 pixels larger than a box and starts 2 pixels left of it, so it
            ' frames a thumbnail. Sending it to the back keeps it behind the boxes.
            marker2.Height = picsize.Height + 4
            marker2.Width = picsize.Width + 4
            marker2.Left = Page1.Left - 2
            marker2.SendToBack()

            LabelPage1.Left = xAdjust + 4
            LabelPage2.Left = xAdjust + 4
            LabelPage3.Left = xAdjust + 4
            LabelPage4.Left = xAdjust + 4
            LabelPage5.Left = xAdjust + 4

            LabelPage1.BorderStyle = BorderStyle.None
            LabelPage2.BorderStyle = BorderStyle.None
            LabelPage3.BorderStyle = BorderStyle.None
            LabelPage4.BorderStyle = BorderStyle.None
            LabelPage5.BorderStyle = BorderStyle.None

            offset = 2
            ' Each caption sits 2 pixels below its box.
            LabelPage1.Top = Page1.Top + picsize.Height + offset
            LabelPage2.Top = Page2.Top + picsize.Height + offset
            LabelPage3.Top = Page3.Top + picsize.Height + offset
            LabelPage4.Top = Page4.Top + picsize.Height + offset
            LabelPage5.Top = Page5.Top + picsize.Height + offset

            VScrollBar3.Top = 0
            ' The scrollbar sits 6 pixels right of the box column.
            VScrollBar3.Left = Page1.Left + x1 + 6

        Catch ex As Exception
        End Try
    End Sub

End Class
