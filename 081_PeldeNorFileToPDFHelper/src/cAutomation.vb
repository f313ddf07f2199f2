''' <summary>
''' Holds folder automation settings and moves a set of them between tab-separated text, a ListView
''' and a dictionary keyed by source folder. ToText writes one line per entry and FromText parses
''' those lines back, replacing the dictionary. ToListView fills rows and FromListView rebuilds the
''' dictionary from rows. Both rebuilds keep the first entry for a repeated source folder. Each
''' routine passes its errors to subGlobalErrorHandler along with its own name.
''' </summary>
Public Class cAutomation
  Public SourceFolder As String
  Public Extensions As New cSingleList

  Public OutputFolder As String
  Public IsActive As Boolean
End Class

Public Class cAutomations
  ''' <summary>
  ''' Keyed by SourceFolder, and replaced with a new dictionary on every FromText or FromListView
  ''' call.
  ''' </summary>
  Public dicList As New Dictionary(Of String, cAutomation)

  ''' <summary>
  ''' Fields are separated by tabs, extensions by commas, and entries by newlines; an active flag is
  ''' written as -1 because CInt(True) is -1.
  ''' </summary>
  Public Function ToText() As String
10: Dim sValue As String
20: Dim ai() As Object
30: Dim i As Integer = 0
40: Dim oItem As cAutomation
50: On Error GoTo errHandler

60: If dicList.Count > 0 Then
70:   ReDim ai(dicList.Count - 1)
80: Else
90:   ReDim ai(0)
100: End If
110: For Each oItem In dicList.Values
120:   If Not oItem Is Nothing Then
130:     ai(i) = oItem.SourceFolder & vbTab & oItem.Extensions.ToStringValues(",") & vbTab & oItem.OutputFolder & vbTab & CInt(oItem.IsActive)
140:     i += 1
150:   End If
160: Next

170: sValue = Join(ai, vbNewLine)
180: oItem = Nothing
190: Return Trim(sValue)
200: Exit Function
errHandler:
210: subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cAutomations.ToText")
  End Function

  Public Sub FromText(StringToParse As String)
10: Dim sV As String
20: Dim p() As String
30: Dim o As cAutomation
40: On Error GoTo errHandler

60: Dim sa() As String = Split(StringToParse, vbNewLine)
70: dicList = New Dictionary(Of String, cAutomation)

80: For Each sV In sa
90:   p = Split(sV, vbTab)
100:  If UBound(p) = 0 Then
        ' A line without a tab, such as a blank line, ends parsing, so any lines after it are
        ' ignored.
        Exit For
      End If
110:  o = New cAutomation
120:  With o
        'Source, Extensions, Output
130:    .SourceFolder = p(0)
140:    .Extensions.FromString(fNZ(p(1), VariantType.Char), ",")
150:    .OutputFolder = p(2)
170:    .IsActive = CBool(CInt(p(3)))
230:  End With
      ' For a repeated source folder, the first entry read is kept.
      If Not dicList.ContainsKey(o.SourceFolder) Then
240:    dicList.Add(o.SourceFolder, o)
250:  End If
260: Next
270: o = Nothing
280: Exit Sub
errHandler:
290: subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cAutomations.FromText")
  End Sub

  Public Sub ToListView(ByRef lv As ListView)
10: On Error GoTo errHandler

30: Dim oI As cAutomation, lvi As ListViewItem
    Dim iCount As Integer = 0
40: For Each oI In dicList.Values
      ' Checked before each add, so once six rows exist and IsProfessionalLicense() returns True,
      ' no more rows are added.
      If iCount > 5 And IsProfessionalLicense() Then
        Exit For
      End If
50:   lvi = lv.Items.Add(oI.SourceFolder, "folder")
60:   lvi.SubItems.Add(oI.Extensions.ToStringValues(","))
70:   lvi.SubItems.Add(oI.OutputFolder)
90:   lvi.Checked = oI.IsActive
      iCount += 1
100: Next
270: oI = Nothing
110: Exit Sub
errHandler:
120: subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cAutomations.ToListView")
  End Sub

  ''' <summary>
  ''' Rows with empty text are skipped, and each row's checkbox state becomes IsActive.
  ''' </summary>
  Public Sub FromListView(ByRef lv As ListView)
10: On Error GoTo errHandler

20: Dim lvi As ListViewItem = Nothing
30: Dim oL As cAutomation = Nothing
40: dicList = New Dictionary(Of String, cAutomation)
50: For Each lvi In lv.Items
60:   If lvi.Text <> "" Then
70:     oL = New cAutomation
80:     With oL
90:       .SourceFolder = lvi.Text
100:      .Extensions.FromString(lvi.SubItems(1).Text, ",")
110:      .OutputFolder = lvi.SubItems(2).Text
130:      .IsActive = lvi.Checked
140:    End With
        If Not dicList.ContainsKey(oL.SourceFolder) Then
150:      dicList.Add(oL.SourceFolder, oL)
160:    End If
170:  End If
180: Next
190: oL = Nothing
200: Exit Sub
errHandler:
210: subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cAutomations.FromListView")
  End Sub
End Class
