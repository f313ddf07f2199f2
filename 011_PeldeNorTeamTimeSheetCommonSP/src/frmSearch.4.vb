' Reads the search form's operator choice and appends the date part of a search query to a
' caller-owned XML string. LoadCommonTimePeriodXML extends strQueryXML in place, so the caller
' must supply any enclosing elements. The shared blnAppointmentMode flag picks the EndDate field
' over DueDate for the third date test. Each Or element wraps exactly two children, so three tests
' need two nested Ors. Without a range these are equality tests: Created or the start field equals
' dteStartDate, or the end/due field equals dteEndDate. With a range each test becomes an And pair
' bounding that field between the two dates inclusive. Both routines send failures to
' subGlobalErrorHandler with the Erl line label.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PeldeNor.Core.SP


Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Combo"

#Region "Lookup"
    ''' <summary>
    ''' Returns whatever text the operators combo currently shows, with no validation here, so an
    ''' empty combo gives an empty string that callers must handle.
    ''' </summary>
    Public Function GetOperatorSymbol() As String
        Dim strOperatorSymbol As String
10:     On Error GoTo ErrorHandler

20:     'Get user selected operator symbol
30:     strOperatorSymbol = cboOperators.Text

        GetOperatorSymbol = strOperatorSymbol
        ' Exit Function is needed so that a successful call does not fall through into the error
        ' handler label below.
        Exit Function

' After the global handler runs, the function ends without assigning a result, so callers receive
' Nothing rather than an operator symbol.
ErrorHandler:
180:    Call subGlobalErrorHandler(Err, Erl(), "Addin.GetOperatorSymbol", "")
    End Function
#End Region

#End Region

#Region "Time Period"

    'build the time period part of the query
    Private Sub LoadCommonTimePeriodXML(ByRef strQueryXML As String,
                                        ByVal blnBetween As Boolean,
                                        ByVal dteStartDate As DateTime,
                                        ByVal dteEndDate As DateTime)
10:     On Error GoTo ErrorHandler
20:     'No user selected period
30:     If blnBetween = False Then
40:         strQueryXML = strQueryXML & "<Or><Or>"
            'user created
50:         strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate("Created", dteStartDate, "=", False)
            'user started
60:         strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), dteStartDate, "=", False)
            'user ended or due
70:         If blnAppointmentMode Then
80:             strQueryXML = strQueryXML & "</Or>" &
                    getQueryXMLLogicalOperatorDate(GetSharePointFieldName("EndDate", blnAppointmentMode), dteEndDate, "=", False)
90:         Else
100:            strQueryXML = strQueryXML & "</Or>" &
                    getQueryXMLLogicalOperatorDate(GetSharePointFieldName("DueDate", blnAppointmentMode), dteEndDate, "=", False)
110:        End If
120:        strQueryXML = strQueryXML & "</Or>"
130:    Else
140:        strQueryXML = strQueryXML & "<Or><Or>"
            'created between
150:        strQueryXML = strQueryXML & "<And>"
160:        strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate("Created", dteStartDate, ">=", False)
170:        strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate("Created", dteEndDate, "<=", False)
180:        strQueryXML = strQueryXML & "</And>"

            'started between
190:        strQueryXML = strQueryXML & "<And>"
200:        strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), dteStartDate, ">=", False)
210:        strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), dteEndDate, "<=", False)
220:        strQueryXML = strQueryXML & "</And>"
230:        strQueryXML = strQueryXML & "</Or>"

240:        If blnAppointmentMode Then
250:            strQueryXML = strQueryXML & "<And>"
260:            strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("EndDate", blnAppointmentMode), dteStartDate, ">=", False)
270:            strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("EndDate", blnAppointmentMode), dteEndDate, "<=", False)
280:            strQueryXML = strQueryXML & "</And>"
290:        Else
300:            strQueryXML = strQueryXML & "<And>"
310:            strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("DueDate", blnAppointmentMode), dteStartDate, ">=", False)
320:            strQueryXML = strQueryXML & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("DueDate", blnAppointmentMode), dteEndDate, "<=", False)
330:            strQueryXML = strQueryXML & "</And>"
340:        End If
350:        strQueryXML = strQueryXML & "</Or>"
360:    End If

370:    Exit Sub

' Because strQueryXML is ByRef, any markup appended before a failure stays in the caller's string
' when this handler runs.
ErrorHandler:
380:    Call subGlobalErrorHandler(Err, Erl(), "Search.LoadCommonTimePeriodXML", "")
    End Sub
#End Region

End Class
