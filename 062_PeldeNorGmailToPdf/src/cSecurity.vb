Option Explicit On
Option Infer Off

''' <summary>
''' One named security template: open password, permissions password and the permission flags
''' applied when a PDF is saved locked (mPDF.ApplyPasswordToPdf). Stored in a list by cSecuritys.
''' </summary>
Public Class cSecurity

    Public TemplateName As String = ""

    'open password
    Public blnOpenPassword As Boolean = False
    Public strOpenPassword As String = ""

    'permissions password
    Public blnPermissionsPassword As Boolean = False
    Public strPermissionsPassword As String = ""

    'permission flags
    Public blnAllowPrinting As Boolean = False
    Public blnAllowQualityPrint As Boolean = False
    Public blnAllowChanges As Boolean = False
    Public blnAllowCopy As Boolean = False
    Public blnAllowAnnotation As Boolean = False
    Public blnAllowAssembly As Boolean = False
    Public blnAllowAccessibility As Boolean = False
    Public blnAllowFormFilling As Boolean = False

End Class
