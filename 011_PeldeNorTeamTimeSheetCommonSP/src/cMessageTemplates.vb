''' <summary>
''' Holds notification templates, each a name, a value and an enabled flag, in a dictionary keyed by
''' a stored name, and turns them to and from one text string. Records in that string are joined by
''' ":", and each record's fields are joined by ";". Callers pass display names;
''' ConvertDisplayNameToDBName maps the sixteen entries of TTO_MESSAGETEMPLATE_DISPLAY to fixed
''' stored keys, and any other name is used as it stands. FromString replaces the whole dictionary,
''' so it must run before the lookup and set methods if loaded data is to be kept.
''' </summary>
Public Class cMessageTemplate
    Public NotificationName As String
    Public NotificationValue As Object
    Public Enabled As Integer

    Public Sub FromString(strRecord As String)
        Dim arrTemp As Object
        arrTemp = Split(strRecord, ";")
        NotificationName = DecodeValue(arrTemp(0))
        NotificationValue = DecodeValue(arrTemp(1))
        ' CBool accepts text such as "True" or a number, and assigning the Boolean to an Integer
        ' turns True into -1, so a stored "1" reads back as -1. A record with fewer than three
        ' fields raises an error here, and this method has no handler of its own to catch it.
        Enabled = CBool(arrTemp(2))
    End Sub

    Public Function ToText() As String
10:     Const cstrThisProcedureName As String = "cMessageTemplate.ToText"

20:     On Error GoTo ErrHandler

        ' The fields are written in the same order FromString reads them, so the two stay paired.
        Dim strData As String
30:     strData = EncodeValue(NotificationName) & ";"
40:     strData = strData & EncodeValue(NotificationValue) & ";"
50:     strData = strData & Enabled

60:     ToText = strData
70:     Exit Function
ErrHandler:
80:     subGlobalErrorHandler(Err, Erl, cstrThisProcedureName, "")
        Exit Function
    End Function

End Class

''' <summary>
''' The outer collection keyed by stored template name, with no more than one template per key.
''' </summary>
Public Class cMessageTemplates
    Public dicList As New Dictionary(Of String, cMessageTemplate)

    ''' <summary>
    ''' Returns the template's Enabled value, or 0 when no template has this name.
    ''' </summary>
    Public Function IsChecked(TemplateDisplayName As String) As Integer
10:     Const cstrThisProcedureName As String = "MessageTemplates.IsChecked"

20:     Dim o As cMessageTemplate
30:     Dim TemplateName As String

50:     TemplateName = ConvertDisplayNameToDBName(TemplateDisplayName)

60:     On Error GoTo ErrHandler
70:     If dicList.ContainsKey(TemplateName) = True Then
80:         On Error Resume Next
90:         o = dicList(TemplateName)
100:        Err.Clear()
110:        If o IsNot Nothing Then
120:            IsChecked = o.Enabled
130:        End If
140:    Else
150:        IsChecked = 0
160:    End If

170:    o = Nothing

180:    Exit Function

ErrHandler:
190:    subGlobalErrorHandler(Err, Erl, cstrThisProcedureName, "")
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the stored value, or a single space rather than Nothing when no template has this
    ''' name.
    ''' </summary>
    Public Function GetValue(TemplateDisplayName As String) As Object

10:     Const cstrThisProcedureName As String = "MessageTemplates.GetValue"

20:     Dim o As cMessageTemplate
30:     Dim TemplateName As String

50:     TemplateName = ConvertDisplayNameToDBName(TemplateDisplayName)

60:     On Error GoTo ErrHandler
70:     If dicList.ContainsKey(TemplateName) Then
80:         On Error Resume Next
90:         o = dicList(TemplateName)
100:        Err.Clear()
110:        On Error GoTo ErrHandler

120:        If o IsNot Nothing Then
130:            GetValue = o.NotificationValue
140:        End If

150:    Else
160:        GetValue = " "
170:    End If

180:    o = Nothing
190:    Exit Function

ErrHandler:
200:    subGlobalErrorHandler(Err, Erl, cstrThisProcedureName, "")
        Exit Function
    End Function

    ''' <summary>
    ''' Names that are not in the dictionary are ignored, so this never adds a template.
    ''' </summary>
    Public Sub SetNotificaionEnabledValue(TemplateDisplayName As String, intEnabled As Integer)

10:     Const cstrThisProcedureName As String = "MessageTemplates.SetNotificaionEnabledValue"

20:     On Error GoTo ErrHandler
30:     Dim TemplateName As String = ConvertDisplayNameToDBName(TemplateDisplayName)
40:     If dicList.ContainsKey(TemplateName) Then
50:         On Error Resume Next
60:         dicList(TemplateName).Enabled = intEnabled
70:     End If
80:     Exit Sub


ErrHandler:
90:     subGlobalErrorHandler(Err, Erl, cstrThisProcedureName, "")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Updates only the value of an existing template and keeps its Enabled flag. A new template is
    ''' added with Enabled left at 0.
    ''' </summary>
    Public Sub SetValue(TemplateDisplayName As String, Value As String)

10:     Const cstrThisProcedureName As String = "MessageTemplates.SetValue"

20:     Dim o As cMessageTemplate
30:     On Error GoTo ErrHandler
40:     Dim TemplateName As String = ConvertDisplayNameToDBName(TemplateDisplayName)
50:     o = New cMessageTemplate()
60:     o.NotificationName = TemplateName
70:     o.NotificationValue = Value

80:     If dicList.ContainsKey(TemplateName) Then
90:         dicList(TemplateName).NotificationValue = Value
100:    Else
110:        dicList.Add(TemplateName, o)
120:    End If

130:    o = Nothing


140:    Exit Sub

ErrHandler:
150:    subGlobalErrorHandler(Err, Erl, cstrThisProcedureName, "")
        Exit Sub
    End Sub

    Private Function ConvertDisplayNameToDBName(TemplateDisplayName As String) As String

1:      Dim strName As String
2:      On Error GoTo ErrHandler
        ' A name that matches no display entry falls through to Case Else, so stored keys can also
        ' be passed in directly.
        Select Case TemplateDisplayName
            ' Cases are tested in order, so if two display entries were equal, the lower index
            ' would win.
            Case TTO_MESSAGETEMPLATE_DISPLAY(0)
4:              strName = "tpoNotifyManagerWhenMemberReports"
5:          Case TTO_MESSAGETEMPLATE_DISPLAY(1)
6:              strName = "tpoNotifyCoordinatorWhenMemberReports"
7:          Case TTO_MESSAGETEMPLATE_DISPLAY(2)
8:              strName = "tpoNotifyMembersWhenNewProjectsAdded"
9:          Case TTO_MESSAGETEMPLATE_DISPLAY(3)
10:             strName = "tpoNotifyMembersWhenNewTasksAdded"
11:         Case TTO_MESSAGETEMPLATE_DISPLAY(4)
12:             strName = "tpoNotifyManagerWhenAssignedProject"
13:         Case TTO_MESSAGETEMPLATE_DISPLAY(5)
14:             strName = "tpoNotifyCoordintorWhenAssignedTask"
15:         Case TTO_MESSAGETEMPLATE_DISPLAY(6)
16:             strName = "tpoNotifyManagerWhenReportIsWithdrawn"
17:         Case TTO_MESSAGETEMPLATE_DISPLAY(7)
18:             strName = "tpoNotifyCoordinatorWhenReportIsWithdrawn"
19:         Case TTO_MESSAGETEMPLATE_DISPLAY(8)
20:             strName = "tpoNotifyMembersToReportOnProject"
21:         Case TTO_MESSAGETEMPLATE_DISPLAY(9)
22:             strName = "tpoNotifyMembersToReportOnTask"
23:         Case TTO_MESSAGETEMPLATE_DISPLAY(10)
24:             strName = "tpoNotifyMemberToReport"
25:         Case TTO_MESSAGETEMPLATE_DISPLAY(11)
26:             strName = "tpoNotifyMemberWhenApproved"
27:         Case TTO_MESSAGETEMPLATE_DISPLAY(12)
28:             strName = "tpoNotifyMemberWhenDecline"
29:         Case TTO_MESSAGETEMPLATE_DISPLAY(13)
30:             strName = "tpoNotifyManagerWhenMemberUpdates"
31:         Case TTO_MESSAGETEMPLATE_DISPLAY(14)
32:             strName = "tpoNotifyCoordinatorWhenMemberUpdates"
33:         Case TTO_MESSAGETEMPLATE_DISPLAY(15)
34:             strName = "tpoPrintTemplate"
35:         Case Else
36:             strName = TemplateDisplayName
37:     End Select

38:     ConvertDisplayNameToDBName = strName
39:     Exit Function


ErrHandler:
40:     subGlobalErrorHandler(Err, Erl, "MessageTemplates.ConvertDisplayNameToDBName", "")
        Exit Function
    End Function


    ''' <summary>
    ''' Rebuilds the dictionary from text in the form written by ToText.
    ''' </summary>
    Public Sub FromString(strData As String)

10:     Const cstrThisProcedureName As String = "MessageTemplates.FromString"

20:     Dim arrRows As Object
30:     Dim item As Object

40:     On Error GoTo ErrHandler
50:     dicList = New Dictionary(Of String, cMessageTemplate)

60:     If Trim(strData) = "" Then
            ' The dictionary was already replaced, so blank input leaves it empty instead of
            ' keeping the old templates.
            Exit Sub
70:     End If

80:     arrRows = Split(strData, ":")
90:     Dim lngCount As Long = 0
        ' When two rows share a name, the first one is kept and later ones are dropped. A
        ' malformed row raises an error in cMessageTemplate.FromString that lands at ErrHandler
        ' below, and the rows added before it stay in the dictionary.
        Dim oMessageTemplates As cMessageTemplate
100:    For Each item In arrRows
110:        lngCount = lngCount + 1
120:        oMessageTemplates = New cMessageTemplate
130:        oMessageTemplates.FromString(item)
140:        If Not dicList.ContainsKey(oMessageTemplates.NotificationName) Then
150:            dicList.Add(oMessageTemplates.NotificationName, oMessageTemplates)
160:        End If
170:    Next
180:    oMessageTemplates = Nothing
190:    Exit Sub
' When this handler runs, the dictionary may be only partly filled.
ErrHandler:
200:    subGlobalErrorHandler(Err, Erl, cstrThisProcedureName, "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Joins each non-Nothing template's text with ":" in dictionary enumeration order, and returns
    ''' "" when the dictionary is empty. FromString splits on ":" and ";", so the encoded fields
    ''' must not contain either character if the text is to load back the same.
    ''' </summary>
    Public Function ToText() As String

        Const cstrThisProcedureName As String = "MessageTemplates.ToText"

10:     On Error GoTo ErrHandler

20:     Dim s As String
40:     Dim item As cMessageTemplate
50:     Dim strData As String = ""

60:     On Error GoTo ErrHandler

70:     If dicList.Count > 0 Then
80:         For Each item In dicList.Values
90:             If item IsNot Nothing Then
100:                s = item.ToText()
110:                If strData <> "" Then
120:                    strData = strData & ":" & s
130:                Else
140:                    strData = s
150:                End If
160:            End If
170:        Next
180:    End If

190:    ToText = strData
200:    item = Nothing

210:    Exit Function
ErrHandler:
220:    subGlobalErrorHandler(Err, Erl, cstrThisProcedureName, "")
        Exit Function
    End Function
End Class
