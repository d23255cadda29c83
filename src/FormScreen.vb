''' <summary>
''' Lets the user reopen a screenshot image that is already held in memory. The Load handler enables
''' the restore button only when that image exists. The restore handler saves it as a PNG in the
''' temp folder, opens that file through the main form, and switches to crop mode before closing. A
''' link explains how to capture a single window through the clipboard.
''' </summary>
Public Class FormScreen

  Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
    Dim msg As String = ""

    msg = "To capture a specific window, not the entire screen:"
    msg &= vbCrLf & "1. Activate the window that you wish to capture."
    msg &= vbCrLf & "2. Click ALT+PrtScn "
    msg &= vbCrLf & "3. In ZalraRo, click 'Copy-Paste' menu. "
    msg &= vbCrLf & "4. Select 'Open Clipboard image'."
    MessageBox.Show(msg, "Screen capture", MessageBoxButtons.OK, MessageBoxIcon.Information)
  End Sub

  Private Sub FormScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    Try
      If screenshot IsNot Nothing Then
        ButtonRestore.Enabled = True
      Else
        ButtonRestore.Enabled = False
      End If

    Catch ex As Exception
      ButtonRestore.Enabled = False
    End Try
  End Sub

  Private Sub ButtonRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRestore.Click
    Try
      ' The file name is fixed, so each restore overwrites any earlier screenshot.png in that
      ' folder.
      Dim file As String = tempfolder & IO.Path.DirectorySeparatorChar & "screenshot.png"
      screenshot.Save(file, System.Drawing.Imaging.ImageFormat.Png)
      Application.DoEvents()
      ' sourcefile and excluderecentfiles are assigned before openfile2 is called, so they already
      ' hold these values when it runs.
      sourcefile = file
      excluderecentfiles = True
      frmMain.openfile2()
      frmMain.PictureBox2.Cursor = Cursors.Cross
      operationtype = "crop"
      frmScreen.Close()
    Catch ex As Exception
      Beep()
      frmScreen.Close()
    End Try
  End Sub
End Class
