''' <summary>
''' Holds the English interface text for progress, overwrite prompts and license or trial messages.
''' There are no methods, so the fields are read directly by other code.
''' </summary>
Public Module mLanguages

    Public Const LANG_PROGRESS_STATUS As String = "Progress Status"
    ''' <summary>
    ''' Nothing in this module replaces the [X] marker. LANG_PROGRESS_STATUS is the only Const; all
    ''' the other fields are writable at run time.
    ''' </summary>
    Public LANG_OVERWRITE_CONFIRMATION As String = "'[X]' already exists! Do you want to overwrite it?"

    Public LANG_LICENSE_DESC As String = "This product can be evaluated for [X] days before you decide if the application meets your requirements. To use the application further, you need a valid license."
    Public LANG_DAYS_LEFT As String = "You have [X] days left to evaluate the product."
    Public LANG_REGISTER As String = "Register"

    Public LANG_LICENSE_INFORMATION As String = "License Information"

    Public LANG_LICENSE_ENTER_AGAIN As String = "Registered Email and license key are required fields!"
    Public LANG_LICENSE_INVALID As String = "Invalid License Information!"

    Public LANG_LICENSE_FAILED_POSSIBLE_REASON As String = "Possible Reason: Please check your internet connection!"


    ''' <summary>
    ''' This message states 15 days as fixed text, unlike the evaluation and days-left messages,
    ''' which carry an [X] marker.
    ''' </summary>
    Public LANG_TRAIL_EXTENDED As String = "The trial of this product is successfully extended for use for 15 more days"
    Public LANG_LICENSE_APPLIED_SUCCESSFULLY As String = "License succesfully applied for all users of this product"

    Public CONST_TEMPORARY_LICENSE_ALREADY_USED As String = "Sorry, the temporary license has already been used!"


End Module
