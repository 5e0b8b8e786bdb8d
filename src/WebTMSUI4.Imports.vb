Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Management
Imports VB = Microsoft.VisualBasic

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

End Class
