' Keeps named custom lists, each a cSingleList keyed by its ListName, and converts them to and
' from a single string or fills a combo box with their names. FromString splits the text on '|'
' into 'name;items' entries, lets each cSingleList parse its own items, and then sorts by name.
' ToStringValues writes the same layout back using each list's ToStringText. Errors go to
' subGlobalErrorHandler.
Option Strict Off
Option Explicit On

Public Class cCustomLists
    Public DicList As New Dictionary(Of String, cSingleList)

    ''' <summary>
    ''' Uses the same rebuild as the field set: keys are re-added in sorted order so that ToComboBox
    ''' and ToStringValues follow that order, and the old dictionary is cleared.
    ''' </summary>
    Private Sub SortDictionary()
        On Error GoTo DidNotWork

        Dim lstKeys As List(Of String) = DicList.Keys.ToList
        Dim dicNew As New Dictionary(Of String, cSingleList)
        Dim ahvNew As cSingleList = Nothing

        lstKeys.Sort()
        Dim strKey As String = ""

        For Each strKey In lstKeys
            If DicList.ContainsKey(strKey) Then
                ahvNew = DicList.Item(strKey)
                dicNew.Add(strKey, ahvNew)
            End If
        Next

        'remove all items from the list
        DicList.Clear()

        'Add in sorted items
        DicList = dicNew

        Exit Sub

DidNotWork:
        subGlobalErrorHandler(Err, Erl(), "SortDictionary", "")
    End Sub

    Public Sub ToComboBox(ByRef cboList As ComboBox, Optional ByVal blnNewCustomOption As Boolean = True)
        Dim ahvItem As cSingleList
        On Error GoTo DidNotWork

        cboList.Items.Clear()
        ' With the option on, "New List..." takes index 0, so the list names start at index 1.
        If blnNewCustomOption = True Then cboList.Items.Add("New List...")

        If DicList.Count > 0 Then
            For Each ahvItem In DicList.Values
                cboList.Items.Add(ahvItem.ListName)
            Next
        End If
        Exit Sub

DidNotWork:
        subGlobalErrorHandler(Err, Erl(), "CustomLists.ToComboBox", "")
    End Sub

    Public Sub FromString(ByVal StringToParse As String)
        Dim varSlaveLines, varSingleLine As Object
        Dim varData As Object
        Dim ahvList As cSingleList
        Dim strItems As String

        Dim strKey As String = ""
        On Error GoTo DidNotWork
        'Build the       dictionary items based on the passed string.... 

        DicList = New Dictionary(Of String, cSingleList)

        If Trim(StringToParse) = "" Then Exit Sub

        ' Only the text between the first and second ';' of an entry reaches
        ' cSingleList.FromString. The name part is decoded, while the items part is passed on as
        ' it is.
        varSlaveLines = Split(StringToParse, "|")
        For Each varSingleLine In varSlaveLines
            varData = Split(varSingleLine, ";")
            If UBound(varData) > 0 Then
                ahvList = New cSingleList
                With ahvList
                    .ListName = DecodeValue(Trim(varData(0)))
                    strKey = .ListName
                    strItems = varData(1)
                    .FromString(strItems)
                End With

                ' When a list name repeats, the first list parsed is kept.
                If Not DicList.ContainsKey(strKey) Then DicList.Add(strKey, ahvList)
            End If
        Next
        SortDictionary()

        Exit Sub

DidNotWork:
        subGlobalErrorHandler(Err, Erl(), "CustomLists.FromString", "")
        Exit Sub
    End Sub

    Public Function ToStringValues() As String
        Dim ahvList As cSingleList
        Dim strCustomList As String = ""
        Dim strReturn As String = ""
        On Error GoTo DidNotWork

        If DicList.Count > 0 Then
            For Each ahvList In DicList.Values
                If Not (ahvList Is Nothing) Then
                    With ahvList
                        ' Each list writes its trimmed, encoded name, then ';', then its own
                        ' ToStringText output; the entries are joined by '|', the separator
                        ' FromString splits on.
                        strCustomList = EncodeValue(Trim(.ListName)) & ";"
                        strCustomList = strCustomList & ahvList.ToStringText()
                    End With

                    If strReturn <> "" Then
                        strReturn = strReturn & "|" & strCustomList
                    Else
                        strReturn = strCustomList
                    End If

                End If
            Next
        End If

        ToStringValues = strReturn

        ahvList = Nothing

        Exit Function

DidNotWork:
        subGlobalErrorHandler(Err, Erl(), "CustomLists.ToString", "")
        ToStringValues = strReturn
    End Function

End Class
