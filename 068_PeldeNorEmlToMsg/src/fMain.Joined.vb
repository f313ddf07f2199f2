Imports System.IO

''' <summary>
''' Members of EML to MSG Converter's main form that it calls and that were found nowhere in it:
''' the subject shown in the list and the preview with inline images.
''' </summary>
Partial Public Class fMain

    ''' <summary>
    ''' Trims the subject and turns a blank one into "[No Subject]".
    ''' </summary>
    Private Function GetSubject(strSubject) As String
10:         On Error GoTo ErrorHandler

20:         Dim pSubject As String = Trim(CStr(strSubject))

30:         If pSubject = "" Then
40:             pSubject = "[No Subject]"
50:
        End If

60:         GetSubject = pSubject
        Exit Function

ErrorHandler:
80:         subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.GetSubject")
    End Function


    ''' <summary>
    ''' The HTML of a message whose inline images are attachments: each "cid:" reference is pointed
    ''' at the attachment saved in the program's temp folder, so the preview shows the pictures.
    ''' </summary>
    Private Function getPreviewEmailHtml(objEmail As Object) As String
10:     On Error GoTo L0
20:     Dim strHtml As String = objEmail.HTMLBody
30:     If strHtml = "" Then strHtml = "<pre>" & System.Net.WebUtility.HtmlEncode(CStr(objEmail.Body)) & "</pre>"
40:     Dim strFolder As String = GetTempFile(GenerateRandomString(8))
50:     Directory.CreateDirectory(strFolder)
60:     For Each objAttachment In objEmail.Attachments
70:         Dim strCid As String = CStr(objAttachment.Fields(&H3712001E))
80:         If strCid <> "" Then
90:             Dim strFile As String = Path.Combine(strFolder, GetValidWindowsFileName(objAttachment.FileName))
100:            objAttachment.SaveAsFile(strFile)
110:            strHtml = Replace(strHtml, "cid:" & strCid, New Uri(strFile).AbsoluteUri, , , CompareMethod.Text)
120:        End If
130:    Next
140:    Return strHtml
L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.getPreviewEmailHtml")
160:    Return ""
    End Function

    ''' <summary>
    ''' The layout buttons name their image by key in an image list; Mono cannot draw a radio
    ''' button's image from a list, so each is given its image itself.
    ''' </summary>
    Private Sub fMain_LoadImageKeys(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each objButton As ButtonBase In {cbVertical, cbHorizontal}
            Dim objImage As Image = objButton.ImageList.Images(objButton.ImageKey)
            objButton.ImageList = Nothing
            objButton.Image = objImage
        Next
    End Sub
End Class
