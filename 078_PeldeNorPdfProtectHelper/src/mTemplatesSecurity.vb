' Reads a security profile stored as XML into an sPDFSecurity structure, one tag per field. Each
' field takes the text of the first element with the matching tag name anywhere in the document. A
' missing tag or a missing file leaves fields at their defaults. Flag tags pass through CBool, so
' their text must convert, and any failure ends in the shared error handler.
Imports System.Xml
Public Module mTemplatesSecurity

    ''' <summary>
    ''' Returns a default structure, with all flags False and passwords Nothing, when the path does
    ''' not exist. The result is assigned only at the final Return. So when an exception occurs,
    ''' such as unreadable XML or CBool failing on text like "yes", control goes to L0 and the
    ''' function returns the default structure, discarding any fields already read.
    ''' </summary>
    Public Function LoadTemplateSecurity(strTemplatePath As String) As mSecurityWatermark.sPDFSecurity
        ' error handler
        On Error GoTo L0

        Dim TemplatesSecurity As New mSecurityWatermark.sPDFSecurity()
        Dim XMLDoc As New XmlDocument()
        Dim XMLElements As XmlNodeList
        Dim XMLElement As XmlNode

        ' With no resolver, Load does not fetch external DTDs or entities that the profile file
        ' refers to.
        XMLDoc.XmlResolver = Nothing

        If (My.Computer.FileSystem.FileExists(strTemplatePath) = True) Then
            ' Load the file
            XMLDoc.Load(strTemplatePath)

            ' get open password
            XMLElements = XMLDoc.GetElementsByTagName("ENABLEREADPASSWORD")
            ' GetElementsByTagName matches names case-sensitively at any depth. When a tag appears
            ' more than once, only the first in document order is used.
            If (XMLElements IsNot Nothing) Then
                If (XMLElements.Count > 0) Then
                    XMLElement = XMLElements.Item(0)
                    ' CBool accepts "True" or "False" in any letter case, and also numeric text,
                    ' where "0" gives False and any other number gives True.
                    TemplatesSecurity.blnOpenPassword = CBool(XMLElement.InnerText)
                End If
            End If

            XMLElements = XMLDoc.GetElementsByTagName("READPASSWORD")
            If (XMLElements IsNot Nothing) Then
                If (XMLElements.Count > 0) Then
                    XMLElement = XMLElements.Item(0)
                    ' The password is stored as the element's text exactly, with any surrounding
                    ' whitespace kept.
                    TemplatesSecurity.strOpenPassword = XMLElement.InnerText
                End If
            End If

            ' get permissions password
            XMLElements = XMLDoc.GetElementsByTagName("ENABLERESTRICTION")
            If (XMLElements IsNot Nothing) Then
                If (XMLElements.Count > 0) Then
                    XMLElement = XMLElements.Item(0)
                    TemplatesSecurity.blnPermissionsPassword = CBool(XMLElement.InnerText)
                End If
            End If

            ' EDITPASSWORD fills the permissions password that ENABLERESTRICTION switches on, the
            ' same pairing as READPASSWORD with ENABLEREADPASSWORD.
            XMLElements = XMLDoc.GetElementsByTagName("EDITPASSWORD")
            If (XMLElements IsNot Nothing) Then
                If (XMLElements.Count > 0) Then
                    XMLElement = XMLElements.Item(0)
                    TemplatesSecurity.strPermissionsPassword = XMLElement.InnerText
                End If
            End If

            ' get permissions
            XMLElements = XMLDoc.GetElementsByTagName("PRINTING")
            ' The seven permission flags all follow this pattern, so any tag left out of the file
            ' keeps its permission False.
            If (XMLElements IsNot Nothing) Then
                If (XMLElements.Count > 0) Then
                    XMLElement = XMLElements.Item(0)
                    TemplatesSecurity.blnAllowPrinting = CBool(XMLElement.InnerText)
                End If
            End If

            XMLElements = XMLDoc.GetElementsByTagName("CHANGES")
            If (XMLElements IsNot Nothing) Then
                If (XMLElements.Count > 0) Then
                    XMLElement = XMLElements.Item(0)
                    TemplatesSecurity.blnAllowChanges = CBool(XMLElement.InnerText)
                End If
            End If

            XMLElements = XMLDoc.GetElementsByTagName("COPYING")
            If (XMLElements IsNot Nothing) Then
                If (XMLElements.Count > 0) Then
                    XMLElement = XMLElements.Item(0)
                    TemplatesSecurity.blnAllowCopy = CBool(XMLElement.InnerText)
                End If
            End If

            XMLElements = XMLDoc.GetElementsByTagName("ANNOTATIONS")
            If (XMLElements IsNot Nothing) Then
                If (XMLElements.Count > 0) Then
                    XMLElement = XMLElements.Item(0)
                    TemplatesSecurity.blnAllowAnnotation = CBool(XMLElement.InnerText)
                End If
            End If

            XMLElements = XMLDoc.GetElementsByTagName("ASSEMBLY")
            If (XMLElements IsNot Nothing) Then
                If (XMLElements.Count > 0) Then
                    XMLElement = XMLElements.Item(0)
                    TemplatesSecurity.blnAllowAssembly = CBool(XMLElement.InnerText)
                End If
            End If

            XMLElements = XMLDoc.GetElementsByTagName("ACCESSIBILITY")
            If (XMLElements IsNot Nothing) Then
                If (XMLElements.Count > 0) Then
                    XMLElement = XMLElements.Item(0)
                    TemplatesSecurity.blnAllowAccessibility = CBool(XMLElement.InnerText)
                End If
            End If

            XMLElements = XMLDoc.GetElementsByTagName("FORMS")
            If (XMLElements IsNot Nothing) Then
                If (XMLElements.Count > 0) Then
                    XMLElement = XMLElements.Item(0)
                    TemplatesSecurity.blnAllowFormFilling = CBool(XMLElement.InnerText)
                End If
            End If

        End If

        ' This line is also reached when the file is absent, returning the untouched default
        ' structure.
        Return TemplatesSecurity

        Exit Function

L0:
        ' The return value was never assigned on this path, so callers receive a default
        ' structure, the same as for a missing file.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "adxTicketForm.LoadTemplateSecurity")
    End Function

End Module
