''' <summary>
''' MAPI property tags (property ID and type) of the address-book entries the GAL picker reads
''' through AddressEntry.Fields.
''' </summary>
Public Module mMAPITags

    Public Const PR_ACCOUNT As Integer = &H3A00001E
    Public Const PR_ADDRTYPE As Integer = &H3002001E
    Public Const PR_ASSISTANT As Integer = &H3A30001E
    Public Const PR_ASSISTANT_TELEPHONE_NUMBER As Integer = &H3A2E001E
    Public Const PR_BIRTHDAY As Integer = &H3A420040
    Public Const PR_BODY As Integer = &H1000001E
    Public Const PR_BUSINESS2_TELEPHONE_NUMBER As Integer = &H3A1B001E
    Public Const PR_BUSINESS_ADDRESS_CITY As Integer = &H3A27001E
    Public Const PR_BUSINESS_ADDRESS_COUNTRY As Integer = &H3A26001E
    Public Const PR_BUSINESS_ADDRESS_POSTAL_CODE As Integer = &H3A2A001E
    Public Const PR_BUSINESS_ADDRESS_POST_OFFICE_BOX As Integer = &H3A2B001E
    Public Const PR_BUSINESS_ADDRESS_STATE_OR_PROVINCE As Integer = &H3A28001E
    Public Const PR_BUSINESS_ADDRESS_STREET As Integer = &H3A29001E
    Public Const PR_BUSINESS_FAX_NUMBER As Integer = &H3A24001E
    Public Const PR_BUSINESS_HOME_PAGE As Integer = &H3A51001E
    Public Const PR_BUSINESS_TELEPHONE_NUMBER As Integer = &H3A08001E
    Public Const PR_CALLBACK_TELEPHONE_NUMBER As Integer = &H3A02001E
    Public Const PR_CAR_TELEPHONE_NUMBER As Integer = &H3A1E001E
    Public Const PR_CELLULAR_TELEPHONE_NUMBER As Integer = &H3A1C001E
    Public Const PR_CHILDRENS_NAMES As Integer = &H3A58101E
    Public Const PR_COMPANY_MAIN_PHONE_NUMBER As Integer = &H3A57001E
    Public Const PR_COMPANY_NAME As Integer = &H3A16001E
    Public Const PR_COMPUTER_NETWORK_NAME As Integer = &H3A49001E
    Public Const PR_CREATION_TIME As Integer = &H30070040
    Public Const PR_CUSTOMER_ID As Integer = &H3A4A001E
    Public Const PR_DEPARTMENT_NAME As Integer = &H3A18001E
    Public Const PR_EMAIL_ADDRESS As Integer = &H3003001E
    Public Const PR_FTP_SITE As Integer = &H3A4C001E
    Public Const PR_GOVERNMENT_ID_NUMBER As Integer = &H3A07001E
    Public Const PR_HOBBIES As Integer = &H3A43001E
    Public Const PR_HOME2_TELEPHONE_NUMBER As Integer = &H3A2F001E
    Public Const PR_HOME_ADDRESS_CITY As Integer = &H3A59001E
    Public Const PR_HOME_ADDRESS_COUNTRY As Integer = &H3A5A001E
    Public Const PR_HOME_ADDRESS_POSTAL_CODE As Integer = &H3A5B001E
    Public Const PR_HOME_ADDRESS_POST_OFFICE_BOX As Integer = &H3A5E001E
    Public Const PR_HOME_ADDRESS_STATE_OR_PROVINCE As Integer = &H3A5C001E
    Public Const PR_HOME_ADDRESS_STREET As Integer = &H3A5D001E
    Public Const PR_HOME_FAX_NUMBER As Integer = &H3A25001E
    Public Const PR_HOME_TELEPHONE_NUMBER As Integer = &H3A09001E
    Public Const PR_INITIALS As Integer = &H3A0A001E
    Public Const PR_ISDN_NUMBER As Integer = &H3A2D001E
    Public Const PR_LAST_MODIFICATION_TIME As Integer = &H30080040
    Public Const PR_MANAGER_NAME As Integer = &H3A4E001E
    Public Const PR_MESSAGE_CLASS As Integer = &H001A001E
    Public Const PR_MIDDLE_NAME As Integer = &H3A44001E
    Public Const PR_NICKNAME As Integer = &H3A4F001E
    Public Const PR_OFFICE_LOCATION As Integer = &H3A19001E
    Public Const PR_ORGANIZATIONAL_ID_NUMBER As Integer = &H3A10001E
    Public Const PR_OTHER_ADDRESS_CITY As Integer = &H3A5F001E
    Public Const PR_OTHER_ADDRESS_COUNTRY As Integer = &H3A60001E
    Public Const PR_OTHER_ADDRESS_POSTAL_CODE As Integer = &H3A61001E
    Public Const PR_OTHER_ADDRESS_POST_OFFICE_BOX As Integer = &H3A64001E
    Public Const PR_OTHER_ADDRESS_STATE_OR_PROVINCE As Integer = &H3A62001E
    Public Const PR_OTHER_ADDRESS_STREET As Integer = &H3A63001E
    Public Const PR_OTHER_TELEPHONE_NUMBER As Integer = &H3A1F001E
    Public Const PR_PAGER_TELEPHONE_NUMBER As Integer = &H3A21001E
    Public Const PR_PERSONAL_HOME_PAGE As Integer = &H3A50001E
    Public Const PR_POSTAL_ADDRESS As Integer = &H3A15001E
    Public Const PR_PRIMARY_TELEPHONE_NUMBER As Integer = &H3A1A001E
    Public Const PR_PROFESSION As Integer = &H3A46001E
    Public Const PR_RADIO_TELEPHONE_NUMBER As Integer = &H3A1D001E
    Public Const PR_REFERRED_BY_NAME As Integer = &H3A47001E
    Public Const PR_SPOUSE_NAME As Integer = &H3A48001E
    Public Const PR_SUBJECT As Integer = &H0037001E
    Public Const PR_TELEX_NUMBER As Integer = &H3A2C001E
    Public Const PR_TITLE As Integer = &H3A17001E
    Public Const PR_TTYTDD_PHONE_NUMBER As Integer = &H3A4B001E
    Public Const PR_WEDDING_ANNIVERSARY As Integer = &H3A410040

End Module
