''' <summary>
''' Keeps the add-in's user-facing English texts in one place: captions, prompts, licensing and
''' upgrade messages, error explanations and permission help. Entries declared as Public variables
''' can be reassigned at run time, while the Public Const entries are fixed when compiled. Several
''' texts carry tokens such as [X], [DATE], [CASEID], [FIELD], SCO_FOLDER and &lt;SCO_OWNER&gt;.
''' These are literal text here and must be replaced with real values before the message is shown.
''' </summary>
Public Module mLanguages
    ''' <summary>
    ''' Declared as variables rather than constants, so code can overwrite these captions at run
    ''' time; the same holds for the LANG_ entries below.
    ''' </summary>
    Public CONST_SELECT_A_MAILBOX As String = "Select a mailbox"
    Public CONST_ADD As String = "Add"

    Public LANG_REGISTER As String = "Register"
    Public LANG_CONNECT_TO As String = "Connect to"
    Public LANG_INVALID_USERNAME_PASSWORD As String = "Invalid User name or Password"

    Public LANG_NONE As String = "None"
    ''' <summary>
    ''' Line continuation joins this into one string; the 30-day figure is part of the text itself
    ''' and is not computed.
    ''' </summary>
    Public LANG_LICENSE_DESC As String = _
        "This product can be evaluated for 30 days before you decide if the application meets your requirements."
    ''' <summary>
    ''' [X] is a literal marker for the number of remaining days and stays in the string until
    ''' substituted.
    ''' </summary>
    Public LANG_DAYS_LEFT As String = _
        "You have [X] days left to evaluate the product."
    Public LANG_LICENSE_INFORMATION As String = "License Information"
    Public LANG_LICENSE_NOTE As String = "NOTE: Registration requires a live connection to our server!"

    Public LANG_LICENSE_ENTER_AGAIN As String = "Registered Email and license key are required fields!"
    Public LANG_LICENSE_INVALID As String = "Invalid License Information!"
    ''' <summary>
    ''' The 15-day extension is likewise fixed text and reads no stored trial length.
    ''' </summary>
    Public LANG_TRAIL_EXTENDED As String = "The trial of this product is successfully extended to 15 more days"
    Public LANG_LICENSE_APPLIED_SUCCESSFULLY As String = "License succesfully applied for all users of this product"
    Public LANG_LICENSE_FAILED_POSSIBLE_REASON As String = "Possible Reason: Please check your internet connection!"

    ''' <summary>
    ''' Carries two markers, [DATE] for the release date and [LF] where a line break belongs; the
    ''' &amp; joins the second sentence directly after [LF], with a leading space.
    ''' </summary>
    Public CONST_NEW_VERSION_AVAILABLE As String = _
        "A new version of the Addin is available ([DATE])! Would you like to download and upgrade to this new version? [LF]" & _
        " NOTE: Shutdown Outlook before running the upgrade!"

    Public CONST_NO_INTERNET_CONNECTION_AVAILABLE As String = "No Internet Connection available!"
    ''' <summary>
    ''' [BUILD] marks where the installed build goes, inside the parentheses.
    ''' </summary>
    Public CONST_NO_NEW_VERSION_AVAILABLE As String = _
        "No version newer than ([BUILD]) released yet!"


    ''' <summary>
    ''' From here on most texts are Const, so unlike the variables above they cannot be changed at
    ''' run time.
    ''' </summary>
    Public Const CONST_TEMPORARY_LICENSE_ALREADY_USED = "Sorry, the temporary license has already been used!"

    Public Const CONST_INVALID_FOLDER = "Invalid Folder"
    Public Const CONST_CLICK_PLUS_TO_ADD_FOLDER = "Click the plus (+) button to add the selected folder"
    Public Const CONST_CLICK_PLUS_TO_ADD_MAILBOX = "Click the plus (+) button to add the selected mailbox"
    Public Const CONST_DIALOG_SELECT_MAILBOX = "Select an exchange mailbox to monitor"

    ''' <summary>
    ''' Same sentence as LANG_DAYS_LEFT, but its day-count marker is written [LF], so code filling
    ''' it must look for that token.
    ''' </summary>
    Public Const CONST_LICENSE_TRAIL_DAYS_LEFT = _
    "You have [LF] days left to evaluate the product."

    Public Const CONST_CHECK_PERMISSION = "Not adequate permission over the folder/items!"
    ''' <summary>
    ''' Same text as LNGO2KNEEDED further down; changing one does not change the other.
    ''' </summary>
    Public Const CONST_OUTLOOK2003_NEEDED = "Outlook 2003 or later required to use this application!"
    Public Const CONST_ERROR_RUNNING_EXE = "Exception occured when running the file"

    Public Const CONST_VIEW_REPORT = "View Report"
    Public Const CONST_HIDE_REPORT = "Hide Report"

    ''' <summary>
    ''' Shown together with CONST_EXCEPTION_DESCRIPTION_2 and the View Report and Hide Report
    ''' captions; each is a single long line with no embedded line breaks.
    ''' </summary>
    Public Const CONST_EXCEPTION_DESCRIPTION = "An unknown exception has occured. A report on the exception has been generated. It is highly recommended that you send this report to us to help diagnose the exception."
    Public Const CONST_EXCEPTION_DESCRIPTION_2 = "The information contained in this report is taken from this application for quality control only, not for marketing purposes or for monitoring individual users or machines. You can opt to view the detail of the report by clicking 'View Report' button."
    Public Const CONST_EXCEPTION_LEARN = "To learn more about the error reporting,"

    Public Const CONST_SEND_DIRECTLY = "Send directly"
    Public Const CONST_OPEN_EMAIL = "Open Email"
    Public Const CONST_APPLY = "Apply"
    Public Const CONST_SAVE = "Save"
    Public Const CONST_SAVE_EXIT = "Save & Exit"
    Public Const CONST_EXIT = "Exit"

    Public Const LNGCALLER = "Caller"
    Public Const LNGCALLERCATEGORY = "Caller category"
    Public Const LNGCANCEL = "Cancel"
    Public Const LNGCHECKPERM = "Please review the permission over the folder/items!"
    Public Const LNGCHOOSE = "Choose"
    Public Const LNGCLEARSEARCH = "Clear Search"
    Public Const LNGCLOSE = "Close"
    Public Const LNGCLOSED = "Closed"
    Public Const LNGCOMMENT = "Comment"
    Public Const LNGCONNECTIONFAILED = "Test connection failed!"
    Public Const LNGCONNECTIONSUCCEEDED = "Test connection succeeded!"
    Public Const LNGCOPY = "Copy"
    Public Const LNGCREATEDBY = "Created by"
    Public Const LNGCREATETASK = "Task"
    Public Const LNGDATABASE = "Database"
    Public Const LNGDATE = "Date"
    Public Const LNGDAY = "Day"
    Public Const LNGDESCRIPTION = "Description"
    Public Const LNGDUEDATE = "Due date"
    Public Const LNGEDIT = "Edit"
    Public Const LNGEMAIL = "E-mail"
    ''' <summary>
    ''' [CASEID] marks where the case identifier goes; LNGTICKETCREATEDOPENNOW uses the same marker.
    ''' </summary>
    Public Const LNGEMAILMOVEDTORECIEVEDSF = "The selected email is saved to the existing case [CASEID]. Click here to open the case!"
    Public Const LNGEMAILRECIEVED = "Received"
    Public Const LNGEMAILSENT = "Sent"
    Public Const LNGEMAILTOCALLER = "E-mail to caller"
    Public Const LNGERROREXECUTE = "Exception occured when running the file "
    Public Const LNGEXIT = "Exit"
    Public Const LNGFALSE = "False"
    ''' <summary>
    ''' Despite its name this holds "Close", the same text as LNGCLOSE.
    ''' </summary>
    Public Const LNGFINISH = "Close"
    Public Const LNGFROM = "From"
    Public Const LNGHEIGHT = "Height"
    Public Const LNGHIGH = "High"
    Public Const LNGHOUR = "Hour"
    Public Const LNGHOURS = "Hours"
    Public Const LNGHOURSOPEN = "Hours open"
    Public Const LNGIMPORTANCE = "Importance"
    Public Const LNGINSTALL = "Install"
    Public Const LNGINSTALLCOMPLETE = "Installation was successfully completed!"
    Public Const LNGINTEGRATEDSECURITY = "Use trusted connection  - recommended"
    Public Const LNGLOW = "Low"
    Public Const LNGMAILBOX = "Mailbox"
    Public Const LNGMAILFOLDERS = "E-mail folders"
    Public Const LNGMANDATORY = "Mandatory value"
    Public Const LNGMINUTE = "Minute"
    Public Const LNGMONTH = "Month"
    Public Const LNGMOREDAYS = "more days."
    Public Const LNGNAME = "Name"
    Public Const LNGNEW = "New"
    Public Const LNGNORMAL = "Normal"
    Public Const LNGNUMBER = "Number"
    Public Const LNGO2KNEEDED = "Outlook 2003 or later required to use this application!"
    Public Const LNGOK = "OK"
    Public Const LNGPASSWORD = "Password"
    Public Const LNGPHONE = "Phone"
    Public Const LNGPICKFOLDER = "Pick folder"
    Public Const LNGPRINT = "Print"
    Public Const LNGPRIORITY = "Priority"
    Public Const LNGPROBLEM = "Problem"
    Public Const LNGPROBLEMCATEGORY = "Problem category"
    Public Const LNGPROBLEMTYPE = "Problem type"
    Public Const LNGPUBLICFOLDER = "Public folder"
    Public Const LNGRATE = "Rate"
    Public Const LNGREGISTRATION = "Activation"
    Public Const LNGREGISTRATIONFAILED = "Activation failed!"
    Public Const LNGREGISTRATIONSUCCEEDED = "Activation succeeded!"
    Public Const LNGREGNOW = "Acivate a license now?"
    Public Const LNGREMOVE = "Remove"
    Public Const LNGREOPEN = "Re-open"
    Public Const LNGTECHNICIAN = "Technician"
    Public Const LNGSAVE = "Save"
    Public Const LNGSEARCH = "Search"
    Public Const LNGSENDEMAILCALLER = "Send e-mail to the caller"
    Public Const LNGSENDEMAILFROM = "Send e-mail from"
    Public Const LNGSENDEMAILTOTECHNICIAN = "Send e-mail to the technician"
    Public Const LNGSERVER = "Server"
    Public Const LNGSOLUTION = "Solution"
    Public Const LNGSTATISTICS = "Statistics"
    Public Const LNGSTATUS = "Status"
    Public Const LNGSUBJECT = "Subject"
    Public Const LNGSUBROUTINE = "Sub routine"
    Public Const LNGTEST = "Test"
    Public Const LNGTICKETCREATEDOPENNOW = "A new case [CASEID] has been created from the selected email. Click here to open the case!"
    Public Const LNGCASEID = "Case ID"
    Public Const LNGTO = "To"
    Public Const LNGTRIALENDED = "The trial period of SupportCalls has lapsed! You need to register to use this application further!"
    Public Const LNGTRUE = "True"
    Public Const LNGUNREG = "Unregistered version!"
    Public Const LNGUPGRADE = "Upgrade"
    Public Const LNGUSERNAME = "User name"
    Public Const LNGWEBREPORTISSUE = "Report a new issue"
    Public Const LNGWEEK = "Week"
    Public Const LNGWEEKDAY = "Weekday"
    Public Const LNGWIDTH = "Width"
    Public Const LNGWILLFUNCTION = "This version will function"
    Public Const LNGWORK = "Work"
    Public Const LNGYEAR = "Year"
    Public Const LNGQUESTION = "Question"
    Public Const LNGANSWER = "Answer"
    ''' <summary>
    ''' [FIELD] marks where the name of the empty field goes, at the start of the sentence.
    ''' </summary>
    Public Const LNGALLVALUESNOTFILLEDOUT = "[FIELD] field is mandatory and should not be empty!"
    Public Const LNGORIGIN = "Origin"
    Public Const LNGAUTHOR = "Author"


    ''' <summary>
    ''' Built from literals joined with vbCrLf, so the message is still a compile-time constant; it
    ''' spans several lines, with a blank line before the numbered list of four permission levels.
    ''' SCO_FOLDER and &lt;SCO_OWNER&gt; are markers for the folder name and its owner.
    ''' </summary>
    Public Const LNGFRIENDLYERRORPUBLICFOLDERPERMISSION = _
"You don't appear to have enough permission over the SCO_FOLDER folder. " & vbCrLf & _
"To continue, you would need to request the owner of the folder <SCO_OWNER>" & vbCrLf & _
"(or other users that have owner's permission over the folder) to grant you one " & vbCrLf & _
"of the following permission levels:" & vbCrLf & _
vbCrLf & _
"1) Author - to be able to create, read, edit, and delete their own items" & vbCrLf & _
"2) Editor - to be able to create, read, edit and delete all cases in the folder" & vbCrLf & _
"3) Publishing Editor - Editor + to be able to create sub-folders" & vbCrLf & _
"4) Owner - Publishing Editor + to be able to modify permissions for all other users of the folder"

    ''' <summary>
    ''' Uses the same markers as the previous message but lists three levels; here vbCrLf comes
    ''' before each numbered item rather than after it, so the last line has no trailing break.
    ''' </summary>
    Public Const LNGFRIENDLYERROREDITORPERMISSIONOVERSETTINGFOLDER = _
"You need write permission over the SCO_FOLDER folder to use this feature! " & vbCrLf & _
vbCrLf & _
"To continue, you would need to request the owner of the folder <SCO_OWNER> (or other users that have Owner's permission over the folder) to grant you one " & vbCrLf & _
"of the following permission levels:" & vbCrLf & _
vbCrLf & "1) Editor" & _
vbCrLf & "2) Publishing Editor, or" & _
vbCrLf & "3) Owner"

    ''' <summary>
    ''' SCO_FOLDER sits inside single quotes, so the substituted folder name appears quoted, as in
    ''' the next message.
    ''' </summary>
    Public Const LNGFRIENDLYERRORFILEFOLDERPERMISSION = "You don't appear to have write permission over the folder 'SCO_FOLDER'!"
    Public Const LNGFRIENDLYERRORFILEFOLDERUNAVALIABLE = "Either the folder 'SCO_FOLDER' does not exist or is currently unavaliable!"
End Module
