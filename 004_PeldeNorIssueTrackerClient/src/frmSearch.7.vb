' Turns SharePoint list items into cSearchData objects held in a dictionary keyed by each item's
' position. Any runtime error goes to the global error handler.
Option Strict Off
Option Explicit On

Imports PeldeNor.IssueTrackerHelper
Imports Microsoft.SharePoint.Client
Imports SP = Microsoft.SharePoint.Client
Partial Public Class frmSearch
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Keys are the 1-based running index, converted to String under Option Strict Off. For
	''' example, the third item gets key "3". Null or empty input returns an empty dictionary.
	''' </summary>
	Public Function ProcessToTimeSheetData(varList As List(Of ListItem)) As Dictionary(Of String, cSearchData)
10:		On Error GoTo ErrorHandler
20:		Dim objList As Dictionary(Of String, cSearchData)
30:		objList = New Dictionary(Of String, cSearchData)
40:		Dim objListItem As SP.ListItem
50:		Dim lngIdx As Long
		
60:		If Not varList Is Nothing Then
70:			If varList.Count > 0 Then
80:				For	Each objListItem in varList
90:					lngIdx = lngIdx + 1
100:					On Error GoTo ErrorHandler
110:					Dim objItem As New cSearchData
					
120:					objItem.FromSharePointListItem(objListItem, False, False)
130:					If Not objList.ContainsKey(lngIdx) Then
140:						objList.Add(lngIdx, objItem)
150:					End If
160:				Next
170:			End If
180:		End If
		
190:		varList = Nothing
200:		Return objList
		
' If the global handler returns, the function reaches its end without Return and yields Nothing.
ErrorHandler: 
220:		Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.ProcessToTimeSheetData", "")
	End Function
End Class
