Imports PeldeNor.PdfToPdfa.mErrorHandling

''' <summary>
''' Holds one shared Outlook session for the program. The objects are late-bound As Object so the
''' same calls work with whichever Outlook version is installed.
''' </summary>
Public Module mOutlookCode

    'Globals
    Public oua As Object = Nothing
    Public ounCurrNameSpace As Object = Nothing
    Public intOutlookVersion As Integer = Nothing

    Public Const RECURRINGINST As String = "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}"

    ''' <summary>
    ''' Reuses oua when it is already set. Otherwise it attaches to a running Outlook first and only
    ''' then creates one. Every step runs under On Error Resume Next, so nothing is raised and
    ''' callers must test oua for Nothing afterwards. If no Outlook can be obtained, subEnd clears
    ''' the program's shared state. After connecting, an explorer is activated, and one is added on
    ''' the default folder when none is open.
    ''' </summary>
    Public Sub subGetOutlook(Optional ByVal olDefaultFolder As Integer = 6)

10:     On Error Resume Next

20:     If oua Is Nothing Then

            'Get the active Outlook Application
30:         oua = GetObject(, "Outlook.Application")

40:         If oua Is Nothing Then

                'Loop thru some version numbers to find what's on their computer
                'Start with the highest version, so if they have two versions of Outlook, we don't get the other one..
                'UPDATE THE #VersionNumber's whenever you release a version that's different from the previous one.
50:             oua = CreateObject("Outlook.Application.17")                    'Outlook 2019

60:             If oua Is Nothing Then
70:                 oua = CreateObject("Outlook.Application.16")                'Outlook 2016, 2013
80:                 If oua Is Nothing Then
90:                     oua = CreateObject("Outlook.Application.15")            'Outlook 2016, 2013
100:                    If oua Is Nothing Then
110:                        oua = CreateObject("Outlook.Application.14")        'Outlook 2010
120:                        If oua Is Nothing Then
130:                            oua = CreateObject("Outlook.Application.12")    'Outlook 2007
140:                            If oua Is Nothing Then
150:                                oua = CreateObject("Outlook.Application.11")    'Outlook 2003
160:                                If oua Is Nothing Then
170:                                    oua = CreateObject("Outlook.Application.10")    'Outlook XP (2002)
180:                                    If oua Is Nothing Then
190:                                        oua = CreateObject("Outlook.Application.9")     'Outlook 2000
200:                                        If oua Is Nothing Then
210:                                            oua = CreateObject("Outlook.Application")   'Last Resort, will open an unversioned version of Outlook for you
220:                                            If oua Is Nothing Then
230:                                                'Still no Outlook, the interop class is tried below
240:                                            End If
250:                                        End If
260:                                    End If
270:                                End If
280:                            End If
290:                        End If
300:                    End If
310:                End If
320:            End If
            End If

330:        If oua Is Nothing Then
340:            On Error Resume Next
350:            oua = New Microsoft.Office.Interop.Outlook.Application()
360:        End If

370:        If oua Is Nothing Then
380:            mSettings.subEnd()
390:        End If

400:    End If

410:    If Not oua Is Nothing Then
420:        ounCurrNameSpace = oua.GetNamespace("MAPI")
            ' Read from the active explorer
440:        If oua.ActiveExplorer Is Nothing Then
                ' If there is no active explorer (default folder) then open
                ' one. We'll read from this.
450:            If oua.Explorers.Count = 0 Then
460:                oua.Explorers.Add(GetDefaultFolder(olDefaultFolder))
470:            End If
480:            oua.Explorers.Item(1).Activate()
490:        End If
430:    End If

500:    Err.Clear()

    End Sub
    'If you want to get other default folder from Outlook use this particular function, just pass the predefined integer.
    Public Sub subKillOutlookObjects()

10:     On Error Resume Next

40:     ReleaseCOM(ounCurrNameSpace)
50:     ounCurrNameSpace = Nothing

20:     ReleaseCOM(oua)
30:     oua = Nothing

60:     Err.Clear()

    End Sub
    ''' <summary>
    ''' Prefers the cached MAPI namespace and falls back to asking oua for it. Lookup errors are
    ''' suppressed, so an unknown folder type or a missing session returns Nothing.
    ''' </summary>
    Public Function GetDefaultFolder(ByVal FolderType As Integer) As Object

        'Description: This function gets a specified default folder
        'Parameters:
        '   FolderType (Integer) - a number for some of the different Outlook folder lists
        'Returns:
        '   Object - a reference to an Outlook Folder object

10:     On Error GoTo PROC_ERR

20:     Dim ounDefaultFolder As Object = Nothing

60:     If Not ounCurrNameSpace Is Nothing Then
70:         On Error Resume Next
80:         ounDefaultFolder = ounCurrNameSpace.GetDefaultFolder(FolderType)
90:         Err.Clear()
100:    Else
110:        On Error Resume Next
120:        ounDefaultFolder = oua.GetNamespace("MAPI").GetDefaultFolder(FolderType)
130:        Err.Clear()
140:    End If

150:    Return ounDefaultFolder

160:    Exit Function

PROC_ERR:
170:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetDefaultFolder")
    End Function
    ''' <summary>
    ''' Returns the remaining wrapper reference count from ReleaseComObject, or 0 when Nothing is
    ''' passed. objCOM is ByRef and is always set to Nothing, which clears the caller's variable.
    ''' </summary>
    Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer

        On Error Resume Next

20:     If Not objCOM Is Nothing Then
30:         ReleaseCOMObject = Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
40:     End If
50:     objCOM = Nothing
        Err.Clear()

60:     Exit Function

PROC_ERR:
70:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookCode.ReleaseCOMObject")
    End Function
    ''' <summary>
    ''' Same as ReleaseCOMObject, but by default it runs a full GC.Collect after each release. Pass
    ''' False when releasing several objects in a row to avoid repeated collections.
    ''' </summary>
    Public Function ReleaseCOM(ByRef objCOM As Object, Optional ByVal blnGCCollect As Boolean = True) As Integer

10:     On Error GoTo PROC_ERR

20:     On Error Resume Next

40:     If Not IsNothing(objCOM) Then
50:         ReleaseCOM = Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)

60:         If blnGCCollect = True Then GC.Collect()
70:     End If

80:     objCOM = Nothing

90:     Err.Clear()
100:    Exit Function

PROC_ERR:
110:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookCode.ReleaseCOM")

    End Function

End Module
