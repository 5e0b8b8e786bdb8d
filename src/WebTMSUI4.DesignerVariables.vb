Imports System.Drawing
Imports System.Drawing.SystemIcons
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports TWGIS_UI

Partial Public Class WebTMSUI4
	Inherits System.Windows.Forms.Form

#Region " WebTMS Designer Variable Declarations "

#End Region

End Class
