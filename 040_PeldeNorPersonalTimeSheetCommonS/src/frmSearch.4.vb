' Appends a nested date filter to the caller's strQueryXML, passed ByRef, using Or and And tags
' around comparison elements returned by getQueryXMLLogicalOperatorDate; the fragment is added to
' what the caller already holds. The shared blnAppointmentMode flag picks EndDate over DueDate as
' the closing field and is also passed to GetSharePointFieldName to resolve the field names. When
' blnBetween is False, the result is Or(Or(Created = start, StartDate = start), DueDate or EndDate
' = end). When blnBetween is True, each of Created, StartDate and DueDate or EndDate gets an And
' pair of ">= start" and "<= end", joined by two nested Or tags. Each Or holds exactly two
' operands, so the tag order must stay balanced.
Imports System.Xml
Imports Microsoft.SharePoint.Client

Partial Public Class frmSearch
	Inherits System.Windows.Forms.Form

#Region "Methods"

	'''<summary>
	'''load the query XML for a common time period (DueDate, StartDate and Created are considered)
	'''</summary>
	'''<param name="strQueryXML"></param>
	'''<param name="blnBetween">True if the query must be between the start and end date</param>
	'''<param name="dteStartDate"></param>
	'''<param name="dteEndDate"></param>
	'''<remarks></remarks>
	Private Sub LoadCommonTimePeriodXML(ByRef strQueryXML As String, _
										ByVal blnBetween As Boolean, _
										ByVal dteStartDate As Date, _
										ByVal dteEndDate As Date)
10:		On Error GoTo ErrorHandler
20:
30:		If blnBetween = False Then
			'i.e. DueDate or StartDate = start date or end date
40:			strQueryXML = strQueryXML & "<Or><Or>"
50:			strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate("Created", dteStartDate, "=", False)
60:			strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), dteStartDate, "=", False)
70:			If blnAppointmentMode = True Then
80:				strQueryXML = strQueryXML & "</Or>" & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("EndDate", blnAppointmentMode), dteEndDate, "=", False)
90:			Else
100:			strQueryXML = strQueryXML & "</Or>" & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("DueDate", blnAppointmentMode), dteEndDate, "=", False)
110:		End If
120:		strQueryXML = strQueryXML & "</Or>"
130:	Else
			'i.e. DueDate or StartDate between start date and end date
140:		strQueryXML = strQueryXML & "<Or><Or>"
150:		strQueryXML = strQueryXML & "<And>"
160:		strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate("Created", dteStartDate, ">=", False)
170:		strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate("Created", dteEndDate, "<=", False)
180:		strQueryXML = strQueryXML & "</And>"
190:		strQueryXML = strQueryXML & "<And>"
200:		strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), dteStartDate, ">=", False)
210:		strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), dteEndDate, "<=", False)
220:		strQueryXML = strQueryXML & "</And>"
230:		strQueryXML = strQueryXML & "</Or>"
240:		If blnAppointmentMode = True Then
250:			strQueryXML = strQueryXML & "<And>"
260:			strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("EndDate", blnAppointmentMode), dteStartDate, ">=", False)
270:			strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("EndDate", blnAppointmentMode), dteEndDate, "<=", False)
280:			strQueryXML = strQueryXML & "</And>"
290:		Else
300:			strQueryXML = strQueryXML & "<And>"
310:			strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("DueDate", blnAppointmentMode), dteStartDate, ">=", False)
320:			strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("DueDate", blnAppointmentMode), dteEndDate, "<=", False)
330:			strQueryXML = strQueryXML & "</And>"
340:		End If
350:		strQueryXML = strQueryXML & "</Or>"
360:	End If


370:	Exit Sub
' On Error GoTo sends any runtime error here, and Exit Sub above keeps the normal path from
' falling through. The numbered lines give Erl a value, which is passed with Err and the procedure
' name to subGlobalErrorHandler. Any tags appended before the error remain in strQueryXML.
ErrorHandler:
380:	subGlobalErrorHandler(Err, Erl, "Search.LoadCommonTimePeriodXML", "")
	End Sub

#End Region ' Methods

End Class
