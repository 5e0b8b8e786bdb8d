Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Media

Partial Public Class SetupOptions
    Inherits System.Windows.Forms.Form
End Class
