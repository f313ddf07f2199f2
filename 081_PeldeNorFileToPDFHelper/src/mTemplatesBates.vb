' Loads a Bates-numbering template from an XML file into an sPDFBates structure. The template name
' is the file name without its extension. Each field comes from the first element with a given tag
' (DIGITS, START, PREFIX, SUFFIX, FONT, SIZE, COLOR, PLACEMENT), wherever it sits in the document.
' A missing tag leaves its field at the default. Numeric text is converted implicitly, and the
' COLOR index is also resolved to a PdfColor through GetFontColorObjectFromIndex.
Imports System.IO.IsolatedStorage
Imports System.XML
Imports SelectPdf

Public Module mTemplatesBates
    ''' <summary>
    ''' A path that does not exist returns an empty structure without an error. Text that cannot
    ''' convert, such as "abc" in DIGITS, jumps to the handler.
    ''' </summary>
    Public Function LoadTemplateBates(strTemplatePath As String) As sPDFBates
10:     On Error GoTo errHandler

30:     Dim oXMLFile As New XmlDocument
        Dim colNodes As XmlNodeList
        Dim sNode As XmlNode
60:     Dim tReturn As New sPDFBates

70:     If My.Computer.FileSystem.FileExists(strTemplatePath) Then
80:         oXMLFile.Load(strTemplatePath)

100:        tReturn.BatesTemplateName = GetFileNameWithoutExtension(strTemplatePath)

            ' GetElementsByTagName matches tag names case-sensitively, so <digits> would be
            ' ignored. For PLACEMENT, "4" converts to BottomCenter because the enum counts from
            ' TopLeft = 0. For example, DIGITS "6" with PREFIX "ABC" gives batesDigits 6 and
            ' batesPrefix "ABC".
            With tReturn
110:            colNodes = oXMLFile.GetElementsByTagName("DIGITS")
120:            If Not (colNodes Is Nothing) Then
130:                If colNodes.Count > 0 Then
140:                    sNode = colNodes.Item(0)
150:                    .batesDigits = sNode.InnerText
                    End If
                End If

180:            colNodes = oXMLFile.GetElementsByTagName("START")
190:            If Not (colNodes Is Nothing) Then
200:                If colNodes.Count > 0 Then
210:                    sNode = colNodes.Item(0)
220:                    .batesStartAt = sNode.InnerText
                    End If
                End If

250:            colNodes = oXMLFile.GetElementsByTagName("PREFIX")
260:            If Not (colNodes Is Nothing) Then
270:                If colNodes.Count > 0 Then
280:                    sNode = colNodes.Item(0)
290:                    .batesPrefix = sNode.InnerText
                    End If
                End If

320:            colNodes = oXMLFile.GetElementsByTagName("SUFFIX")
330:            If Not (colNodes Is Nothing) Then
340:                If colNodes.Count > 0 Then
350:                    sNode = colNodes.Item(0)
360:                    .batesSuffix = sNode.InnerText
                    End If
                End If

390:            colNodes = oXMLFile.GetElementsByTagName("FONT")
400:            If Not (colNodes Is Nothing) Then
410:                If colNodes.Count > 0 Then
420:                    sNode = colNodes.Item(0)
430:                    .FontName = sNode.InnerText
                    End If
                End If

460:            colNodes = oXMLFile.GetElementsByTagName("SIZE")
470:            If Not (colNodes Is Nothing) Then
480:                If colNodes.Count > 0 Then
490:                    sNode = colNodes.Item(0)
500:                    .batesFontSize = sNode.InnerText
                    End If
                End If


530:            colNodes = oXMLFile.GetElementsByTagName("COLOR")
540:            If Not (colNodes Is Nothing) Then
550:                If colNodes.Count > 0 Then
560:                    sNode = colNodes.Item(0)
570:                    .intFontColor = sNode.InnerText
580:                    .batesFontColor = GetFontColorObjectFromIndex(.intFontColor)
                    End If
                End If
610:            colNodes = oXMLFile.GetElementsByTagName("PLACEMENT")
620:            If Not (colNodes Is Nothing) Then
630:                If colNodes.Count > 0 Then
640:                    sNode = colNodes.Item(0)
650:                    .batesPlacement = CSng(sNode.InnerText)
                    End If
                End If
            End With
        End If

700:    Return tReturn

' The function returns a default sPDFBates, and any fields already read into tReturn are lost.
errHandler:
720:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "adxTicketForm.LoadTemplateWatermark")
    End Function

End Module
