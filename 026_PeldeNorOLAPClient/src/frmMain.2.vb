' Loads a mail database into a RadarSoft OLAP cube and arranges the grid and chart views built on
' it. subLoadDB reads a field list for one folder from the current user's registry and turns it
' into a SQL query through cSelectedFields. It fills a DataTable from the database, then adds
' measures and hierarchies to TolapCube1: composite ones first, then plain and date ones. It
' activates the cube and binds TolapGrid1 and TolapChart1 to it. The ShowReport methods clear the
' grid or chart by pivoting everything out, then place hierarchies and measures looked up by the
' display names that subLoadDB assigned.
#Region "Imports statements"

Imports RadarSoft.WinForms.Desktop
Imports PeldeNor.OLAP.Helper
Imports Microsoft.Win32
Imports RadarSoft.Common
Imports RadarSoft.WinForms
Imports RadarSoft.WinForms.GridChart
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms
Imports RadarSoft.WinForms.Grid
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' strDBPath is the database file and CurrentFolderKey picks the registry subkey that holds the
    ''' saved field list. When that list is empty, no query runs and the cube stays inactive, but
    ''' the grid and chart are still bound to it.
    ''' </summary>
    Public Sub subLoadDB(ByVal strDBPath As String, ByVal CurrentFolderKey As String)
        Dim mydataadapter As OleDbDataAdapter
        Dim mydataset As New DataSet

        Dim myTable As New DataTable

        Dim myconnection As New OleDbConnection

        Dim myCMeasure As TCubeMeasure
        Dim myhier1 As TCubeHierarchy, myhier2 As TCubeHierarchy, myhier3 As TCubeHierarchy
        Dim myhier4 As TCubeHierarchy, myhier5 As TCubeHierarchy, myhier6 As TCubeHierarchy
        Dim objSelectedFields As cSelectedFields
        Dim myField As cSelectedField

        Dim arr As Object
        Dim mystrFieldName As String
        Dim FColumn As Object
        Dim intTemp As Integer
        Dim strTemp As String
        Dim myhow As String
        Dim strSQLQuery As String = ""

        On Error GoTo L0
        'reading current selected fields
        If My.Computer.FileSystem.FileExists(strDBPath) = False Then
            ' End stops the whole application, not just this method, so a missing file never
            ' reaches the error handler.
            MsgBox("The database does not exists!")
            End
        End If

        ' A version from 1 to 11 uses the Jet 4.0 provider. Version 0 or 12 and above uses ACE
        ' 12.0. For example, 11 picks Jet, while 0 and 14 both pick ACE.
        If mOutlookCode.intOutlookVersion < 12 And mOutlookCode.intOutlookVersion <> 0 Then
            myconnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBPath
        Else
            myconnection.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strDBPath
        End If


        ' Int32.MinValue + 1 is 0x80000001, the raw handle value of HKEY_CURRENT_USER, passed here
        ' as an Int32.
        Dim sers As Int32 = Int32.MinValue + 1 ' RegistryHive.CurrentUser
        myhow = mRegFunctions.ReadFromRegistry(sers, "Software\PeldeNor\OSO\" & CurrentFolderKey, "Fields", "")
        objSelectedFields = New cSelectedFields

        ' FromString runs before the empty check, so objSelectedFields is built even when myhow is
        ' empty. Its returned query is used only when myhow has text.
        strSQLQuery = objSelectedFields.FromString(myhow)

        If myhow <> "" Then
            mydataadapter = New OleDbDataAdapter(strSQLQuery, myconnection)
            ' Fill opens the closed connection itself and closes it again afterwards, so no
            ' explicit Open is needed.
            mydataadapter.Fill(mydataset)


            If mydataset.Tables.Count > 0 Then
                ' Only the first result table feeds the cube. It becomes the DataSource before any
                ' measure or hierarchy is added.
                myTable = mydataset.Tables(0)
                Me.TolapCube1.DataSource = myTable

                With Me.TolapCube1
                    'Add "Items (Count)" as measure in pivot cube
                    myCMeasure = .AddMeasure(myTable, "MailID", "Items (Count)")
                    myCMeasure.DefaultFormat = ""
                    myCMeasure.AggregateFunction = RadarSoft.Common.TFunction.Count

                    ' Both domain measures use the DomainName column. Count counts rows with a
                    ' domain, and Distinct Count counts each domain once; for example, 3 mails
                    ' from two domains give 3 and 2.
                    If myTable.Columns.Contains("DomainName") = True Then
                        'Add "Count of Email Domains Sent From" as measure in pivot cube
                        myCMeasure = .AddMeasure(myTable, "DomainName", "Domains (Count)")
                        myCMeasure.DefaultFormat = ""
                        myCMeasure.AggregateFunction = RadarSoft.Common.TFunction.Count

                        'Add "Distinct count of Email Domains Sent From" as measure in pivot cube
                        myCMeasure = .AddMeasure(myTable, "DomainName", "Domains (Distinct Count)")
                        myCMeasure.DefaultFormat = ""
                        myCMeasure.AggregateFunction = RadarSoft.Common.TFunction.DistinctCount
                    End If
                End With

                ' Two passes over the same list: composite fields are built first, then all other
                ' fields. Fields are read by index 1 to Count, so dicList is treated as one-based.
                If objSelectedFields.dicList.Count > 0 Then
                    'Add composite hierarchies. L0 level which is asssigned by the end user, contains unique values. For other levels, it may not contains ancestors when the uplevel members values are merged with same name of members.
                    For intTemp = 1 To objSelectedFields.dicList.Count
                        myField = objSelectedFields.dicList(intTemp)
                        If InStr(myField.Settings, "COMPOSITE") > 0 Then
                            ' The slot variables keep their values across iterations, so they are
                            ' cleared for each composite field before being refilled.
                            myhier1 = Nothing : myhier2 = Nothing 'OLAP engine can handle maximum 5 hierarchies as composite hierarchy
                            myhier3 = Nothing : myhier4 = Nothing : myhier5 = Nothing

                            ' Settings of "COMPOSITE(Year,Month,Day)" become "Year,Month,Day" and
                            ' then the array {"Year","Month","Day"}. Each column becomes one
                            ' hierarchy under a dimension named after the field.
                            mystrFieldName = Replace(myField.Settings, "COMPOSITE(", "")
                            mystrFieldName = Replace(mystrFieldName, ")", "")
                            arr = Split(mystrFieldName, ",")

                            For Each FColumn In arr
                                strTemp = FColumn
                                ' Every listed column gets its own hierarchy, even a sixth or
                                ' later one. Such an extra hierarchy fills no slot and is left out
                                ' of the composite.
                                myhier6 = TolapCube1.AddHierarchy(myField.FieldName, myTable, strTemp, "", strTemp)
                                If myhier1 Is Nothing Then
                                    myhier1 = myhier6
                                ElseIf myhier2 Is Nothing Then
                                    myhier2 = myhier6
                                ElseIf myhier3 Is Nothing Then
                                    myhier3 = myhier6
                                ElseIf myhier4 Is Nothing Then
                                    myhier4 = myhier6
                                ElseIf myhier5 Is Nothing Then
                                    myhier5 = myhier6
                                End If
                            Next
                            ' The first empty slot decides the array size. For example, three
                            ' columns leave myhier4 empty, so a three-level composite is built
                            ' from myhier1 to myhier3, in the listed order.
                            If myhier3 Is Nothing Then 'Only two hierarchies are used for composite hierarchy
                                TolapCube1.MakeUpCompositeHierarchy(myField.FieldName, myField.FieldName, {myhier1, myhier2})
                            ElseIf myhier4 Is Nothing Then 'Only three hierarchies are used for composite hierarchy
                                TolapCube1.MakeUpCompositeHierarchy(myField.FieldName, myField.FieldName, {myhier1, myhier2, myhier3})
                            ElseIf myhier5 Is Nothing Then 'Only four hierarchies are used for composite hierarchy
                                TolapCube1.MakeUpCompositeHierarchy(myField.FieldName, myField.FieldName, {myhier1, myhier2, myhier3, myhier4})
                            Else 'Five hierarchies are used for composite hierarchy
                                TolapCube1.MakeUpCompositeHierarchy(myField.FieldName, myField.FieldName, {myhier1, myhier2, myhier3, myhier4, myhier5})
                            End If
                        End If
                    Next

                    'Add non-composite hierarchies in pivot cube
                    For intTemp = 1 To objSelectedFields.dicList.Count
                        myField = objSelectedFields.dicList(intTemp)
                        ' Fields whose Settings mention COMPOSITE were handled in the first pass
                        ' and are skipped here.
                        If InStr(myField.Settings, "COMPOSITE") = 0 Then
                            If myField.FieldName <> "" Then
                                ' A measure is added when the function name is not blank and not
                                ' "NONE" (the check ignores case). A field "Size" with function
                                ' "Sum" becomes the measure "Size (Sum)", whose aggregate comes
                                ' from GetMeasureFunction.
                                If Trim(myField.FunctionName) <> "" And UCase(myField.FunctionName) <> "NONE" Then
                                    'Add measure if function name specified
                                    With Me.TolapCube1
                                        myCMeasure = CType(.AddMeasure(myTable, myField.FieldName, myField.FieldName & " (" & myField.FunctionName & ")"), RadarSoft.WinForms.TCubeMeasure)

                                        myCMeasure.DefaultFormat = ""
                                        myCMeasure.AggregateFunction = GetMeasureFunction(myField.FunctionName)
                                    End With
                                End If

                                ' Date fields get the date hierarchy set instead of a plain
                                ' hierarchy, but can still have received a measure above.
                                If myField.FieldType = ColumnTypeEnum.Date Then
                                    AddDateHierarchy(myField.FieldName, myTable)
                                Else
                                    ' A CALCULATED field with no function still becomes a Sum
                                    ' measure, named just by the field name. It also gets a
                                    ' hierarchy just below.
                                    If InStr(myField.Settings, "CALCULATED") > 0 And (Trim(myField.FunctionName) = "" Or UCase(myField.FunctionName) = "NONE") Then
                                        myCMeasure = TolapCube1.AddMeasure(myTable, myField.FieldName, myField.FieldName)
                                        myCMeasure.DefaultFormat = ""
                                        myCMeasure.AggregateFunction = TFunction.Sum
                                    End If

                                    ' UserDefined decides which of the two dimensions holds the
                                    ' field's hierarchy.
                                    If myField.UserDefined = True Then
                                        TolapCube1.AddHierarchy("User Defined Fields", myTable, myField.FieldName, "", myField.FieldName)
                                    Else
                                        TolapCube1.AddHierarchy("Outlook Fields", myTable, myField.FieldName, "", myField.FieldName)
                                    End If
                                End If
                            End If
                        End If
                    Next

                    'Add sender Email domain hierarchy
                    If objSelectedFields.dicList.Contains("SenderEmailAddress") = True Then
                        TolapCube1.AddHierarchy("Derived Fields", myTable, "DomainName", "", "Sender Domain Name")
                    End If

                    With Me.TolapCube1
                        ' The cube is activated only after all measures and hierarchies are added,
                        ' and only when at least one field was selected.
                        .Active = True
                    End With
                End If
            End If
        End If

        ' Both views share the one cube, so their layouts draw on the same measures and
        ' hierarchies.
        TolapChart1.Cube = TolapCube1
        TolapGrid1.Cube = TolapCube1

        TolapGrid1.ShowToolbox = True
        TolapChart1.ShowToolbox = True
        myconnection.Close()
        Exit Sub
L0:
        ' Every failure after the existence check ends here. The closing steps and the Close call
        ' are skipped.
        subGlobalErrorHandler(Err, Erl, "fMain.LoadDB", "")
    End Sub

    ''' <summary>
    ''' Each date column gets nine calendar hierarchies, whose display names are formed as
    ''' "&lt;part&gt; - &lt;field&gt;", for example "Year - ReceivedTime". A composite of Year,
    ''' Quarter, Month, Day of the Month and Hour is then built from five of them, by those same
    ''' display names. Mytable is only read, not reassigned.
    ''' </summary>
    Private Sub AddDateHierarchy(ByVal strFieldName As String, ByRef Mytable As DataTable)
        'Add date hierarchies in pivot cube
        With TolapCube1
            .AddBIHierarchy(strFieldName, Mytable, "Year - " & strFieldName, strFieldName, TBIMembersType.byYear)
            .AddBIHierarchy(strFieldName, Mytable, "Quarter - " & strFieldName, strFieldName, TBIMembersType.byQuarter)
            .AddBIHierarchy(strFieldName, Mytable, "Month - " & strFieldName, strFieldName, TBIMembersType.byMonth)
            .AddBIHierarchy(strFieldName, Mytable, "Day of the Week - " & strFieldName, strFieldName, TBIMembersType.byWeekDay)
            .AddBIHierarchy(strFieldName, Mytable, "Day of the Month - " & strFieldName, strFieldName, TBIMembersType.byMonthDay)
            .AddBIHierarchy(strFieldName, Mytable, "Day of the Year - " & strFieldName, strFieldName, TBIMembersType.byYearDay)
            .AddBIHierarchy(strFieldName, Mytable, "Week Of the year - " & strFieldName, strFieldName, TBIMembersType.byWeek)
            .AddBIHierarchy(strFieldName, Mytable, "Month Number - " & strFieldName, strFieldName, TBIMembersType.byMonthNum)
            .AddBIHierarchy(strFieldName, Mytable, "Hour - " & strFieldName, strFieldName, TBIMembersType.byHour)
            .MakeUpCompositeHierarchy(strFieldName, strFieldName, {"Year - " & strFieldName, "Quarter - " & strFieldName, "Month - " & strFieldName, "Day of the Month - " & strFieldName, "Hour - " & strFieldName})
        End With
    End Sub

    ''' <summary>
    ''' The handler has no body beyond its error trap, so calculated fields get no values from here.
    ''' </summary>
    Private Sub TolapCube1_OnCalculateField(ByVal Sender As Object, ByVal e As RadarSoft.WinForms.Desktop.TCalculateFieldArgs) Handles TolapCube1.OnCalculateField
        On Error GoTo L0
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fMain.TolapCube1_OnCalculateField", "")
    End Sub

    ''' <summary>
    ''' Resume Next lets the loops go on when a hierarchy is not in the area being cleared. Grid
    ''' measures are hidden rather than pivoted out. Err.Clear leaves no stale error for the caller.
    ''' </summary>
    Private Sub ResetGrid()
        On Error Resume Next
        For Each oDim As RadarSoft.WinForms.TDimension In Me.TolapGrid1.Dimensions
            For Each oHier As RadarSoft.WinForms.THierarchy In oDim.Hierarchies
                'Pivot out column area
                Me.TolapGrid1.PivotingOut(oHier, TLayoutArea.Column)
                'Pivot out row area
                Me.TolapGrid1.PivotingOut(oHier, TLayoutArea.Row)
            Next
        Next
        For Each oMeased As RadarSoft.WinForms.TMeasure In Me.TolapGrid1.Measures
            oMeased.Visible = False
        Next
        Err.Clear()
    End Sub

    ''' <summary>
    ''' ResetGrid runs before this error trap is set, so its own errors stay swallowed. sDimension2
    ''' goes to rows and sDimension1 to columns. Names that match no hierarchy or measure are
    ''' skipped silently.
    ''' </summary>
    Public Sub ShowReportGrid2Dimensions1Measure(ByVal sDimension1 As String, ByVal sDimension2 As String, ByVal sMeasure As String, Optional ByVal blnRow As Boolean = False)
        ResetGrid()
        On Error GoTo L0
        Me.TolapGrid1.BeginUpdate()
        Dim oHier As RadarSoft.WinForms.THierarchy = Me.TolapGrid1.Dimensions.FindHierarchyByDisplayName(sDimension2)
        'Add selected 2nd dimension in pivot grid
        If oHier IsNot Nothing Then
            Me.TolapGrid1.PivotingLast(oHier, TLayoutArea.Row)
        End If
        oHier = Me.TolapGrid1.Dimensions.FindHierarchyByDisplayName(sDimension1)
        'Add selected 1st dimension in pivot grid
        If oHier IsNot Nothing Then
            Me.TolapGrid1.PivotingLast(oHier, TLayoutArea.Column)
        End If
        Dim oMsr As RadarSoft.WinForms.TMeasure = Me.TolapGrid1.Measures.FindByDisplayName(sMeasure)
        'Add selected measure in pivot grid
        If oMsr IsNot Nothing Then
            oMsr.Visible = True
        End If
        ' The chart is laid out while the grid is still between BeginUpdate and EndUpdate, so both
        ' views show the same two dimensions and measure.
        ShowReportChart2Dimensions1Measure(sDimension1, sDimension2, sMeasure, blnRow)
        Me.TolapGrid1.EndUpdate()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fMain.ShowReportGrid2Dimensions1Measure", "")
    End Sub

    ''' <summary>
    ''' Unlike ResetGrid, measures are pivoted out of both areas here, not only hidden.
    ''' </summary>
    Private Sub ResetChart()
        On Error Resume Next
        For Each oDim As RadarSoft.WinForms.TDimension In Me.TolapChart1.Dimensions
            For Each oHier As RadarSoft.WinForms.THierarchy In oDim.Hierarchies
                Me.TolapChart1.PivotingOut(oHier, TLayoutArea.Column)
                Me.TolapChart1.PivotingOut(oHier, TLayoutArea.Row)
            Next
        Next
        For Each oMeased As RadarSoft.WinForms.TMeasure In Me.TolapChart1.Measures
            Me.TolapChart1.PivotingOut(oMeased, TLayoutArea.Column)
            Me.TolapChart1.PivotingOut(oMeased, TLayoutArea.Row)
        Next
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Same placement as the grid method. blnRow sends the measure to the row area instead of the
    ''' default column area.
    ''' </summary>
    Public Sub ShowReportChart2Dimensions1Measure(ByVal sDimension1 As String, ByVal sDimension2 As String, ByVal sMeasure As String, Optional ByVal blnRow As Boolean = False)
        ResetChart()
        On Error GoTo L0
        Me.TolapChart1.BeginUpdate()

        Dim oHier As RadarSoft.WinForms.THierarchy

        oHier = Me.TolapChart1.Dimensions.FindHierarchyByDisplayName(sDimension2)
        If Not oHier Is Nothing Then
            Me.TolapChart1.PivotingLast(oHier, TLayoutArea.Row)
        End If

        oHier = Me.TolapChart1.Dimensions.FindHierarchyByDisplayName(sDimension1)
        If Not oHier Is Nothing Then
            Me.TolapChart1.PivotingLast(oHier, TLayoutArea.Column)
        End If

        Dim oMsr As RadarSoft.WinForms.TMeasure = Me.TolapChart1.Measures.FindByDisplayName(sMeasure)
        If Not oMsr Is Nothing Then
            If blnRow = True Then
                Me.TolapChart1.Pivoting(oMsr, TLayoutArea.Row)
            Else
                Me.TolapChart1.Pivoting(oMsr, TLayoutArea.Column)
            End If
            oMsr.Visible = True
        End If
        Me.TolapChart1.EndUpdate()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "frmMain.ShowReportChart2Dimensions1Measure", "")
    End Sub
    ''' <summary>
    ''' Behaves like ShowReportChart2Dimensions1Measure with blnRow False: the measure always goes
    ''' to the column area.
    ''' </summary>
    Public Sub ShowReportChart2Dimensions1Measure_Col(ByVal sDimension1 As String, ByVal sDimension2 As String, ByVal sMeasure As String)
        ResetChart()
        On Error GoTo L0
        Me.TolapChart1.BeginUpdate()

        Dim oHier As RadarSoft.WinForms.THierarchy

        oHier = Me.TolapChart1.Dimensions.FindHierarchyByDisplayName(sDimension2)
        If Not oHier Is Nothing Then
            Me.TolapChart1.PivotingLast(oHier, TLayoutArea.Row)
        End If

        oHier = Me.TolapChart1.Dimensions.FindHierarchyByDisplayName(sDimension1)
        If Not oHier Is Nothing Then
            Me.TolapChart1.PivotingLast(oHier, TLayoutArea.Column)
        End If

        Dim oMsr As RadarSoft.WinForms.TMeasure = Me.TolapChart1.Measures.FindByDisplayName(sMeasure)
        If Not oMsr Is Nothing Then
            Me.TolapChart1.Pivoting(oMsr, TLayoutArea.Column)
            oMsr.Visible = True
        End If
        Me.TolapChart1.EndUpdate()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "frmMain.ShowReportChart2Dimensions1Measure", "")
    End Sub


    ''' <summary>
    ''' blnChartMode decides which area a field's IsColumnField flag selects. In chart mode,
    ''' non-column hierarchies go last in rows and column ones go first in columns; otherwise the
    ''' two are swapped. Because PivotingFirst inserts at the front, column fields A then B end up
    ''' in the order B, A. ResetChart runs after the error trap here, unlike the two-dimension
    ''' methods.
    ''' </summary>
    Public Sub ShowReportChartDynamic(ByVal colHierarchy As cViewFields, ByVal colMeasure As cViewFields, ByVal blnChartMode As Boolean)
        On Error GoTo L0
        ResetChart()
        Me.TolapChart1.BeginUpdate()
        Dim oHier As RadarSoft.WinForms.THierarchy
        Dim obj As Object
        Dim oViewField As cViewField
        For Each obj In colHierarchy.dicList
            oViewField = obj
            If Not oViewField Is Nothing Then
                oHier = Me.TolapChart1.Dimensions.FindHierarchyByDisplayName(oViewField.DisplayName)
                If Not oHier Is Nothing Then
                    If blnChartMode = True Then
                        If oViewField.IsColumnField = False Then
                            Me.TolapChart1.PivotingLast(oHier, TLayoutArea.Row)
                        Else
                            Me.TolapChart1.PivotingFirst(oHier, TLayoutArea.Column)
                        End If
                    Else
                        If oViewField.IsColumnField = True Then
                            Me.TolapChart1.PivotingLast(oHier, TLayoutArea.Row)
                        Else
                            Me.TolapChart1.PivotingFirst(oHier, TLayoutArea.Column)
                        End If
                    End If
                End If
            End If
        Next

        For Each obj In colMeasure.dicList
            oViewField = obj
            Dim oMsr As RadarSoft.WinForms.TMeasure = Me.TolapChart1.Measures.FindByDisplayName(oViewField.DisplayName)
            If Not oMsr Is Nothing Then
                ' In chart mode, measures go to the side opposite their hierarchies: non-column
                ' measures go to columns and column ones go to rows. Outside chart mode, every
                ' measure goes to rows.
                If blnChartMode = True Then
                    If oViewField.IsColumnField = False Then
                        Me.TolapChart1.Pivoting(oMsr, TLayoutArea.Column)
                    Else
                        Me.TolapChart1.Pivoting(oMsr, TLayoutArea.Row)
                    End If
                Else
                    Me.TolapChart1.Pivoting(oMsr, TLayoutArea.Row)
                End If

                ' MeasurePosition is set on the grid's shared axes layout, so with several
                ' measures the last one found decides the position for all.
                oMsr.Grid.AxesLayout.MeasurePosition = CType(oViewField.MeasurePosition, RadarSoft.Common.TMeasurePosition)

                oMsr.Visible = True
            End If
        Next

        Me.TolapChart1.EndUpdate()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "frmMain.ShowReportChartDynamic", "")
    End Sub


End Class
