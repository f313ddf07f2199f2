''' <summary>
''' Texts declared as fields rather than constants can be reassigned at run time. [X] is a
''' placeholder token inside a text.
''' </summary>
Namespace Global.PeldeNor.PstToPdfHelper

Public Module mLanguages

#Region "COMMON"
    Public LANG_LICENSE_DESC As String = "This product can be evaluated for [X] days before you decide if the application meets your requirements. To use the application further, you need a valid license."
    Public LANG_DAYS_LEFT As String = "You have [X] days left to evaluate the product."
    Public LANG_LICENSE_INFORMATION As String = "License Information"
    Public LANG_LICENSE_ENTER_AGAIN As String = "Registered Email and license key are required fields!"
    Public LANG_LICENSE_INVALID As String = "Invalid License Information!"
    Public LANG_LICENSE_FAILED_POSSIBLE_REASON As String = "Possible Reason: Please check your internet connection!"
#End Region


End Module
End Namespace
