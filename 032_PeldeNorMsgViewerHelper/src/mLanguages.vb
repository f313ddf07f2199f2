''' <summary>
''' Gathers the English messages used by this helper's prompts and license dialogs. The "[X]" inside
''' some strings is a placeholder that the caller must replace, with a file name or a day count,
''' before displaying the text. Apart from the LANG_PROGRESS_STATUS constant, each entry is a
''' writable public field, so a runtime assignment changes the text for all later uses.
''' </summary>
Public Module mLanguages
#Region "Language-Specific Constants"
    'UI Menu and messages
    Public Const LANG_PROGRESS_STATUS = "Progress Status"  ' ("Progress Status")
    Public LANG_OVERWRITE_CONFIRMATION As String = "'[X]' already exists! Do you want to overwrite it?"

    'About Form
    Public LANG_LICENSE_DESC As String = "This product can be used for free. However, premium features can be tested for [X] days only."  '("Temporary License")
    Public LANG_DAYS_LEFT As String = "You have [X] days left to evaluate the premium features of the product."  '("Temporary License")

    'Initial Registration Form English text replacements
    Public LANG_REGISTER As String = "Register"
    Public LANG_LICENSE_INFORMATION As String = "License Information"
    Public LANG_LICENSE_ENTER_AGAIN As String = "Registered Email and license key are required fields!"
    Public LANG_LICENSE_INVALID As String = "Invalid License Information!"
    Public LANG_LICENSE_FAILED_POSSIBLE_REASON As String = "Possible Reason: Please check your internet connection!"
    Public LANG_TRAIL_EXTENDED As String = "The premium features of this product is successfully extended for use for 15 more days"
    Public LANG_LICENSE_APPLIED_SUCCESSFULLY As String = "License succesfully applied for all users of this product"
    Public CONST_TEMPORARY_LICENSE_ALREADY_USED As String = "Sorry, the temporary license has already been used!"
#End Region
End Module
