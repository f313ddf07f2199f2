' Connects to Outlook through COM and caches the application in oua and its MAPI namespace in
' ounCurrNameSpace for other code to share. subGetOutlook must run before GetDefaultFolder can use
' the cached namespace. subKillOutlookObjects releases both objects and clears them.
Imports Microsoft.Office.Interop

Public Module mOutlookCode
    Public oua As Object = Nothing
    Public ounCurrNameSpace As Object = Nothing
    Public Const RECURRINGINST As String = "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}"

    Public intOutlookVersion As Integer = 0

    ''' <summary>
    ''' Attaches to a running Outlook first. It then tries version-specific ProgIDs from 17 down to
    ''' 9, then the version-independent ProgID, and finally early-bound creation; if every attempt
    ''' fails, subEnd is called. Under Resume Next, each failed attempt just leaves oua as Nothing
    ''' so the next one runs.
    ''' </summary>
    Public Sub subGetOutlook(Optional olDefaultFolder As Integer = 6)

        On Error Resume Next

        If oua Is Nothing Then
            oua = GetObject(, "Outlook.Application")
            If oua Is Nothing Then
                oua = CreateObject("Outlook.Application.17")
                If oua Is Nothing Then
                    oua = CreateObject("Outlook.Application.16")

                    If oua Is Nothing Then
                        oua = CreateObject("Outlook.Application.15")

                        If oua Is Nothing Then
                            oua = CreateObject("Outlook.Application.14")

                            If oua Is Nothing Then
                                oua = CreateObject("Outlook.Application.12")

                                If oua Is Nothing Then
                                    oua = CreateObject("Outlook.Application.11")

                                    If oua Is Nothing Then
                                        oua = CreateObject("Outlook.Application.10")

                                        If oua Is Nothing Then
                                            oua = CreateObject("Outlook.Application.9")

                                            If oua Is Nothing Then
                                                oua = CreateObject("Outlook.Application")
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If
            If oua Is Nothing Then
                On Error Resume Next
                oua = New Outlook.Application
            End If
            If oua Is Nothing Then
                subEnd()
            End If
        End If

        If Not oua Is Nothing Then
            ounCurrNameSpace = oua.GetNamespace("MAPI")
            ' With no active explorer, one is opened on the requested default folder if none
            ' exist. The first explorer is then activated so Outlook has a window.
            If oua.ActiveExplorer Is Nothing Then
                If oua.Explorers.Count = 0 Then
                    oua.Explorers.Add(GetDefaultFolder(olDefaultFolder))
                End If
                oua.Explorers.Item(1).Activate()
            End If

        End If

        Err.Clear()
    End Sub

    Public Sub subKillOutlookObjects()

        On Error Resume Next

        ' The namespace is released before the application object it was obtained from.
        ReleaseCOM(ounCurrNameSpace)
        ounCurrNameSpace = Nothing

        ReleaseCOM(oua)
        oua = Nothing


        Err.Clear()

    End Sub

    ''' <summary>
    ''' Uses the cached namespace when present, otherwise asks oua for MAPI. Errors are swallowed,
    ''' so a missing folder or a missing Outlook yields Nothing.
    ''' </summary>
    Public Function GetDefaultFolder(FolderType As Integer) As Object

        On Error GoTo L1

        Dim ofol As Object

        ofol = Nothing

        If Not (ounCurrNameSpace Is Nothing) Then
            On Error Resume Next
            ofol = ounCurrNameSpace.GetDefaultFolder(FolderType)

            Err.Clear()

        Else
            On Error Resume Next
            ofol = oua.GetNamespace("MAPI").GetDefaultFolder(FolderType)

            Err.Clear()

        End If
        GetDefaultFolder = ofol

        Exit Function

L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetDefaultFolder")

    End Function


    ''' <summary>
    ''' Returns the remaining COM reference count from Marshal.ReleaseComObject, or 0 when objCOM
    ''' was Nothing. Because the parameter is ByRef, the caller's variable is cleared.
    ''' </summary>
    Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer
        On Error Resume Next
        If Not objCOM Is Nothing Then ReleaseCOMObject = System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
        objCOM = Nothing
        Err.Clear()
        Exit Function
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookCode.ReleaseCOMObject")
    End Function

    Public Function ReleaseCOM(ByRef objCOM As Object, Optional blnGCCollect As Boolean = True) As Integer


        On Error GoTo L0

        On Error Resume Next

        If Not IsNothing(objCOM) Then

            ReleaseCOM = System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
            ' A collection runs after each release by default; passing False skips it when many
            ' objects are released in a row.
            If blnGCCollect Then
                GC.Collect()
            End If

        End If

        objCOM = Nothing


        Err.Clear()

        Exit Function
L0:

        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookCode.ReleaseCOM")

    End Function


End Module
