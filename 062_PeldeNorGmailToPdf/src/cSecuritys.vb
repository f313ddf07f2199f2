' Keeps security templates in a dictionary keyed by template name and converts them to and from
' one flat string for storage. ToText writes each template as 13 pipe-separated fields and joins
' templates with '>'. FromText rebuilds the dictionary from that same format. ToComboBox and
' ToListBox show the template names in Windows Forms lists.
Option Explicit On
Option Infer Off

Public Class cSecuritys

    Public dicList As Generic.Dictionary(Of String, cSecurity)

    Public Sub New()

        dicList = New Generic.Dictionary(Of String, cSecurity)

    End Sub

    ''' <summary>
    ''' Walks the dictionary values and skips Nothing entries. Templates A and B give
    ''' 'A|...&gt;B|...', and an empty dictionary gives an empty string.
    ''' </summary>
    Public Function ToText() As String

10:
20:         Dim strText As String = ""
        Dim sList As cSecurity
30:         Dim cResult As String = ""

40:         On Error GoTo Error_Handler

50:         If dicList.Count > 0 Then

60:             For Each sList In dicList.Values

70:                 If Not sList Is Nothing Then
80:                     With sList


                        'templatename
90:                         strText = .TemplateName & "|"
                        'open password
                        strText = strText & CStr(CInt(.blnOpenPassword)) & "|"
100:                        strText = strText & .strOpenPassword & "|"
                        'permissions password
130:                        strText = strText & CStr(CInt(.blnPermissionsPassword)) & "|"
                        ' Names and passwords are written as raw text, so a value holding '|' or
                        ' '>' would shift the fields that FromText reads by position.
                        strText = strText & .strPermissionsPassword & "|"

                        'permission flags
                        strText = strText & CStr(CInt(.blnAllowPrinting)) & "|"
                        ' CInt turns True into -1 and False into 0, so each flag is stored as the
                        ' text '-1' or '0'.
                        strText = strText & CStr(CInt(.blnAllowQualityPrint)) & "|"
                        strText = strText & CStr(CInt(.blnAllowChanges)) & "|"
                        strText = strText & CStr(CInt(.blnAllowCopy)) & "|"
                        strText = strText & CStr(CInt(.blnAllowAnnotation)) & "|"
                        strText = strText & CStr(CInt(.blnAllowAssembly)) & "|"
                        strText = strText & CStr(CInt(.blnAllowAccessibility)) & "|"
                        ' No pipe follows the last flag, so each record splits into exactly 13
                        ' fields, indices 0 to 12.
                        strText = strText & CStr(CInt(.blnAllowFormFilling))
140:                    End With

                    ' The '>' separator goes only between records, never before the first one.
                    If cResult <> "" Then
150:                        cResult = cResult & ">" & strText
160:                    Else
170:                        cResult = strText
180:                    End If
190:                End If

200:            Next

210:        End If

230:        sList = Nothing

220:        Return cResult

' After reporting, control reaches End Function, so ToText returns Nothing. Erl gives the last
' numbered label passed, so errors in the unlabelled field lines report 90, 100 or 130.
Error_Handler:

2100:       subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSecuritys.ToText")

    End Function

    ''' <summary>
    ''' Recreates the dictionary before parsing, so existing templates are dropped even when the
    ''' input is empty. Each '&gt;' record is then split on '|' and read by position.
    ''' </summary>
    Public Sub FromText(StringToParse As String)

10:         Dim strList As Object = Nothing
20:         Dim strItem As Object = Nothing
30:         Dim strSplit As Object = Nothing

40:         On Error GoTo Error_Handler

50:         Dim sList As cSecurity

60:         dicList = New Generic.Dictionary(Of String, cSecurity)

70:         If fNZ(StringToParse, VariantType.Char) = "" Then Exit Sub

80:         strList = Split(StringToParse, ">")


90:         For Each strItem In strList

100:            strSplit = Split(strItem, "|")

110:            sList = New cSecurity
120:            With sList
                'template name
                .TemplateName = fNZ(strSplit(0), VariantType.String)
                'open password
                .blnOpenPassword = fNZ(strSplit(1), VariantType.Boolean)
                .strOpenPassword = fNZ(strSplit(2), VariantType.String)
                'permissions password
                .blnPermissionsPassword = fNZ(strSplit(3), VariantType.Boolean)
                .strPermissionsPassword = fNZ(strSplit(4), VariantType.String)

                'permission flags
                .blnAllowPrinting = fNZ(strSplit(5), VariantType.Boolean)
                .blnAllowQualityPrint = fNZ(strSplit(6), VariantType.Boolean)
                .blnAllowChanges = fNZ(strSplit(7), VariantType.Boolean)
                .blnAllowCopy = fNZ(strSplit(8), VariantType.Boolean)
                .blnAllowAnnotation = fNZ(strSplit(9), VariantType.Boolean)
                .blnAllowAssembly = fNZ(strSplit(10), VariantType.Boolean)
                .blnAllowAccessibility = fNZ(strSplit(11), VariantType.Boolean)
                ' A record with fewer than 13 fields goes out of range here and jumps to the
                ' handler, keeping only the records added before it.
                .blnAllowFormFilling = fNZ(strSplit(12), VariantType.Boolean)

180:            End With

            ' Empty names are skipped and the earlier record wins, so 'A|...>A|...' stores only
            ' the first A.
            If sList.TemplateName <> "" Then
                If Not dicList.ContainsKey(sList.TemplateName) Then
                    dicList.Add(sList.TemplateName, sList)
                End If
            End If

210:        Next

220:        sList = Nothing

260:        Exit Sub

Error_Handler:

270:        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSecuritys.FromText")

    End Sub

    ''' <summary>
    ''' Adds names in dictionary enumeration order. With blnEmptyValue left True, a blank item
    ''' follows them, so even an empty set yields one entry.
    ''' </summary>
    Public Sub ToComboBox(ByRef cboList As System.Windows.Forms.ComboBox, Optional blnEmptyValue As Boolean = True)

10:         On Error GoTo Error_Handler
20:
30:         cboList.Items.Clear()

40:         If dicList.Count > 0 Then

            Dim sList As cSecurity

50:             For Each sList In dicList.Values

60:                 cboList.Items.Add(sList.TemplateName)

70:             Next

80:         End If

90:         If blnEmptyValue = True Then
100:            cboList.Items.Add("")
110:        End If

120:        Exit Sub

Error_Handler:

130:        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSecuritys.FromString")

    End Sub

    ''' <summary>
    ''' Same fill as ToComboBox, but never adds a blank item.
    ''' </summary>
    Public Sub ToListBox(ByRef cboList As System.Windows.Forms.ListBox)

10:         On Error GoTo Error_Handler
20:
30:         cboList.Items.Clear()

40:         If dicList.Count > 0 Then

            Dim sList As cSecurity

50:             For Each sList In dicList.Values

60:                 cboList.Items.Add(sList.TemplateName)

70:             Next

80:         End If


120:        Exit Sub

Error_Handler:

130:        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSecuritys.ToListBox")

    End Sub

End Class
