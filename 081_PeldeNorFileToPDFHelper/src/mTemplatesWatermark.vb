' Turns an XML watermark template into an mSettings.sPDFWatermark value for SelectPdf output.
' LoadTemplateWatermark reads each tag and converts its text to the field's type. It then derives
' two objects from what it read: a PdfColor through GetFontColorObjectFromIndex and a font through
' GetFontObject. Both functions send errors to subGlobalErrorHandler and then return their type's
' default value.
Imports System.Xml
Imports SelectPdf

Public Module mTemplatesWatermark

    ''' <summary>
    ''' Each tag is taken from the first element of that exact name anywhere in the document, and a
    ''' missing tag leaves its field as created. TYPE is read as an integer and cast to
    ''' enWatermarkType with no range check. CONTENT is split on CR+LF pairs, so "A", CR, LF, "B"
    ''' gives two lines, but a lone LF does not split. SIZE and OPACITY go through CSng, which uses
    ''' the current culture's number format. COLOR is kept both as the raw index and as its
    ''' PdfColor. Font is built last, from FONT, BOLD and ITALIC or their initial values.
    ''' </summary>
    Public Function LoadTemplateWatermark(strTemplatePath As String) As mSettings.sPDFWatermark
10:     On Error GoTo PROC_ERR
20:
30:     Dim objXdoc As New XmlDocument
40:     Dim objNodeList As XmlNodeList
50:     Dim objNode As XmlNode
        ' The instance is created before the file check, so a missing template returns an instance
        ' whose Font was never built by GetFontObject.
        Dim objPDFWatermark As mSettings.sPDFWatermark

60:     objPDFWatermark = New mSettings.sPDFWatermark

70:     If My.Computer.FileSystem.FileExists(strTemplatePath) Then
            ' This is cleared before Load so that external DTDs or entities named in the template
            ' are not fetched.
            objXdoc.XmlResolver = Nothing
80:         objXdoc.Load(strTemplatePath)
90:
            'TYPE
100:        objNodeList = objXdoc.GetElementsByTagName("TYPE")
110:        If objNodeList IsNot Nothing Then
120:            If objNodeList.Count > 0 Then
130:                objNode = objNodeList.Item(0)
140:                objPDFWatermark.WatermarkType = CType(CInt(objNode.InnerText), mSettings.enWatermarkType)
150:            End If
160:        End If

            'IMAGE
170:        objNodeList = objXdoc.GetElementsByTagName("IMAGE")
180:        If objNodeList IsNot Nothing Then
190:            If objNodeList.Count > 0 Then
200:                objNode = objNodeList.Item(0)
210:                objPDFWatermark.WatermarkImagePath = objNode.InnerText
220:            End If
230:        End If

            'CONTENT
240:        objNodeList = objXdoc.GetElementsByTagName("CONTENT")
250:        If objNodeList IsNot Nothing Then
260:            If objNodeList.Count > 0 Then
270:                objNode = objNodeList.Item(0)
280:                objPDFWatermark.watermarkText = Split(objNode.InnerText, vbCrLf)
290:            End If
300:        End If

            'FONT
310:        objNodeList = objXdoc.GetElementsByTagName("FONT")
320:        If objNodeList IsNot Nothing Then
330:            If objNodeList.Count > 0 Then
340:                objNode = objNodeList.Item(0)
350:                objPDFWatermark.FontName = objNode.InnerText
360:            End If
370:        End If

            'BOLD
380:        objNodeList = objXdoc.GetElementsByTagName("BOLD")
390:        If objNodeList IsNot Nothing Then
400:            If objNodeList.Count > 0 Then
410:                objNode = objNodeList.Item(0)
420:                objPDFWatermark.blnBold = CBool(objNode.InnerText)
430:            End If
440:        End If

            'ITALIC
450:        objNodeList = objXdoc.GetElementsByTagName("ITALIC")
460:        If objNodeList IsNot Nothing Then
470:            If objNodeList.Count > 0 Then
480:                objNode = objNodeList.Item(0)
490:                objPDFWatermark.blnItalics = CBool(objNode.InnerText)
500:            End If
510:        End If

            'SIZE
520:        objNodeList = objXdoc.GetElementsByTagName("SIZE")
530:        If objNodeList IsNot Nothing Then
540:            If objNodeList.Count > 0 Then
550:                objNode = objNodeList.Item(0)
560:                objPDFWatermark.watermarkFontSize = CSng(objNode.InnerText)
570:            End If
580:        End If

            'COLOR
590:        objNodeList = objXdoc.GetElementsByTagName("COLOR")
600:        If objNodeList IsNot Nothing Then
610:            If objNodeList.Count > 0 Then
620:                objNode = objNodeList.Item(0)
630:                objPDFWatermark.intFontColor = CInt(objNode.InnerText)
640:                objPDFWatermark.watermarkFontColor = GetFontColorObjectFromIndex(objPDFWatermark.intFontColor)
650:            End If
660:        End If

            'OPACITY
740:        objNodeList = objXdoc.GetElementsByTagName("OPACITY")
750:        If objNodeList IsNot Nothing Then
760:            If objNodeList.Count > 0 Then
770:                objNode = objNodeList.Item(0)
780:                objPDFWatermark.watermarkFontOpacity = CSng(objNode.InnerText)
790:            End If
800:        End If

810:        objPDFWatermark.Font = GetFontObject(objPDFWatermark.FontName, objPDFWatermark.blnBold, objPDFWatermark.blnItalics)
830:    End If

        Return objPDFWatermark

' Erl reports the last numeric label passed, so a SIZE value that CSng cannot parse is reported at
' 560. The function then ends with no Return and yields the default sPDFWatermark.
PROC_ERR:
850:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "adxTicketForm.LoadTemplateWatermark")
    End Function

    ''' <summary>
    ''' Maps a color index from 0 to 13 to a fixed System.Drawing color and wraps that color in a
    ''' SelectPdf PdfColor.
    ''' </summary>
    Public Function GetFontColorObjectFromIndex(intFontColor As Integer) As SelectPdf.PdfColor
        On Error GoTo PROC_ERR

        ' Because the value starts at Black, any index outside 0 to 13, such as -1 or 14, still
        ' returns black.
        Dim objFontColor As Color = Color.Black

        'FONT COLOR
        'we compare cboFontColor.SelectedIndex to these numbers, not the text
        '0 - Black
        '1 - Blue
        '2 - Cyan
        '3 - DarkGray
        '4 - Gray
        '5 - Green
        '6 - LightGray
        '7 - Magenta
        '8 - Orange
        '9 - Pink
        '10 - Red
        '11 - White
        '12 - Yellow
        '13 - More

10:     Select Case intFontColor
            Case 0
20:             objFontColor = Color.Black
30:
            Case 1
40:             objFontColor = Color.Blue
50:
            Case 2
60:             objFontColor = Color.Cyan
70:
            Case 3
80:             objFontColor = Color.DarkGray
90:
            Case 4
100:            objFontColor = Color.Gray
110:
            Case 5
120:            objFontColor = Color.Green
130:
            Case 6
140:            objFontColor = Color.LightGray
150:
            Case 7
160:            objFontColor = Color.Magenta
170:
            Case 8
180:            objFontColor = Color.Orange
190:
            Case 9
200:            objFontColor = Color.Pink
210:
            Case 10
220:            objFontColor = Color.Red
230:
            Case 11
240:            objFontColor = Color.White
250:
            Case 12
260:            objFontColor = Color.Yellow
270:
            ' Index 13 also yields black, the same as index 0.
            Case 13
280:            objFontColor = Color.Black
290:
        End Select


        Return New PdfColor(objFontColor)

' On an error the function ends with no Return, so it gives the default PdfColor value.
PROC_ERR:
850:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "adxTicketForm.GetWatermarkFontColorObjectFromIndex")
    End Function
End Module
