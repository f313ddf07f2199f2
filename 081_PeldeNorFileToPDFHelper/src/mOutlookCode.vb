' Manages one late-bound Outlook session held in module fields. subGetOutlook attaches to a
' running Outlook or starts one, caches its MAPI namespace and makes sure an explorer window is
' active. GetDefaultFolder reads folders through that namespace, and subKillOutlookObjects
' releases both references. ReleaseCOM and ReleaseCOMObject release a COM reference and clear the
' caller's variable through ByRef.
Imports System.Reflection
Imports System.Runtime.InteropServices

Public Module mOutlookCode

    Public Const RECURRINGINST = "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}"
    ''' <summary>
    ''' Declared without a type, so it is Object and every member call on it is resolved at run
    ''' time.
    ''' </summary>
    Public oua                  'As Outlook.Application
    Public ounCurrNameSpace     'As Namespace

    ''' <summary>
    ''' GetObject first reuses a running Outlook. Otherwise each version-specific ProgID is tried
    ''' from newest to oldest, then the version-independent one. Under Resume Next a failed
    ''' CreateObject leaves oua Nothing, so the next ProgID is tried, and if none succeeds subEnd
    ''' tears everything down. When Outlook has no active explorer, one is added for the requested
    ''' default folder if none exist, and the first explorer is activated.
    ''' </summary>
    Public Sub subGetOutlook(Optional ByVal olDefaultFolder As Integer = 6)
10:     On Error Resume Next                                       'ignore problems for now
20:     If oua Is Nothing Then
30:         oua = GetObject(, "Outlook.Application")
40:         If oua Is Nothing Then
50:             oua = CreateObject("Outlook.Application.17")
60:             If oua Is Nothing Then
70:                 oua = CreateObject("Outlook.Application.16")
80:                 If oua Is Nothing Then
90:                     oua = CreateObject("Outlook.Application.15")
100:                    If oua Is Nothing Then
110:                        oua = CreateObject("Outlook.Application.14")
120:                        If oua Is Nothing Then
130:                            oua = CreateObject("Outlook.Application.12")
140:                            If oua Is Nothing Then
150:                                oua = CreateObject("Outlook.Application.11")
160:                                If oua Is Nothing Then
170:                                    oua = CreateObject("Outlook.Application.10")
180:                                    If oua Is Nothing Then
190:                                        oua = CreateObject("Outlook.Application.9")
200:                                        If oua Is Nothing Then
210:                                            oua = CreateObject("Outlook.Application")
220:                                            If oua Is Nothing Then
230:                                            End If
240:                                        End If
250:                                    End If
260:                                End If
270:                            End If
280:                        End If
290:                    End If
300:                End If
310:            End If
320:        End If

330:        If oua Is Nothing Then
340:            Call subEnd()
350:        End If
360:    End If

370:    If Not oua Is Nothing Then
380:        ounCurrNameSpace = oua.GetNamespace("MAPI")
390:    End If
400:    If oua.ActiveExplorer Is Nothing Then
410:        If oua.Explorers.Count = 0 Then
420:            oua.Explorers.Add(GetDefaultFolder(olDefaultFolder))
430:        End If
440:        oua.Explorers.Item(1).Activate()
450:    End If

460:    Err.Clear()                               'clear error object
    End Sub
    ''' <summary>
    ''' Releases the namespace before the application it came from; each ReleaseCOM call also forces
    ''' a garbage collection.
    ''' </summary>
    Public Sub subKillOutlookObjects()
10:     On Error Resume Next
40:     ReleaseCOM(ounCurrNameSpace, True)
50:     ounCurrNameSpace = Nothing
20:     ReleaseCOM(oua, True)
30:     oua = Nothing
60:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Returns Nothing when the folder cannot be read, because errors are swallowed and CurrFolder
    ''' keeps its initial value. Without a cached namespace it asks oua for one on each call and
    ''' does not store it.
    ''' </summary>
    Public Function GetDefaultFolder(FolderType As Integer)
10:     On Error GoTo ErrHandler
20:     Dim CurrFolder As Object = Nothing

60:     If Not ounCurrNameSpace Is Nothing Then
70:         On Error Resume Next
80:         CurrFolder = ounCurrNameSpace.GetDefaultFolder(FolderType)
90:         Err.Clear()
100:    Else
110:        On Error Resume Next
120:        CurrFolder = oua.GetNamespace("MAPI").GetDefaultFolder(FolderType)
130:        Err.Clear()
140:    End If
150:    Return CurrFolder

ErrHandler:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetDefaultFolder")
    End Function

    ''' <summary>
    ''' Returns the count left by Marshal.ReleaseComObject, or 0 when objCOM is already Nothing;
    ''' unlike ReleaseCOM it never calls GC.Collect.
    ''' </summary>
    Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer
        On Error Resume Next
20:     If Not objCOM Is Nothing Then
30:         ReleaseCOMObject = Marshal.ReleaseComObject(objCOM)
40:     End If
50:     objCOM = Nothing
        Err.Clear()
60:     Exit Function
    End Function

    ''' <summary>
    ''' Returns the remaining reference count, or 0 for Nothing. Because of Resume Next, the
    ''' caller's variable is cleared even if the release fails.
    ''' </summary>
    Public Function ReleaseCOM(ByRef objCOM As Object, _
                        Optional ByVal blnGCCollect As Boolean = True) As Integer
    'PURPOSE: Releases an object and sets it equal to nothing; enabling the garbage
    '               collector to dispose of the object
10:     On Error GoTo ErrHandler
20:     On Error Resume Next
40:     If Not IsNothing(objCOM) Then
50:         ReleaseCOM = Marshal.ReleaseComObject(objCOM)
60:         If blnGCCollect = True Then GC.Collect()
70:     End If
80:     objCOM = Nothing
90:     Err.Clear()
100:    Exit Function

ErrHandler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookCode.ReleaseCOM")
    End Function
End Module
