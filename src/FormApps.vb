' Lets the user pick one of up to five linked applications held in the shared strings AppA to
' AppE, or close without choosing. On load, each button whose path is non-empty is labelled and
' enabled. A left click passes that slot's number to frmMain.launchapplication and then closes
' this form. A right press on a button shows the full path instead of launching.
Option Explicit On
Option Strict On
Public Class FormApps
    ''' <summary>
    ''' Closes the form without launching anything.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub FormApps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'show at current window's top left corner
        Me.Left = 16
        Me.Top = 16
        'If AppA is not null string enable corresponding button
        If AppA <> "" Then
            ' The label drops the folder and extension, so a path such as C:\Tools\Notepad.exe
            ' shows as Notepad. Two paths with the same file name in different folders get the
            ' same label.
            ButtonAppA.Text = System.IO.Path.GetFileNameWithoutExtension(AppA)
            ButtonAppA.Enabled = True
        End If
        If AppB <> "" Then
            ButtonAppB.Text = System.IO.Path.GetFileNameWithoutExtension(AppB)
            ButtonAppB.Enabled = True
        End If
        If AppC <> "" Then
            ButtonAppC.Text = System.IO.Path.GetFileNameWithoutExtension(AppC)
            ButtonAppC.Enabled = True
        End If
        If AppD <> "" Then
            ButtonAppD.Text = System.IO.Path.GetFileNameWithoutExtension(AppD)
            ButtonAppD.Enabled = True
        End If
        If AppE <> "" Then
            ButtonAppE.Text = System.IO.Path.GetFileNameWithoutExtension(AppE)
            ButtonAppE.Enabled = True
        End If
        ' Takes the shared wincolor so this form matches the colour used elsewhere in the program.
        Me.BackColor = wincolor
    End Sub

    Private Sub ButtonAppA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAppA.Click
        ' The slot number follows the letter order, A=1 through E=5. Swapping a number here would
        ' launch a different application than the label shows.
        frmMain.launchapplication(1)
        ' Lets queued window messages be processed after the launch call and before this form
        ' closes.
        System.Windows.Forms.Application.DoEvents()
        Me.Close()
    End Sub

    Private Sub ButtonAppB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAppB.Click
        frmMain.launchapplication(2)
        System.Windows.Forms.Application.DoEvents()
        Me.Close()
    End Sub

    Private Sub ButtonAppC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAppC.Click
        frmMain.launchapplication(3)
        System.Windows.Forms.Application.DoEvents()
        Me.Close()
    End Sub

    Private Sub ButtonAppD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAppD.Click
        frmMain.launchapplication(4)
        System.Windows.Forms.Application.DoEvents()
        Me.Close()
    End Sub

    Private Sub ButtonAppE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAppE.Click
        ' Slot 5 is the last one; AppE pairs with this index.
        frmMain.launchapplication(5)
        System.Windows.Forms.Application.DoEvents()
        Me.Close()
    End Sub

    Private Sub ButtonAppA_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonAppA.MouseDown
        'show application path on button right-click
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Shows the full stored path, which the button label hides. A right press does not
            ' raise Click, so nothing is launched from here.
            MessageBox.Show(AppA, "Linked Application", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub ButtonAppb_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonAppB.MouseDown
        'show application path on button right-click
        If e.Button = Windows.Forms.MouseButtons.Right Then
            MessageBox.Show(AppB, "Linked Application", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub ButtonAppc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonAppC.MouseDown
        'show application path on button right-click
        If e.Button = Windows.Forms.MouseButtons.Right Then
            MessageBox.Show(AppC, "Linked Application", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub ButtonAppd_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonAppD.MouseDown
        'show application path on button right-click
        If e.Button = Windows.Forms.MouseButtons.Right Then
            MessageBox.Show(AppD, "Linked Application", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub ButtonAppe_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonAppE.MouseDown
        'show application path on button right-click
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Shows AppE even when it is empty, because these handlers do not check the string.
            MessageBox.Show(AppE, "Linked Application", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
End Class
