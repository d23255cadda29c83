Imports System.Drawing.Imaging
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.Security.AccessControl
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Declarations "
#End Region

End Class
