''' <summary>
''' Holds the user-facing message strings for progress, licensing, registration and update prompts
''' as module-level values shared across the program. Most are public fields with English defaults,
''' so code can reassign them at run time. The progress caption is a constant and cannot be changed.
''' </summary>
Public Module mLang1

    ''' <summary>
    ''' These four start without a value and stay Nothing until some code assigns text to them.
    ''' </summary>
    Public LANG_DOCUMENT_GENERATED_SUCCESS As String
    Public LANG_PLEASE_WAIT_EMBEDDING As String
    Public LANG_PLEASE_WAIT_REQUEST_PROCESSING As String
    Public LANG_PLEASE_WAIT_MERGING As String

    Public Const LANG_PROGRESS_STATUS = "Progress Status"

    Public LANG_LICENSE_INFORMATION As String = "License Information"
    ''' <summary>
    ''' The text promises 15 days, which matches intExtendedTrialDays in the licensing module, so
    ''' the two must be changed together.
    ''' </summary>
    Public LANG_TRAIL_EXTENDED As String = "The trial of this product is successfully extended to 15 more days"
    Public LANG_LICENSE_APPLIED_SUCCESSFULLY As String = "License succesfully applied for all users of this product"
    ''' <summary>
    ''' The literal [X] marker stays in the stored text, so any code that fills in a day count has
    ''' to replace that exact token. The same applies to [BUILD], [DATE] and [LF] further down.
    ''' </summary>
    Public LANG_LICENSE_DESC As String = "This product can be evaluated for [X] days before you decide if the application meets your requirements. To use the application further, you need a valid license."
    Public LANG_DAYS_LEFT As String = "You have [X] days left to evaluate the product."
    Public LANG_REGISTER As String = "Register"
    Public LANG_REGISTERED_EMAIL As String = "Registered Email"
    Public LANG_REGISTREATION_KEY As String = "Registration Key"
    Public LANG_ACTIVATE As String = "Activate"
    Public LANG_PURCHASE_LICENSE As String = "Purchase Now"
    Public LANG_LICENSE_NOTE As String = "NOTE: Registration requires a live connection to our server!"

    Public LANG_LICENSE_ENTER_AGAIN As String = "Registered Email and license key are required fields!"
    Public LANG_LICENSE_INVALID As String = "Invalid License Information!"
    Public LANG_LICENSE_FAILED_POSSIBLE_REASON As String = "Possible Reason: Please check your internet connection!"
    Public CONST_TEMPORARY_LICENSE_ALREADY_USED As String = "Sorry, the temporary license has already been used!"

    Public LNGUNREG As String = "Unregistered version!"
    Public LNGTRIALENDED As String = "The trial period is over! You need to register to use this application further!"
    Public CONST_ATTENDTION_NEEDED As String = "Attention Needed!"

    Public LANG_EXIT As String = "Exit"
    Public LANG_RESET As String = "Reset"

    Public CONST_NO_INTERNET_CONNECTION_AVAILABLE As String = "No Internet Connection available!"

    Public CONST_NO_NEW_VERSION_AVAILABLE As String = "No version newer than ([BUILD]) released yet!"

    Public CONST_NEW_VERSION_AVAILABLE As String = "A new version of PDF Converter is available ([DATE])! Would you like to download and upgrade to this new version? [LF] NOTE: Shutdown Outlook before running the upgrade!"

End Module
