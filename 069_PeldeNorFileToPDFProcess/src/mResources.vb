' Returns text stored in the project's resources for a resource ID given in any letter case. Only
' the ID LANG is mapped, to the LANG.DEO2 resource, and any other ID yields an empty string.
Option Explicit On
Option Infer Off

Imports PeldeNor.FileToPDFHelper

Public Module mResources
    '********************************************************************************************************************************************
    ' Descending functions:
    '   - ExtractResourceTextContent
    '********************************************************************************************************************************************
    Public Function ExtractResourceTextContent(strRescID As String) As String
        ' 10: Get text from a resource file based on the resource ID sent.
        ExtractResourceTextContent = ""
        ' 20:
        On Error GoTo ExtractResourceTextContent_Error
        ' 30:
        Select Case UCase(strRescID)
            Case "LANG"
                ' 40:
                ExtractResourceTextContent = My.Resources.LANG.DEO2.ToString
                ' 50:
        End Select

        ' 60:
        Exit Function

' The result is set to an empty string before anything else, so a failure while reading the
' resource leaves empty text as the return value once the handler has reported it.
ExtractResourceTextContent_Error:
        ' 80:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mResources.ExtractResourceTextContent")
    End Function


End Module
