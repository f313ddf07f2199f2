Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports AddinExpress


Partial Public Class AddinModule
	Inherits ADXAddinModule

End Class
