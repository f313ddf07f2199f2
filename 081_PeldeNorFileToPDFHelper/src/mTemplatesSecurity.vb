''' <summary>
''' Reads PDF security options from an XML template into an mSettings.sPDFSecurity value: an
''' open-password switch and its text, a permissions-password switch and its text, and seven
''' permission flags such as printing and copying. The one function loads the document, looks up
''' each tag by name and copies the first match's text into the matching field, converting the
''' switches and flags with CBool. A tag that is not present leaves its field as the new instance
''' set it, and any failure passes control to subGlobalErrorHandler.
''' </summary>
Public Module mTemplatesSecurity

    ''' <summary>
    ''' GetElementsByTagName matches the exact, case-sensitive name at any depth, so only the first
    ''' such element in the file counts; with two PRINTING elements, the second is ignored. A
    ''' missing tag gives an empty list, so the Count test is what skips it. Flag text must convert
    ''' with CBool, such as "True", "False" or a number where 0 is False. Any other text raises an
    ''' error, which stops parsing at that tag.
    ''' </summary>
    Public Function LoadTemplateSecurity(strTemplatePath As String) As mSettings.sPDFSecurity
10:     On Error GoTo PROC_ERR
20:
30:     Dim objXdoc As New Xml.XmlDocument
40:     Dim objNodeList As Xml.XmlNodeList
50:     Dim objNode As Xml.XmlNode
        ' The instance is created before the file check, so a missing template still returns a
        ' fresh instance rather than nothing.
        Dim objPDFSecurity As mSettings.sPDFSecurity

60:     objPDFSecurity = New mSettings.sPDFSecurity

70:     If My.Computer.FileSystem.FileExists(strTemplatePath) Then
            ' This is set before Load so the parser resolves no external resources, such as DTDs
            ' or entities, that the template refers to.
            objXdoc.XmlResolver = Nothing
80:         objXdoc.Load(strTemplatePath)
90:
            'ENABLEREADPASSWORD
100:        objNodeList = objXdoc.GetElementsByTagName("ENABLEREADPASSWORD")
110:        If objNodeList IsNot Nothing Then
120:            If objNodeList.Count > 0 Then
130:                objNode = objNodeList.Item(0)
140:                objPDFSecurity.blnOpenPassword = CBool(objNode.InnerText)
150:            End If
160:        End If

            'READPASSWORD
170:        objNodeList = objXdoc.GetElementsByTagName("READPASSWORD")
180:        If objNodeList IsNot Nothing Then
190:            If objNodeList.Count > 0 Then
200:                objNode = objNodeList.Item(0)
210:                objPDFSecurity.strOpenPassword = objNode.InnerText
220:            End If
230:        End If

            'ENABLERESTRICTION
240:        objNodeList = objXdoc.GetElementsByTagName("ENABLERESTRICTION")
250:        If objNodeList IsNot Nothing Then
260:            If objNodeList.Count > 0 Then
270:                objNode = objNodeList.Item(0)
280:                objPDFSecurity.blnPermissionsPassword = CBool(objNode.InnerText)
290:            End If
300:        End If

            'EDITPASSWORD
310:        objNodeList = objXdoc.GetElementsByTagName("EDITPASSWORD")
320:        If objNodeList IsNot Nothing Then
330:            If objNodeList.Count > 0 Then
340:                objNode = objNodeList.Item(0)
350:                objPDFSecurity.strPermissionsPassword = objNode.InnerText
360:            End If
370:        End If

            'PRINTING
380:        objNodeList = objXdoc.GetElementsByTagName("PRINTING")
390:        If objNodeList IsNot Nothing Then
400:            If objNodeList.Count > 0 Then
410:                objNode = objNodeList.Item(0)
420:                objPDFSecurity.blnAllowPrinting = CBool(objNode.InnerText)
430:            End If
440:        End If

            'CHANGES
450:        objNodeList = objXdoc.GetElementsByTagName("CHANGES")
460:        If objNodeList IsNot Nothing Then
470:            If objNodeList.Count > 0 Then
480:                objNode = objNodeList.Item(0)
490:                objPDFSecurity.blnAllowChanges = CBool(objNode.InnerText)
500:            End If
510:        End If

            'COPYING
520:        objNodeList = objXdoc.GetElementsByTagName("COPYING")
530:        If objNodeList IsNot Nothing Then
540:            If objNodeList.Count > 0 Then
550:                objNode = objNodeList.Item(0)
560:                objPDFSecurity.blnAllowCopy = CBool(objNode.InnerText)
570:            End If
580:        End If

            'ANNOTATIONS
590:        objNodeList = objXdoc.GetElementsByTagName("ANNOTATIONS")
600:        If objNodeList IsNot Nothing Then
610:            If objNodeList.Count > 0 Then
620:                objNode = objNodeList.Item(0)
630:                objPDFSecurity.blnAllowAnnotation = CBool(objNode.InnerText)
640:            End If
650:        End If

            'ASSEMBLY
660:        objNodeList = objXdoc.GetElementsByTagName("ASSEMBLY")
670:        If objNodeList IsNot Nothing Then
680:            If objNodeList.Count > 0 Then
690:                objNode = objNodeList.Item(0)
700:                objPDFSecurity.blnAllowAssembly = CBool(objNode.InnerText)
710:            End If
720:        End If

            'ACCESSIBILITY
730:        objNodeList = objXdoc.GetElementsByTagName("ACCESSIBILITY")
740:        If objNodeList IsNot Nothing Then
750:            If objNodeList.Count > 0 Then
760:                objNode = objNodeList.Item(0)
770:                objPDFSecurity.blnAllowAccessibility = CBool(objNode.InnerText)
780:            End If
790:        End If

            'FORMS
800:        objNodeList = objXdoc.GetElementsByTagName("FORMS")
810:        If objNodeList IsNot Nothing Then
820:            If objNodeList.Count > 0 Then
830:                objNode = objNodeList.Item(0)
840:                objPDFSecurity.blnAllowFormFilling = CBool(objNode.InnerText)
850:            End If
860:        End If

880:    End If

        ' The function gets here both when the template was parsed and when the file did not
        ' exist.
        Return objPDFSecurity

' After the handler runs, the function ends with no Return. The caller then gets the default value
' of sPDFSecurity, not the fields read before the failure.
PROC_ERR:
900:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "adxTicketForm.LoadTemplateSecurity")
    End Function
End Module
