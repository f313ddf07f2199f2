' Declares a designer-generated partial Windows Forms form class holding a public integer field
' and a designer component container.
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports System.IO.Compression
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class fSettings
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Has no initializer, so it reads zero until a caller assigns it.
    ''' </summary>
    Public intTab As Integer
#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

End Class
