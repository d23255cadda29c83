' Form1 commands for editing and viewing the current image, reached from the menu and from
' keyboard shortcuts. They share the form's state: img holds the page being edited, currentfile,
' currentpage and nrpages locate it, and the temp folders hold its working files. New content (a
' blank sheet or a clipboard image) is first written as a PNG into tempfolder. sourcefile is then
' pointed at that PNG and openfile2 is called, so new content enters the same loading path as a
' file opened from disk. Other commands start external programs, show file details, write the
' registration file, or delete temp files on close.
Imports System.IO
Imports System.Threading
Imports System.Text
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Xml

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	Public Sub oddrotation(ByVal angle As Single)
		'angle is between 0 and 180, angles less than 45 and more than 135 unreliable
		Try
			' The source size in pixels and its resolution are kept before img is replaced,
			' because the new bitmap starts without the source's resolution.
			Dim nw As Integer = img.Width
			Dim nh As Integer = img.Height
			Dim rad As Single = 0.0F
			Dim dpix As Integer = CInt(img.HorizontalResolution)
			Dim dpiy As Integer = CInt(img.VerticalResolution)
			rad = angle / 180.0F * Math.PI
			'calculate drawing points:
			Dim newimg As Bitmap = Nothing
			Dim gr As Graphics = Nothing
			Dim p0 As PointF
			Dim p1 As PointF
			Dim p2 As PointF
			' Worked case with nw=100, nh=200 and angle 30 (cos≈0.866, sin=0.5): p1=(86.6,50) and
			' p2=(-100,173.2). The bitmap is 187 x 223, and the shift of 100 in x brings p2 to
			' x=0. At angle 90 the width and height swap, and the image is turned clockwise.
			If angle > 0 Then
				p0 = New PointF(0, 0)
				p1 = New PointF(Math.Cos(rad) * nw, Math.Sin(rad) * nw)
				p2 = New PointF(-Math.Sin(rad) * nh, Math.Cos(rad) * nh)
				newimg = New Bitmap(CInt(p1.X - p2.X), CInt(p1.Y + (Math.Cos(rad) * nh)), Imaging.PixelFormat.Format24bppRgb)
				gr = Graphics.FromImage(newimg)
				gr.Clear(Color.White)
				gr.TranslateTransform(Math.Sin(rad) * nh, 0)
			Else
				' Zero and negative angles come here. Sin is then negative, so the image is
				' shifted down rather than right. With angle -30 the corners become (0,50),
				' (86.6,0) and (100,223.2). With angle 0 the result is an unrotated copy of nw x
				' nh.
				p0 = New PointF(0, 0)
				p1 = New PointF(Math.Cos(rad) * nw, Math.Sin(rad) * nw)
				p2 = New PointF(-Math.Sin(rad) * nh, Math.Cos(rad) * nh)
				newimg = New Bitmap(CInt(-(Math.Sin(rad) * nh) + (Math.Cos(rad) * nw)), CInt((Math.Cos(rad) * nh) - (Math.Sin(rad) * nw)), Imaging.PixelFormat.Format24bppRgb)
				gr = Graphics.FromImage(newimg)
				gr.Clear(Color.White)
				gr.TranslateTransform(0, -Math.Sin(rad) * nw)

			End If

			' The three points are where the source's upper-left, upper-right and lower-left
			' corners land. GDI+ infers the fourth corner, which gives the rotation without a
			' rotate transform.
			' libgdiplus leaves out the translation when it draws to three points, so the points are
			' moved by it first.
			Dim corners() As PointF = {p0, p1, p2}
			' Graphics.Transform returns a copy of the matrix, so this changes only the corners
			' array. ResetTransform then stops GDI+ from applying the same shift a second time
			' when it draws.
			gr.Transform.TransformPoints(corners)
			gr.ResetTransform()
			gr.DrawImage(img, corners)

			gt.Clear(Color.White)
			' A clone is kept because newimg is disposed below. SetResolution puts back the source
			' PPI, so sizes in inches stay the same.
			img = CType(newimg.Clone(), Bitmap)
			img.SetResolution(dpix, dpiy)

			' The rotated page is shown, then FormKeep asks whether to keep it. An "accept" tag
			' saves the temp page, and an "undo" tag restores the saved state. Any other tag
			' leaves the rotated img in place without saving it.
			frmMain.displaynew("")
			Application.DoEvents()
			frmKeep = New FormKeep
			frmKeep.Left = Me.Left + 200
			frmKeep.Top = Me.Top + 200
			frmKeep.ShowDialog()
			If frmKeep.Tag = "accept" Then
				frmMain.savetemppage()
			ElseIf frmKeep.Tag = "undo" Then
				frmMain.restore(0)
			End If
			If newimg IsNot Nothing Then
				newimg.Dispose()
				newimg = Nothing
				gr.Dispose()
				gr = Nothing
			End If
		Catch ex As System.Exception
			PictureBox2.Refresh()
			PictureBox2.Cursor = Cursors.Default
			frmMain.reporterror("E163", ex.Message)
		End Try
	End Sub
	Public Sub openOCRtextfile()
		Try
			' The path is built under the per-user application data folder. If the file is
			' missing, nothing happens and no message is shown.
			Dim filen As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & IO.Path.DirectorySeparatorChar & "ZalraRo" & IO.Path.DirectorySeparatorChar & "ocr.txt"
			If File.Exists(filen) Then
				' The text file itself is given as the program to start, so the system's file
				' association decides which program opens it.
				Dim ls As New Process
				ls.StartInfo.FileName = filen
				ls.Start()
			End If
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub
	Public Sub createblanksheet()

		' If checkbeforeclose returns False, the current document is kept and no blank sheet is
		' made.
		If Not checkbeforeclose("createblank") Then Exit Sub
		Try
			clearitems()
			Dim bm As Bitmap
			' At 200 PPI, 1700 x 2200 gives 8.5 x 11 inches, and 1650 x 2340 gives 8.25 x 11.7
			' inches. Which size is used depends only on whether cm equals 1.
			If cm = 1 Then
				bm = New Bitmap(1700, 2200, Imaging.PixelFormat.Format24bppRgb)
			Else
				bm = New Bitmap(1650, 2340, Imaging.PixelFormat.Format24bppRgb)
			End If
			Dim gp As Graphics = Graphics.FromImage(bm)
			gp.Clear(Color.White)
			bm.SetResolution(200, 200)
			Dim filen As String = tempfolder & IO.Path.DirectorySeparatorChar & "blanksheet.png"
			' If saving fails, the only signal is a beep, and openfile2 below is still given
			' filen.
			Try
				bm.Save(filen, Imaging.ImageFormat.Png)
			Catch ex As System.Exception
				Beep()
			End Try
			gp.Dispose()
			bm.Dispose()
			' excluderecentfiles and sourcefile are set before openfile2 runs, so that call sees
			' them. The same order is used in PastefromClipboard.
			excluderecentfiles = True
			Application.DoEvents()
			sourcefile = filen
			result = openfile2()
			currentnextprior = 0
			filesaved = True

		Catch ex As System.Exception
			frmMain.reporterror("E401", ex.Message)
		End Try
	End Sub
	Public Sub PastefromClipboard()
		'flicker is caused by first pasting an image into the clipboard and then retrieving it as from the clipboard
		If Not checkbeforeclose("clipboard") Then Exit Sub
		' The screen and items are cleared before the paste is attempted, so they stay cleared
		' even when the clipboard holds nothing usable.
		clearscreen()
		clearitems()
		Try
			Dim bm As Bitmap
			Try
				Dim dataObject As IDataObject = Clipboard.GetDataObject()
				' If the clipboard has no bitmap, GetData gives Nothing. The Width check below
				' then throws, and the error is reported as E129.
				bm = CType(dataObject.GetData(DataFormats.Bitmap), Bitmap)

			Catch ex As System.Exception
				Exit Sub
			End Try
			'code below is a bodge that cannot be avoided

			If clipboarddata(0) = bm.Width And clipboarddata(1) = bm.Height Then
				Dim cb As Integer = 100
				cb = clipboarddata(2)
				bm.SetResolution(cb, cb)
			Else
				frmMain.helpmessage(" Resolution can be Set In Reformat Option", 0, 1)
				bm.SetResolution(100, 100)
			End If
			Dim filen As String = tempfolder & IO.Path.DirectorySeparatorChar & "clipboard.png"
			bm.Save(filen, Imaging.ImageFormat.Png)
			Application.DoEvents()
			sourcefile = filen
			excluderecentfiles = True
			result = openfile2()
			currentnextprior = 0
			filesaved = True
		Catch ex As System.Exception
			frmMain.reporterror("E129", ex.Message)
		End Try

	End Sub
	''' <summary>
	''' Searches the installed encoders in order and returns the first whose MimeType equals the
	''' argument exactly (for example "image/tiff"). Returns Nothing when none matches.
	''' </summary>
	Public Function GetCodecInfo(ByVal mimeType As String) As ImageCodecInfo
		Dim j As Integer
		Dim encoders As ImageCodecInfo()
		encoders = ImageCodecInfo.GetImageEncoders()
		For j = 0 To encoders.Length - 1
			If encoders(j).MimeType = mimeType Then Return encoders(j)
		Next j
		Return Nothing
	End Function
	Public Sub launchapplication(ByVal app As Integer)
		Dim newapp As String = ""
		Dim currfile As String = currentfile
		' If no file is open, nothing is started.
		If currfile = "" Then Exit Sub
		If currfile.IndexOf(" ") > -1 Then
			'filename of the output file requires quotes:
			currfile = """" & currfile & """"
		End If
		' Only values 1 to 5 choose a program (AppA to AppE). Any other value leaves newapp empty,
		' so Start throws and the warning below is shown.
		Select Case app
			Case 1
				newapp = AppA
			Case 2
				newapp = AppB
			Case 3
				newapp = AppC
			Case 4
				newapp = AppD
			Case 5
				newapp = AppE
		End Select
		' The switch goes in front of the file argument. For example, "/a" with C:\my file.tif
		' gives: /a "C:\my file.tif".
		If frmapps.CheckBoxSwitch.Checked Then
			switcharg = InputBox("Please enter the switch argument, e.g. / a.", "Switch argument", switcharg)
			currfile = switcharg & " " & currfile
		End If
		Try
			Dim pp As New System.Diagnostics.Process
			pp.StartInfo.FileName = newapp
			pp.StartInfo.Arguments = currfile
			pp.Start()
		Catch ex As System.Exception
			MessageBox.Show("Cannot open application.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try
	End Sub
	Protected Overrides Sub OnResize(ByVal e As EventArgs)
		' The base raises Resize, whose handler lays the window out again.
		MyBase.OnResize(e)
		' Invalidate makes the whole client area repaint after the size change.
		Me.Invalidate()
	End Sub
	Public Sub email(ByVal filename As String)
		Try

			Dim mailarguments As String
			' The attachment path is put in quotes only when it contains a space.
			If filename.IndexOf(" ") <> -1 Then
				mailarguments = "/a " & Chr(34) & filename & Chr(34)
			Else
				mailarguments = "/a " & filename
			End If
			Dim pp As New System.Diagnostics.Process

			Dim emailapp As String = ""
			' The mailto handler command is read from the registry and lowercased. It is cut just
			' after its first ".exe", which drops any arguments, and a leading quote is removed.
			' The path is quoted again if it has spaces. For example, "c:\program
			' files\mail\mail.exe" /m %1 becomes the quoted c:\program files\mail\mail.exe. If the
			' key is missing, rk is Nothing and the error is shown in the Email Error box.
			Dim rk As RegistryKey = Registry.ClassesRoot.OpenSubKey("mailto\shell\open\command")
			emailapp = rk.GetValue("").tolower
			emailapp = emailapp.Substring(0, emailapp.IndexOf(".exe") + 4)
			If emailapp.StartsWith(Chr(34)) Then emailapp = emailapp.Substring(1)
			If emailapp.IndexOf(" ") <> -1 Then
				emailapp = Chr(34) & emailapp & Chr(34)
			End If
			rk.Close()
			pp.StartInfo.FileName = emailapp
			pp.StartInfo.Arguments = mailarguments
			pp.Start()
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Email Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub
	Public Sub openotherpage()
		' Val reads only a leading number. Cancel, an empty entry or text gives 0 and stops here.
		' Other numbers are clamped to the range 1 to nrpages. With 5 pages, 9 opens page 5 and -3
		' opens page 1. openpage is then given a zero-based index.
		Dim np As Integer = CInt(Val(InputBox("Please select a page number from 1 to " & nrpages, "", "")))
		If np = 0 Then Exit Sub
		If np > nrpages Then
			np = nrpages
		ElseIf np < 1 Then
			np = 1
		End If
		openpage(np - 1, False)
	End Sub
	Public Sub imageinformation()
		Dim formatline As String = ""
		Dim heightline As String = ""
		Dim pixelformatstring As String = ""
		Dim pixelformatline As String = ""
		Dim widthline As String = ""
		Dim formatname As String = ""
		Dim propindex As Integer = 0
		Try
			' The file on disk is opened again, separately from img. The first section therefore
			' describes the file as stored, not the edited page.
			Dim ima As Image = New Bitmap(currentfile)

			If ima.RawFormat.Equals(Imaging.ImageFormat.Tiff) Then

				Dim dimension As New Imaging.FrameDimension(ima.FrameDimensionsList(0))
				' For TIFF files, the frame for currentpage is selected so the compression read
				' below belongs to that page.
				ima.SelectActiveFrame(dimension, currentpage)

				formatname = "TIFF"
				Dim propItems As Imaging.PropertyItem() = ima.PropertyItems
				For propindex = 0 To propItems.Length - 1
					' 259 is the TIFF Compression tag.
					If propItems(propindex).Id = 259 Then
						'gets value as a string starting with 1 = Uncompr., 2=CCITT, 3=T4 etc...
						Dim tsr As String = BitConverter.ToString(propItems(propindex).Value)
						If tsr <> "" Then
							If Mid(tsr, 1, 2) = "04" Then
								formatname = "TIFF Group 4"
							ElseIf Mid(tsr, 1, 2) = "03" Then
								formatname = "TIFF Group 3"
							ElseIf Mid(tsr, 1, 2) = "01" Then
								formatname = "TIFF Uncompressed"
							ElseIf tsr = "05-00" Then
								formatname = "TIFF LZW"
							ElseIf tsr = "05-80" Then
								formatname = "TIFF Packbits"
							End If
						End If
					End If
				Next
			Else
				If ima.RawFormat.Equals(Imaging.ImageFormat.Jpeg) Then
					formatname = "JPEG"
				ElseIf ima.RawFormat.Equals(Imaging.ImageFormat.Gif) Then
					formatname = "GIF"
				ElseIf ima.RawFormat.Equals(Imaging.ImageFormat.Png) Then
					formatname = "PNG"
				ElseIf ima.RawFormat.Equals(Imaging.ImageFormat.Bmp) Then
					formatname = "Bitmap"
				ElseIf ima.RawFormat.Equals(Imaging.ImageFormat.Wmf) Then
					formatname = "Metafile"
				ElseIf ima.RawFormat.Equals(Imaging.ImageFormat.Exif) Then
					formatname = "EXIF"
				ElseIf ima.RawFormat.Equals(Imaging.ImageFormat.Emf) Then
					formatname = "EMF"
				ElseIf ima.RawFormat.Equals(Imaging.ImageFormat.Icon) Then
					formatname = "ICON"
				End If
			End If
			' Inches are pixels divided by PPI. For example, 1700 pixels at 200 PPI shows as 8.50
			' inches.
			Dim by As Single = ima.Width / ima.HorizontalResolution
			Dim st As String = by.ToString("0.00")
			widthline = "Width: " & ima.Width & " pixels, " & CInt(ima.HorizontalResolution).ToString()
			widthline = widthline & " PPI, " & st & " inches"
			by = ima.Height / ima.VerticalResolution
			st = by.ToString("0.00")
			heightline = "Height: " & ima.Height & " pixels, " & CInt(ima.VerticalResolution).ToString()
			heightline = heightline & " PPI, " & st & " inches"
			pixelformatline = "Pixel format: " & Image.GetPixelFormatSize(ima.PixelFormat)
			formatline = "Graphics format: " & formatname

			Dim fi As FileInfo
			fi = My.Computer.FileSystem.GetFileInfo(currentfile)
			Dim msg As String = formatline & vbCrLf & widthline
			msg = msg & vbCrLf & heightline & vbCrLf
			msg = msg & pixelformatline & vbCrLf
			msg = msg & "Number of pages: " & nrpages & vbCrLf
			msg = msg & pixelformatstring & vbCrLf
			msg = msg & "File created: " & fi.CreationTime & vbCrLf
			msg = msg & "File written: " & fi.LastWriteTime
			Dim msg2 As String = ""
			' The "As changed" section appears only when tempfolderpages holds files. It describes
			' the in-memory img instead of the file. An outputbits of 0 or 1 is reported as 1-bit.
			If Directory.GetFiles(tempfolderpages).Length > 0 Then
				msg2 = "Size: " & Format(img.Width / img.HorizontalResolution, "0.00") & " x " & Format(img.Height / img.VerticalResolution, "0.00") & " inches"
				msg2 = msg2 & vbCrLf
				msg2 = msg2 & "Resolution: " & img.HorizontalResolution & " x " & img.VerticalResolution
				msg2 = msg2 & vbCrLf
				If outputbits = 0 Or outputbits = 1 Then
					msg2 = msg2 & "Pixel format: 1"
				Else
					msg2 = msg2 & "Pixel format: 24/32"
				End If
				msg = msg & vbCrLf & vbCrLf & "As changed:" & vbCrLf & msg2
			End If
			MessageBox.Show(msg, "Image information", MessageBoxButtons.OK, MessageBoxIcon.None)
			ima.Dispose()
			ima = Nothing
		Catch ex As System.Exception
			frmMain.reporterror("E512", ex.Message)
		End Try
	End Sub
	Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		regmenu()
	End Sub
	Public Sub regmenu()
		Dim setupfile As String = ""
		Try
			' A setup3.xml next to the executable is used if it exists. Otherwise the file is
			' written in xmlfolder2.
			If File.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & "setup3.xml") Then
				setupfile = Application.StartupPath & IO.Path.DirectorySeparatorChar & "setup3.xml"
			Else
				setupfile = xmlfolder2 & IO.Path.DirectorySeparatorChar & "setup3.xml"
			End If
			Dim newcode As String = InputBox("Please enter the 24-character Registration Code " & vbCrLf & "(exact spelling, case-sensitive).", "Registration Code", "")
			' Cancel or a blank entry writes nothing. Otherwise the file is replaced with
			' <Setup><Lic>code</Lic></Setup> in UTF-8. The code is stored untrimmed, because only
			' the check uses Trim.
			If newcode.Trim <> "" Then
				Dim setup3 As New XmlTextWriter(setupfile, System.Text.Encoding.UTF8)
				setup3.WriteStartDocument()
				setup3.WriteStartElement("Setup")
				setup3.WriteStartElement("Lic")
				setup3.WriteString(newcode)
				setup3.WriteEndElement()
				setup3.WriteEndElement()
				setup3.WriteEndDocument()
				setup3.Flush()
				setup3.Close()
				MessageBox.Show("The program must be restarted before the registration becomes effective.", "Registration", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			End If

		Catch ex As Exception
			MessageBox.Show("Error saving the registration code. Please delete the " & setupfile & " file and try again.", "Registration code", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub
	Private Sub ToolStripButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		printimage(currentfile)
	End Sub
	Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Select Case e.KeyCode
			Case Keys.Escape
				clearscreen()
			Case Keys.PageUp
				' A multi-page file moves by page. A single page moves to the prior or next item
				' through NextPrior. Home and End work only when there is more than one page.
				If nrpages > 1 Then
					openpage(currentpage - 1, False)
				Else
					frmMain.NextPrior(-1)
				End If
			Case Keys.PageDown
				If nrpages > 1 Then
					openpage(currentpage + 1, False)
				Else
					frmMain.NextPrior(1)
				End If
			Case Keys.End
				If nrpages > 1 Then
					openpage(nrpages - 1, False)
				End If
			Case Keys.Home
				If nrpages > 1 Then
					openpage(0, False)
				End If
			Case Keys.Left
				' Ctrl+Left and Ctrl+Right change the page even for single-page files. Ctrl+Up and
				' Ctrl+Down always go to another item.
				If e.Control Then
					frmMain.openpage(currentpage - 1, False)
				End If
			Case Keys.Up
				If e.Control Then
					frmMain.NextPrior(-1)
				End If
			Case Keys.Right
				If e.Control Then
					frmMain.openpage(currentpage + 1, False)
				End If
			Case Keys.Down
				If e.Control Then
					frmMain.NextPrior(1)
				End If
			Case Keys.Delete
				If e.Control Then frmMain.deletecurrentitem(mCount)
			Case Keys.C
				' Ctrl+C starts crop selection rather than copying. Any error from hiding
				' frminvisible is ignored, so crop mode is set in every case.
				If e.Control Then
					Try
						frminvisible.Hide()
					Catch
					End Try
					PictureBox2.Cursor = Cursors.Cross
					operationtype = "crop"
				End If
			Case Keys.M
				If e.Control Then
					' The image and markup commands run only when the matching initiate call
					' returns True.
					If initiatemodifications() Then tomono()
				End If
			Case Keys.O
				If e.Control Then openfile()
			Case Keys.P
				If e.Control Then printimage(currentfile)
			Case Keys.R
				If e.Control Then
					If initiatemarkup() Then startRedactRectangle()
				End If
			Case Keys.H
				If e.Control Then
					If initiatemarkup() Then startHighlight()
				End If
			Case Keys.T
				If e.Control Then
					If initiatemarkup() Then startTextAnnotation()
				End If
			Case Keys.S
				If e.Control Then savefile()
			Case Keys.V
				If e.Control Then
					' While frmresize is visible, Ctrl+V shows a hint instead of pasting over the
					' open markup.
					If frmresize.Visible Then
						MessageBox.Show("For markups you must use the 'Copy + Move' option in the Markup window.", "Copy", MessageBoxButtons.OK)
					Else
						PastefromClipboard()
					End If
				End If
			' Keys.Add and Keys.Subtract are the numeric keypad keys, so the plus and minus keys
			' on the main row do not zoom here.
			Case Keys.Add
				If e.Control Then frmMain.zoom(1)
			Case Keys.Subtract
				If e.Control Then frmMain.zoom(0)
		End Select
	End Sub
	Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' Be sure to delete all temp files created earlier as part of this session
		If Not checkbeforeclose("closeform") Then
			e.Cancel = True
			Exit Sub
		End If
		Try
			' Each folder is emptied in its own Try block, so a failure in the first folder does
			' not stop the second. A file that cannot be deleted does stop the rest of its own
			' folder.
			Dim fnames As String() = Directory.GetFiles(tempfolderpages, "*.*")
			Dim currfile As String
			For Each currfile In fnames
				File.Delete(currfile)
			Next
		Catch
		End Try
		Try
			Dim fnames As String() = Directory.GetFiles(tempfoldertemp, "*.*")
			Dim currfile As String
			For Each currfile In fnames
				File.Delete(currfile)
			Next
		Catch
		End Try
		If File.Exists(file_instance) Then File.Delete(file_instance)
		Try
			Dim errfile As String = System.IO.Path.GetTempPath() & IO.Path.DirectorySeparatorChar & "errorlog.txt"
			' The stream is opened only to read the log's length. A log longer than 1000 bytes is
			' deleted. A missing log throws, and the error is ignored.
			Dim myStream As New FileStream(errfile, FileMode.Open, FileAccess.Read)
			Dim byteArray As Byte() = New Byte(CInt(myStream.Length - 1)) {}
			Dim loglength As Integer = byteArray.Length
			myStream.Close()
			If loglength > 1000 Then File.Delete(errfile)
		Catch
		End Try
		' In a demo build, the demo form is shown modally once before closing, unless it has
		' already been shown.
		If demoversion Then
			If Not demodisplayed Then
				frmdemo = New FormDemo
				frmdemo.ButtonClose.Text = "Close"
				frmdemo.ShowDialog()
			End If
		End If
	End Sub
	Private Sub ButtonMenuOCR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuOCR.Click
		clearscreen()

		' The current thread culture's three-letter language code is uppercased and mapped to a
		' native-language label. A German culture, for example, gives "DEU" and "Deutsch". Any
		' language not listed falls back to English, "ENG".
		Dim languagecode As String = System.Threading.Thread.CurrentThread.CurrentCulture.ThreeLetterISOLanguageName.ToUpperInvariant()
		'OCRLanguage default language for OCR software:

		Select Case languagecode
			Case "ENG"
				OCRDefaultLanguage.Text = "English"
				OCRLanguage = languagecode
			Case "DEU"
				OCRDefaultLanguage.Text = "Deutsch"
				OCRLanguage = languagecode
			Case "ITA"
				OCRDefaultLanguage.Text = "Italiano"
				OCRLanguage = languagecode
			Case "POR"
				OCRDefaultLanguage.Text = "Português"
				OCRLanguage = languagecode
			Case "FRA"
				OCRDefaultLanguage.Text = "Français"
				OCRLanguage = languagecode
			Case "NLD"
				OCRDefaultLanguage.Text = "Nederlandse"
				OCRLanguage = languagecode
			Case Else
				OCRDefaultLanguage.Text = "English"
				OCRLanguage = "ENG"
		End Select
		' These are screen coordinates: the form's left edge plus the button's left edge plus 8,
		' and the form's top plus the menu panel's height plus 30.
		ContextMenuStripOCR.Show(Me.Left + ButtonMenuOCR.Left + 8, Me.Top + PanelMenu.Height + 30)
		PanelMenu.Focus()
	End Sub
End Class
