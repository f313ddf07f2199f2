Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters
Imports System.Xml.Serialization
Imports PeldeNor.PstFile
Imports GemBox.Document
Imports GemBox.Email
Imports GemBox.Email.Mime
Imports System.Windows.Forms

Partial Public Class fMain
    Inherits System.Windows.Forms.Form


End Class
