Option Explicit On 
Imports Microsoft.Win32
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Reflection

Public Module mFunctions
    ''' <summary>
    ''' Returns False only when the year is 1899, 2001, 1 or 4501; every other year gives True. A
    ''' default Date (year 1) is therefore rejected.
    ''' </summary>
    Public Function IsValidDate(ByVal dtDate As Date) As Boolean
        '*****************************************************************************
        'Procedure:    IsValidDate (Function)
        'Purpose  :    Returns False if the year of the date is '99 or '01 (OPUS default dates)
        'Inputs   :    ByVal dtDate As Date
        'Outputs  :    Boolean
        '******************************************************************************
        'Date: 02/Jan/11
        '------------------------------------------------------------------------------
        On Error GoTo L0

        ' Start as True so that any year not listed in the Select Case passes.
        IsValidDate = True
        Select Case Year(dtDate)
            Case 1899, 2001, 1, 4501
                IsValidDate = False
        End Select

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileHandling.IsValidDate")
    End Function
    ''' <summary>
    ''' Writes under HKEY_CURRENT_USER\Software\PeldeNor\&lt;APP_CODE&gt;[\strSection]. On Error
    ''' Resume Next swallows any failure, so callers cannot tell whether the write happened.
    ''' </summary>
    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)
        '*****************************************************************************
        'Procedure:    WriteSettingToRegistry (Sub)
        'Purpose  :    Write Settings to the Registry
        'Inputs   :    .
        'Outputs  :    Nothing
        '******************************************************************************
        'Date: 02/Jan/11
        '------------------------------------------------------------------------------
        On Error Resume Next

        Dim strParentKey As String

        ' An empty section writes directly under the application key. For example, section "Paths"
        ' gives "Software\PeldeNor\AEV\Paths".
        If strSection = "" Then
            strParentKey = "Software\PeldeNor\" & APP_CODE
        Else
            strParentKey = "Software\PeldeNor\" & APP_CODE & "\" & strSection
        End If

        WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strParentKey, strFieldName, strValue)

        ' Clears any error left behind by Resume Next so it does not stay in Err after returning.
        Err.Clear()
        Exit Sub

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "WriteSettingToRegistry")
    End Sub
    ''' <summary>
    ''' Reads from the same key layout that WriteSettingToRegistry uses, so the same section and
    ''' field names must be passed to both.
    ''' </summary>
    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String _
                                            , Optional ByVal byDefaultVal As String = "") As String
        '*****************************************************************************
        'Procedure:    ReadSettingFromRegistry (Function)
        'Purpose  :    .
        'Inputs   :    .
        'Outputs  :    .
        '******************************************************************************
        'Date: 02/Jan/11
        '------------------------------------------------------------------------------
        On Error GoTo L0

        Dim strValue As String
        Dim strParentKey As String

        If strSection = "" Then
            strParentKey = "Software\PeldeNor\" & APP_CODE
        Else
            strParentKey = "Software\PeldeNor\" & APP_CODE & "\" & strSection
        End If

        strValue = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strParentKey, strFieldName, "")
        ' A missing value and a stored empty string both return byDefaultVal, so an empty setting
        ' cannot be read back as empty.
        If strValue = "" Then strValue = byDefaultVal

        Err.Clear()
        ReadSettingFromRegistry = strValue
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ReadSettingFromRegistry")
    End Function
    ''' <summary>
    ''' Reads LastISO19005-1 from the Office FixedFormat key for intOutlookVersion. A missing or
    ''' non-numeric value yields 0.
    ''' </summary>
    Public Function GetLastISO19005Setting() As Integer
        '*****************************************************************************
        'Procedure:    GetLastISO19005Setting()
        'Purpose  :
        'Inputs   :    none
        'Outputs  :    integer
        ''1 or 2 if .pdfa option for the selected version of Outlook was selected
        ''0              if .pdf was selected
        ''              - in which case a Default pdfa file will be generated
        '******************************************************************************
        '           It gets the registry setting for the last ISO19005-1 saved
        '           to Word to determine if a file should be printed to
        '           note: earlier versions of Outlook created ISO19005-1 headers by default
        'Date: 02/Jan/11
        '------------------------------------------------------------------------------
        On Error GoTo L0

        Dim strValue As String
        Dim strVersion As String
        Dim strParentKey As String
        Dim intISODocType As Integer

        ' intOutlookVersion must be set first. For example, 16 gives "16.0", and the default 0
        ' gives "0.0".
        strVersion = CStr(intOutlookVersion) & ".0"
        strParentKey = "Software\Microsoft\Office\" & strVersion & "\Common\FixedFormat"
        ' fNZ turns an empty or non-numeric registry value into 0 before it is assigned to the
        ' Integer.
        intISODocType = fNZ(ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strParentKey, "LastISO19005-1", ""), VariantType.Integer)

        Return intISODocType

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetLastISO19005Setting")
    End Function
    ''' <summary>
    ''' Writes the same Office key and value name that GetLastISO19005Setting reads, so both depend
    ''' on the same intOutlookVersion.
    ''' </summary>
    Public Sub SetLastISO19005Setting(ByVal intValue As Integer)
        '*****************************************************************************
        'Sub      :    SetLastISO19005Setting()
        'Purpose  :    Sets last ISO19005 setting
        'Inputs   :    intValue As Integer
        'Outputs  :    none
        '******************************************************************************
        'It gets the registry setting for the last ISO19005-1 saved to Word
        'to determine if a file should be printed to
        'Date: 02/Jan/11
        '------------------------------------------------------------------------------

        On Error GoTo L0

        Dim strVersion As String
        Dim strParentKey As String

        strVersion = CStr(intOutlookVersion) & ".0"
        strParentKey = "Software\Microsoft\Office\" & strVersion & "\Common\FixedFormat"
        Call WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strParentKey, "LastISO19005-1", intValue)

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SetLastISO19005Setting")
    End Sub
    ''' <summary>
    ''' Rnd() is in [0, 1), so the result runs from Lowerbound to Upperbound - 1. For example, (1,
    ''' 6) gives 1 to 5 and never 6. Randomize() reseeds from the timer on every call.
    ''' </summary>
    Public Function GetRandom(ByVal Lowerbound As Integer, ByVal Upperbound As Integer)
        '*****************************************************************************/
        'Procedure:    GetRandom (Function)
        'Purpose  :    Gets a number which lies between Lowerbound and Upperbound
        'Inputs   :    ByVal Lowerbound As Integer, ByVal Upperbound As Integer
        'Outputs  :    Integer
        '******************************************************************************

        Randomize()
        GetRandom = Int((Upperbound - Lowerbound) * Rnd() + Lowerbound) ' Random number generation

    End Function
    Public Function fileVersionLong() As Long
        fileVersionLong = CLng(Replace(fncAppVersion(), ".", ""))
    End Function
    Public Function fncAppVersion() As String
        fncAppVersion = String.Format("{0}", My.Application.Info.Version.ToString)
    End Function
    Public Function fileVersion() As String
        fileVersion = String.Format("Version {0}", My.Application.Info.Version.ToString)
    End Function
    ''' <summary>
    ''' Maps DBNull or unusable input to a per-type default: "" for Char/String, 0 for the numeric
    ''' kinds, an empty Date, and False for Boolean. The default data type Char means string
    ''' handling. A type with no matching Case returns Nothing.
    ''' </summary>
    Public Function fNZ(ByVal varValue As Object _
                , Optional intDataType As Microsoft.VisualBasic.VariantType = VariantType.Char) As Object
        'Full NZ function from MSDN with some optimization
        'Assumption: No Data Type
        'Date:      01/Jan/11
        '----------------------------------------------------------------------------
        On Error GoTo L0

        Select Case intDataType
            Case VariantType.Char, VariantType.String
                If IsDBNull(varValue) Then
                    fNZ = ""
                Else
                    fNZ = CStr(varValue)
                End If
            Case VariantType.Integer, VariantType.Long, VariantType.Currency, VariantType.Decimal _
                , VariantType.Double, VariantType.Byte, VariantType.Short
                If IsDBNull(varValue) Then
                    fNZ = 0
                Else
                    ' A numeric value is returned unchanged in its original type, for example the
                    ' string "12", so the caller's assignment performs the conversion.
                    If Not IsNumeric(varValue) Then varValue = 0
                    fNZ = varValue
                End If
            Case VariantType.Date
                Dim dtValue As Date
                If IsDBNull(varValue) Then
                    ' dtValue is never assigned, so it is the default Date (year 1), which
                    ' IsValidDate rejects.
                    fNZ = dtValue
                Else
                    If IsDate(varValue) Then
                        fNZ = CDate(varValue)
                    Else
                        ' Text that IsDate does not recognise is passed to GetCuluturedDate.
                        fNZ = GetCuluturedDate(CStr(varValue))
                    End If
                End If
            Case VariantType.Boolean
                If IsDBNull(varValue) Then
                    fNZ = False
                Else
                    ' Resume Next here makes a failed CBool fall through to False instead of
                    ' jumping to L0.
                    On Error Resume Next
                    fNZ = CBool(varValue)
                    If err.Number <> 0 Then
                        err.Clear()
                        fNZ = False
                    End If
                End If
        End Select

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DB.NullSafeValue")
    End Function
    ''' <summary>
    ''' Shows the Popup Menu beneath a button
    ''' </summary>
    ''' <param name="mnu">The ContextMenuStrip object that should pop up</param>
    ''' <param name="btn">The Button next to which the menu should pop up </param>
    ''' <remarks>Date: 06/May/12</remarks>
    Public Sub ShowPopUpMenuButton(ByVal mnu As ContextMenuStrip,
                                ByVal btn As Button)
        'Date: 06/May/12
        '-----------------------------------------------------------
        On Error GoTo L0

        'Show the context menu
        mnu.Show(btn.PointToScreen(New System.Drawing.Point(0, btn.Height)))

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGenericFunctions.ShowPopUpMenuButton")
    End Sub
    ''' <summary>
    ''' Shows the Popup Menu at a toolstrip button
    ''' </summary>
    ''' <param name="mnu">The ContextMenuStrip object that should pop up</param>
    ''' <param name="ts">The Toolstrip on which the Toolbar button resides</param>
    ''' <param name="btn">The Toolbar Button next to which the menu should pop up </param>
    ''' <remarks></remarks>
    Public Sub ShowPopUpMenuButton2(ByVal mnu As ContextMenuStrip,
                                    ByVal ts As ToolStrip,
                                    ByVal btn As ToolStripButton)
        'Date: 06/May/12
        '-----------------------------------------------------------
        On Error GoTo L0

        'Show the context menu
        mnu.Show(ts.PointToScreen(btn.Bounds.Location))

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGenericFunctions.ShowPopUpMenuButton")
    End Sub

End Module
