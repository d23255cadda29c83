' When the form is activated, a path waiting in cmd is opened, and a demo notice may be shown.
' When the form closes, closeapplication writes recent files, window geometry, text recall values,
' the startup path and the last dialog folders to setup2.xml under xmlfolder. OnMouseWheel scrolls
' Panel1 by 100 pixels per wheel event, but only while PictureBox2 is taller than the panel and no
' pan is under way. Errors during activation and wheel handling are swallowed, while save errors
' go to frmMain.reporterror.
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Application.DoEvents()

        Try


            ' cmd is cleared before openfile2 runs, so later activations of the form do not open
            ' the same file again.
            If cmd <> "" Then
                recentfile_off = 0
                sourcefile = cmd
                cmd = ""
                openfile2()
            End If


            Application.DoEvents()

            ' The notice appears only while PictureBox2 has no image loaded.
            If demoversion = True And PictureBox2.Image Is Nothing Then
                helpmessage(" Free demo version", 0, 0)
            End If

        Catch ex As Exception

        End Try

    End Sub


    Private Sub Form1_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        closeapplication()
    End Sub

    Public Sub closeapplication()

        Try

            Dim recents As String
            recents = ""


            ' Each entry is followed by "|", so entries a and b give "a|b|" with a trailing
            ' separator, and an empty entry still adds its own "|".
            For i = 0 To arrayrecentfiles.GetUpperBound(0)

                recents = recents & arrayrecentfiles(i) & "|"

            Next i


            Dim wl As Integer
            Dim wt As Integer
            Dim ww As Integer
            Dim wh As Integer

            wl = Me.Left
            wt = Me.Top

            ' Negative screen positions are clamped to 0 so the saved window starts on screen.
            If wl < 0 Then
                wl = 0
            End If

            If wt < 0 Then
                wt = 0
            End If


            ' The saved width is 8 pixels larger than the current Width.
            ww = Me.Width + 8
            wh = Me.Height

            ' If either size is too small, for example 500 by 700, both sizes are replaced. With
            ' screenwidth 1920 and screenheight 1080 this gives 908 by 980, and the position
            ' resets to 0,0.
            If ww < 600 Or wh < 400 Then

                If screenwidth > 1000 Then
                    ww = 908
                Else
                    ww = screenwidth - 100
                End If

                If screenheight > 1400 Then
                    wh = 1300
                Else
                    wh = screenheight - 100
                End If

                wl = 0
                wt = 0

            End If

            ' Only a maximized window gives 2; normal and minimized windows both give 0.
            If Me.WindowState = FormWindowState.Maximized Then
                winstate = 2
            Else
                winstate = 0
            End If


            If wt < 0 Then
                wt = 0
            End If

            ' save preferences
            Dim strFile As String = xmlfolder & IO.Path.DirectorySeparatorChar & "setup2.xml"
            ' Opening the writer on this path replaces any existing setup2.xml.
            Dim myXmlTextWriter As New System.Xml.XmlTextWriter(strFile, System.Text.Encoding.UTF8)
            'Next, generate the file using the WriteXX methods of the XmlTextWriter class:

            myXmlTextWriter.WriteStartDocument()
            'The <Setup> tag is created with WriteStartElement:

            myXmlTextWriter.WriteStartElement("Setup")

            myXmlTextWriter.WriteStartElement("LastFiles")
            myXmlTextWriter.WriteString(recents)
            myXmlTextWriter.WriteEndElement()

            ' This test uses the live Top rather than the clamped wt. When Top + Height is 100 or
            ' less, the file holds only LastFiles, ApplicationPath and the two directories.
            If Me.Top + Me.Height > 100 Then

                myXmlTextWriter.WriteStartElement("WindowWidth")
                ' The Integer is converted to its string form when passed to WriteString.
                myXmlTextWriter.WriteString(ww)
                myXmlTextWriter.WriteEndElement()

                myXmlTextWriter.WriteStartElement("WindowHeight")
                myXmlTextWriter.WriteString(wh)
                myXmlTextWriter.WriteEndElement()

                myXmlTextWriter.WriteStartElement("WindowPositionX")
                myXmlTextWriter.WriteString(wl)
                myXmlTextWriter.WriteEndElement()

                myXmlTextWriter.WriteStartElement("WindowPositionY")
                myXmlTextWriter.WriteString(wt)
                myXmlTextWriter.WriteEndElement()

                myXmlTextWriter.WriteStartElement("WinState")
                myXmlTextWriter.WriteString(winstate)
                myXmlTextWriter.WriteEndElement()


                myXmlTextWriter.WriteStartElement("Textrecall1")
                myXmlTextWriter.WriteString(textrecall1)
                myXmlTextWriter.WriteEndElement()

                myXmlTextWriter.WriteStartElement("Textrecall2")
                myXmlTextWriter.WriteString(textrecall2)
                myXmlTextWriter.WriteEndElement()


                myXmlTextWriter.WriteStartElement("Textrecall3")
                myXmlTextWriter.WriteString(textrecall3)
                myXmlTextWriter.WriteEndElement()

                myXmlTextWriter.WriteStartElement("Textrecall4")
                myXmlTextWriter.WriteString(textrecall4)
                myXmlTextWriter.WriteEndElement()
            End If

            'app path
            myXmlTextWriter.WriteStartElement("ApplicationPath")
            myXmlTextWriter.WriteString(Application.StartupPath)
            myXmlTextWriter.WriteEndElement()

            Dim x As String

            x = ""
            ' If GetDirectoryName throws or gives nothing, x stays empty and lastdir_open keeps
            ' its earlier value.
            Try
                x = IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
            Catch ex As Exception

            End Try

            If x <> "" Then
                lastdir_open = x
            End If

            Dim y As String

            y = ""
            Try
                y = IO.Path.GetDirectoryName(SaveFileDialog1.FileName)
            Catch ex As Exception

            End Try

            If y <> "" Then
                lastdir_save = y
            End If


            myXmlTextWriter.WriteStartElement("LastDirectoryOpen")
            myXmlTextWriter.WriteString(lastdir_open)
            myXmlTextWriter.WriteEndElement()

            myXmlTextWriter.WriteStartElement("LastDirectorySave")
            myXmlTextWriter.WriteString(lastdir_save)
            myXmlTextWriter.WriteEndElement()

            ' This closes the Setup element opened before LastFiles.
            myXmlTextWriter.WriteEndElement()

            myXmlTextWriter.WriteEndDocument()
            myXmlTextWriter.Flush()
            myXmlTextWriter.Close()


        Catch ex As Exception
            frmMain.reporterror("E302", ex.Message)
        End Try


    End Sub


    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)

        Try

            ' Wheel scrolling is ignored while a pan is in progress.
            If panning = False Then


                If PictureBox2.Height > Panel1.Height Then

                    Try
                        Dim amount As Integer
                        amount = 100

                        ' A positive Delta scrolls up. If Top is -250, the new offset is 150. If
                        ' Top is -50, which is not below -100, the view snaps to the top.
                        If e.Delta >= 0 Then

                            If PictureBox2.Top < 0 - amount Then

                                Dim top As Integer
                                top = PictureBox2.Top + amount


                                ' AutoScrollPosition is set with positive offsets, so the
                                ' picture's negative Left and top are negated here.
                                Panel1.AutoScrollPosition = New Point(0 - PictureBox2.Left, 0 - top)

                            Else

                                Panel1.AutoScrollPosition = New Point(0 - PictureBox2.Left, 0)

                            End If


                        Else

                            ' Scrolling down happens only while Top is above -(Height -
                            ' Panel1.Height + 16). For example, a height of 2000 in a 600 panel
                            ' gives a limit of -1416.
                            If PictureBox2.Top > 0 - (PictureBox2.Height - Panel1.Height + 16) Then

                                Dim top As Integer
                                top = PictureBox2.Top - amount


                                Panel1.AutoScrollPosition = New Point(0 - PictureBox2.Left, 0 - top)

                            End If

                        End If
                    Catch ex As Exception


                    End Try


                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

End Class
