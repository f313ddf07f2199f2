namespace PeldeNor.TeamIssueTrackerOLAPStatistics
{
    public partial class frmMain : global::System.Windows.Forms.Form
    {
        public void ShowReportChartDynamic(cViewFields colHierarchy, cViewFields colMeasure, bool blnChartMode)
        {
            int lngCounter = 0;

            global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();

            try
            {
                lngCounter = 2;
                ResetChart();
                lngCounter = 3;

                TolapChart1.BeginUpdate();
                lngCounter = 4;

                lngCounter = 5;

                lngCounter = 6;

                var loopTo = colHierarchy.dicList.GetEnumerator();
                while (loopTo.MoveNext())
                {
                    var objDictionaryEntry = global::System.Runtime.CompilerServices.RuntimeHelpers.GetObjectValue(loopTo.Current);
                    lngCounter = 7;
                    var objColumn = (cViewField)objDictionaryEntry;
                    lngCounter = 8;

                    if (objColumn is object)
                    {
                        lngCounter = 9;
                        var objFoundHierarchy = TolapChart1.Dimensions.FindHierarchyByDisplayName(objColumn.DisplayName);
                        lngCounter = 10;

                        if (objFoundHierarchy is object)
                        {
                            lngCounter = 11;

                            if (blnChartMode)
                            {
                                lngCounter = 12;

                                if (!objColumn.IsColumnField)
                                {
                                    lngCounter = 13;
                                    TolapChart1.PivotingLast(objFoundHierarchy, RadarSoft.Common.TLayoutArea.laRow);
                                    lngCounter = 14;
                                }
                                else
                                {
                                    lngCounter = 15;
                                    TolapChart1.PivotingFirst(objFoundHierarchy, RadarSoft.Common.TLayoutArea.laColumn);
                                    lngCounter = 16;
                                }

                                lngCounter = 17;
                            }
                            else
                            {
                                lngCounter = 18;

                                if (objColumn.IsColumnField)
                                {
                                    lngCounter = 19;
                                    TolapChart1.PivotingLast(objFoundHierarchy, RadarSoft.Common.TLayoutArea.laRow);
                                    lngCounter = 20;
                                }
                                else
                                {
                                    lngCounter = 21;
                                    TolapChart1.PivotingFirst(objFoundHierarchy, RadarSoft.Common.TLayoutArea.laColumn);
                                    lngCounter = 22;
                                }

                                lngCounter = 23;
                            }

                            lngCounter = 24;
                        }

                        lngCounter = 25;
                    }

                    lngCounter = 26;
                }

                if (loopTo is global::System.IDisposable)
                    (loopTo as global::System.IDisposable).Dispose();
                lngCounter = 27;

                var loopTo1 = colMeasure.dicList.GetEnumerator();
                while (loopTo1.MoveNext())
                {
                    var objDictionaryEntry = global::System.Runtime.CompilerServices.RuntimeHelpers.GetObjectValue(loopTo1.Current);
                    lngCounter = 28;
                    var objColumn = (cViewField)objDictionaryEntry;
                    lngCounter = 29;
                    var objFoundMeasure = TolapChart1.Measures.FindByDisplayName(objColumn.DisplayName);
                    lngCounter = 30;

                    if (objFoundMeasure is object)
                    {
                        lngCounter = 31;

                        if (blnChartMode)
                        {
                            lngCounter = 32;

                            if (!objColumn.IsColumnField)
                            {
                                lngCounter = 33;
                                TolapChart1.Pivoting(objFoundMeasure, RadarSoft.Common.TLayoutArea.laColumn);
                                lngCounter = 34;
                            }
                            else
                            {
                                lngCounter = 35;
                                TolapChart1.Pivoting(objFoundMeasure, RadarSoft.Common.TLayoutArea.laRow);
                                lngCounter = 36;
                            }

                            lngCounter = 37;
                        }
                        else
                        {
                            lngCounter = 38;
                            TolapChart1.Pivoting(objFoundMeasure, RadarSoft.Common.TLayoutArea.laRow);
                            lngCounter = 39;
                        }

                        lngCounter = 40;
                        objFoundMeasure.Grid.AxesLayout.MeasurePosition = (RadarSoft.Common.TMeasurePosition)objColumn.MeasurePosition;
                        lngCounter = 41;
                        objFoundMeasure.Visible = true;
                        lngCounter = 42;
                    }

                    lngCounter = 43;
                }

                if (loopTo1 is global::System.IDisposable)
                    (loopTo1 as global::System.IDisposable).Dispose();
                lngCounter = 44;
                TolapChart1.EndUpdate();
                lngCounter = 45;
            }
            catch (global::System.Exception ex)
            {
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex, lngCounter);
                lngCounter = 46;
                modErrorHandling.subGlobalErrorHandler((global::Microsoft.VisualBasic.ErrObject)global::Microsoft.VisualBasic.Information.Err(), global::Microsoft.VisualBasic.Information.Erl(), "frmMain.ShowReportChartDynamic", "");
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
        }

        public void ShowReportGridDynamic(cViewFields colHierarchy, cViewFields colMeasure, bool blnChartMode)
        {
            int lngCounter = 0;

            global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();

            try
            {
                lngCounter = 2;
                ResetGrid();
                lngCounter = 3;

                TolapGrid1.BeginUpdate();
                lngCounter = 4;

                lngCounter = 5;

                lngCounter = 6;
                var loopTo = colHierarchy.dicList.GetEnumerator();
                while (loopTo.MoveNext())
                {
                    var objDictionaryEntry = global::System.Runtime.CompilerServices.RuntimeHelpers.GetObjectValue(loopTo.Current);
                    lngCounter = 7;
                    var objColumn = (cViewField)objDictionaryEntry;
                    lngCounter = 8;
                    var objFoundHierarchy = TolapGrid1.Dimensions.FindHierarchyByDisplayName(objColumn.DisplayName);
                    lngCounter = 9;

                    if (objFoundHierarchy is object)
                    {
                        lngCounter = 10;

                        if (!blnChartMode)
                        {
                            lngCounter = 11;

                            if (!objColumn.IsColumnField)
                            {
                                lngCounter = 12;
                                TolapGrid1.Pivoting(objFoundHierarchy, RadarSoft.Common.TLayoutArea.laRow, checked((short)objColumn.IndexNumber));
                                lngCounter = 13;
                            }
                            else
                            {
                                lngCounter = 14;
                                TolapGrid1.Pivoting(objFoundHierarchy, RadarSoft.Common.TLayoutArea.laColumn, checked((short)objColumn.IndexNumber));
                                lngCounter = 15;
                            }

                            lngCounter = 16;
                        }
                        else
                        {
                            lngCounter = 17;

                            if (objColumn.IsColumnField)
                            {
                                lngCounter = 18;
                                TolapGrid1.Pivoting(objFoundHierarchy, RadarSoft.Common.TLayoutArea.laRow, checked((short)objColumn.IndexNumber));
                                lngCounter = 19;
                            }
                            else
                            {
                                lngCounter = 20;
                                TolapGrid1.Pivoting(objFoundHierarchy, RadarSoft.Common.TLayoutArea.laColumn, checked((short)objColumn.IndexNumber));
                                lngCounter = 21;
                            }

                            lngCounter = 22;
                        }

                        lngCounter = 23;
                    }

                    lngCounter = 24;
                }

                if (loopTo is global::System.IDisposable)
                    (loopTo as global::System.IDisposable).Dispose();
                lngCounter = 25;
                var loopTo1 = colMeasure.dicList.GetEnumerator();
                while (loopTo1.MoveNext())
                {
                    var objDictionaryEntry = global::System.Runtime.CompilerServices.RuntimeHelpers.GetObjectValue(loopTo1.Current);
                    lngCounter = 26;
                    var objColumn = (cViewField)objDictionaryEntry;
                    lngCounter = 27;
                    var objFoundMeasure = TolapGrid1.Measures.FindByDisplayName(objColumn.DisplayName);
                    lngCounter = 28;
                    if (objFoundMeasure is object)
                        objFoundMeasure.Grid.AxesLayout.MeasurePosition = (RadarSoft.Common.TMeasurePosition)objColumn.MeasurePosition;
                    lngCounter = 29;

                    if (objFoundMeasure is object)
                    {
                        lngCounter = 30;
                        objFoundMeasure.Visible = true;
                        lngCounter = 31;
                    }

                    lngCounter = 32;
                }

                if (loopTo1 is global::System.IDisposable)
                    (loopTo1 as global::System.IDisposable).Dispose();
                lngCounter = 33;
                TolapGrid1.EndUpdate();
                lngCounter = 34;
            }
            catch (global::System.Exception ex)
            {
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex, lngCounter);
                lngCounter = 35;
                modErrorHandling.subGlobalErrorHandler((global::Microsoft.VisualBasic.ErrObject)global::Microsoft.VisualBasic.Information.Err(), global::Microsoft.VisualBasic.Information.Erl(), "frmMain.ShowReportGridDynamic", "");
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
        }

        public void OpenCustomReport(string strFullReportPath)
        {
            int lngCounter = 0;
            var objLoadedColumns = new cViewFields();
            var objLoadedMeasures = new cViewFields();
            var oDOMDoc = new global::System.Xml.XmlDocument();
            global::System.Xml.XmlNodeList oNodeList;
            global::System.Xml.XmlNode oNode;
            var blnChartMode = default(bool);
            global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();

            try
            {
                lngCounter = 11;

                if (PeldeNor.TeamIssueTrackerOLAPStatistics.My.MyProject.Computer.FileSystem.FileExists(strFullReportPath))
                {
                    lngCounter = 12;
                    oDOMDoc.XmlResolver = null;
                    oDOMDoc.Load(strFullReportPath);
                    lngCounter = 13;

                    lngCounter = 14;
                    oNodeList = oDOMDoc.GetElementsByTagName("DIMENSIONS");
                    lngCounter = 15;

                    if (oNodeList is object)
                    {
                        lngCounter = 16;

                        if (oNodeList.Count > 0)
                        {
                            lngCounter = 17;
                            int oNodeListCount = oNodeList.Item(0).ChildNodes.Count;
                            lngCounter = 18;

                            for (int intNodeIndex = 0, loopTo = checked(oNodeListCount - 1); intNodeIndex <= loopTo; intNodeIndex++)
                            {
                                lngCounter = 19;
                                oNode = oNodeList.Item(0).ChildNodes.Item(intNodeIndex);
                                lngCounter = 20;
                                var objColumn = new cViewField();
                                lngCounter = 21;
                                objColumn.FromText(oNode.InnerText);
                                lngCounter = 22;

                                if (global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(global::Microsoft.VisualBasic.Strings.Trim(global::Microsoft.VisualBasic.CompilerServices.Conversions.ToString(objLoadedColumns.dicList.Contains(objColumn.DisplayName))), "", false) != 0)
                                {
                                    lngCounter = 23;
                                    objLoadedColumns.dicList.Add(objColumn, objColumn.DisplayName);
                                    lngCounter = 24;
                                }

                                lngCounter = 25;
                            }

                            lngCounter = 26;
                        }

                        lngCounter = 27;
                    }

                    lngCounter = 28;
                    oNodeList = oDOMDoc.GetElementsByTagName("MEASURES");
                    lngCounter = 29;

                    if (oNodeList is object)
                    {
                        lngCounter = 30;

                        if (oNodeList.Count > 0)
                        {
                            lngCounter = 31;
                            int oNodeListCount = oNodeList.Item(0).ChildNodes.Count;
                            lngCounter = 32;

                            for (int intNodeIndex = 0, loopTo1 = checked(oNodeListCount - 1); intNodeIndex <= loopTo1; intNodeIndex++)
                            {
                                lngCounter = 33;
                                oNode = oNodeList.Item(0).ChildNodes.Item(intNodeIndex);
                                lngCounter = 34;
                                var objMeasure = new cViewField();
                                lngCounter = 35;
                                objMeasure.FromText(oNode.InnerText);
                                lngCounter = 36;

                                if (global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(global::Microsoft.VisualBasic.Strings.Trim(global::Microsoft.VisualBasic.CompilerServices.Conversions.ToString(objLoadedMeasures.dicList.Contains(objMeasure.DisplayName))), "", false) != 0)
                                {
                                    lngCounter = 37;
                                    objLoadedMeasures.dicList.Add(objMeasure, objMeasure.DisplayName);
                                    lngCounter = 38;
                                }

                                lngCounter = 39;
                            }

                            lngCounter = 40;
                        }

                        lngCounter = 41;
                    }

                    lngCounter = 42;
                    oDOMDoc = null;
                    lngCounter = 43;

                    if (objLoadedColumns.dicList.Count > 0 & objLoadedMeasures.dicList.Count > 0)
                    {
                        lngCounter = 44;
                        ShowReportGridDynamic(objLoadedColumns, objLoadedMeasures, blnChartMode);
                        lngCounter = 45;
                        ShowReportChartDynamic(objLoadedColumns, objLoadedMeasures, blnChartMode);
                        lngCounter = 46;
                    }

                    lngCounter = 47;
                }

                lngCounter = 48;
                objLoadedColumns = null;
                lngCounter = 49;
                objLoadedMeasures = null;
                lngCounter = 50;
            }
            catch (global::System.Exception ex)
            {
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex, lngCounter);
                lngCounter = 51;
                modErrorHandling.subGlobalErrorHandler((global::Microsoft.VisualBasic.ErrObject)global::Microsoft.VisualBasic.Information.Err(), global::Microsoft.VisualBasic.Information.Erl(), "frmMain.OpenCustomReport", "");
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
        }

        void SaveOLAPViewFile(bool blnSaveAsInFile)
        {
            int lngCounter = 0;
            var objLoadedColumns = new cViewFields();
            var objLoadedMeasures = new cViewFields();
            var strReportNameToSaveAs = "";
            global::RadarSoft.WinForms.TDimensions objDimensions = null;
            global::RadarSoft.WinForms.TMeasures objMeasures = null;
            var blnChartMode = default(bool);
            var strFullReportPathToSave = "";
            global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();

            try
            {
                lngCounter = 9;

                if (global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(tcOLAP.SelectedTab.Text, "Chart", false) == 0)
                {
                    lngCounter = 10;
                    objDimensions = TolapChart1.Dimensions;
                    lngCounter = 11;
                    objMeasures = TolapChart1.Measures;
                    lngCounter = 12;
                    blnChartMode = true;
                    lngCounter = 13;
                }
                else if (global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(tcOLAP.SelectedTab.Text, "Grid", false) == 0)
                {
                    lngCounter = 14;
                    objDimensions = TolapGrid1.Dimensions;
                    lngCounter = 15;
                    objMeasures = TolapGrid1.Measures;
                    lngCounter = 16;
                    blnChartMode = false;
                    lngCounter = 17;
                }

                lngCounter = 18;
                var loopTo = objDimensions.GetEnumerator();
                while (loopTo.MoveNext())
                {
                    global::RadarSoft.WinForms.TDimension objDimension = loopTo.Current;
                    lngCounter = 19;
                    var loopTo1 = objDimension.Hierarchies.GetEnumerator();
                    while (loopTo1.MoveNext())
                    {
                        global::RadarSoft.WinForms.THierarchy objHierarchy = loopTo1.Current;
                        lngCounter = 20;

                        if (objHierarchy.State != RadarSoft.Common.THierarchyState.hsNotInitialized & objHierarchy.State != RadarSoft.Common.THierarchyState.hsInitialized)
                        {
                            lngCounter = 21;
                            cViewField objColumn = new cViewField();
                            lngCounter = 22;
                            var withBlock = objColumn;
                            lngCounter = 23;
                            withBlock.DisplayName = objHierarchy.DisplayName;
                            lngCounter = 24;

                            if (objDimension.Grid.AxesLayout.ColumnAxis.Contains(objHierarchy))
                            {
                                lngCounter = 25;
                                withBlock.IsColumnField = true;
                                lngCounter = 26;
                                withBlock.IndexNumber = objDimension.Grid.AxesLayout.ColumnAxis.IndexOf(objHierarchy);
                                lngCounter = 27;
                            }
                            else if (objDimension.Grid.AxesLayout.RowAxis.Contains(objHierarchy))
                            {
                                lngCounter = 28;
                                withBlock.IsColumnField = false;
                                lngCounter = 29;
                                withBlock.IndexNumber = objDimension.Grid.AxesLayout.RowAxis.IndexOf(objHierarchy);
                                lngCounter = 30;
                            }

                            lngCounter = 31;
                            withBlock = null;

                            if (!objLoadedColumns.dicList.Contains(objColumn.DisplayName))
                            {
                                lngCounter = 32;
                                objLoadedColumns.dicList.Add(objColumn, objColumn.DisplayName);
                                lngCounter = 33;
                            }

                            lngCounter = 34;
                        }

                        lngCounter = 35;
                    }

                    if (loopTo1 is global::System.IDisposable)
                        (loopTo1 as global::System.IDisposable).Dispose();
                    lngCounter = 36;
                }

                if (loopTo is global::System.IDisposable)
                    (loopTo as global::System.IDisposable).Dispose();
                lngCounter = 37;

                var loopTo2 = objMeasures.GetEnumerator();
                while (loopTo2.MoveNext())
                {
                    var objMeasure = loopTo2.Current;
                    lngCounter = 38;

                    if (objMeasure.IsActive)
                    {
                        lngCounter = 39;
                        var intMeasurePosition = (int)objMeasure.Grid.AxesLayout.MeasurePosition;
                        lngCounter = 40;
                        cViewField objColumn = new cViewField();
                        lngCounter = 41;
                        var withBlock1 = objColumn;
                        lngCounter = 42;
                        withBlock1.DisplayName = objMeasure.DisplayName;
                        lngCounter = 43;
                        withBlock1.MeasurePosition = intMeasurePosition;
                        lngCounter = 44;

                        if (!objMeasure.Visible)
                        {
                            lngCounter = 45;
                            withBlock1.IsColumnField = true;
                            lngCounter = 46;
                        }
                        else
                        {
                            lngCounter = 47;
                            withBlock1.IsColumnField = false;
                            lngCounter = 48;
                        }

                        lngCounter = 49;

                        if (blnChartMode)
                        {
                            lngCounter = 50;
                            withBlock1.IndexNumber = TolapChart1.Measures.IndexOf(objMeasure);
                            lngCounter = 51;
                        }
                        else
                        {
                            lngCounter = 52;
                            withBlock1.IndexNumber = TolapGrid1.Measures.IndexOf(objMeasure);
                            lngCounter = 53;
                        }

                        lngCounter = 54;
                        withBlock1 = null;

                        if (!objLoadedMeasures.dicList.Contains(objColumn.DisplayName))
                        {
                            lngCounter = 55;
                            objLoadedMeasures.dicList.Add(objColumn, objColumn.DisplayName);
                            lngCounter = 56;
                        }

                        lngCounter = 57;
                    }

                    lngCounter = 58;
                }

                if (loopTo2 is global::System.IDisposable)
                    (loopTo2 as global::System.IDisposable).Dispose();
                lngCounter = 59;

                if (objLoadedColumns.dicList.Count > 0 & objLoadedMeasures.dicList.Count > 0)
                {
                    lngCounter = 60;

                    if (blnSaveAsInFile)
                    {
                        lngCounter = 61;
                        strFullReportPathToSave = ShowSaveReportViewToFile();
                        lngCounter = 62;
                    }
                    else
                    {
                        lngCounter = 63;
                        PeldeNor.TeamIssueTrackerOLAPStatistics.My.MyProject.Forms.frmReportName.ShowDialog();
                        lngCounter = 64;
                        strReportNameToSaveAs = PeldeNor.TeamIssueTrackerOLAPStatistics.My.MyProject.Forms.frmReportName.strReportName;
                        lngCounter = 65;
                        PeldeNor.TeamIssueTrackerOLAPStatistics.My.MyProject.Forms.frmReportName.Dispose();
                        lngCounter = 66;
                        strFullReportPathToSave = modGlobal.GetViewsFolder() + strReportNameToSaveAs + ".olapreport";
                        lngCounter = 67;

                        if (PeldeNor.TeamIssueTrackerOLAPStatistics.My.MyProject.Computer.FileSystem.FileExists(strFullReportPathToSave))
                        {
                            lngCounter = 68;
                            PeldeNor.TeamIssueTrackerOLAPStatistics.My.MyProject.Computer.FileSystem.DeleteFile(strFullReportPathToSave);
                            lngCounter = 69;
                        }

                        lngCounter = 70;
                    }

                    lngCounter = 71;

                    if (global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(strFullReportPathToSave, "", false) != 0)
                    {
                        lngCounter = 72;
                        SaveCustomReport(strFullReportPathToSave, ref objLoadedColumns, ref objLoadedMeasures, blnChartMode);
                        lngCounter = 73;
                    }

                    lngCounter = 74;
                }

                lngCounter = 75;
                objLoadedColumns = null;
                lngCounter = 76;
                objLoadedMeasures = null;
                lngCounter = 77;
            }
            catch (global::System.Exception ex)
            {
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex, lngCounter);
                lngCounter = 78;
                modErrorHandling.subGlobalErrorHandler((global::Microsoft.VisualBasic.ErrObject)global::Microsoft.VisualBasic.Information.Err(), global::Microsoft.VisualBasic.Information.Erl(), "fMain.SaveOLAPViewFile", "");
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
        }

        void ExitToolStripMenuItem_Click(object sender, global::System.EventArgs e)
        {
            SubEnd();
        }

        void tsOpenView_Click(object sender, global::System.EventArgs e)
        {
            OpenOLAPViewFile();
        }

        void SaveOLAPViewAsToolStripMenuItem_Click(object sender, global::System.EventArgs e)
        {
            SaveOLAPViewFile(true);
        }

        void EmptyChartGridToolStripMenuItem_Click(object sender, global::System.EventArgs e)
        {
            EmptyGridChartReset();
        }

        void tsSaveView_Click(object sender, global::System.EventArgs e)
        {
            SaveOLAPViewFile(false);
        }

        void SynchronizeChartGridToolStripMenuItem_Click(object sender, global::System.EventArgs e)
        {
            SynchronizeView();
        }

        void tsSyncChartGrid_Click(object sender, global::System.EventArgs e)
        {
            SynchronizeView();
        }

        void OpenOLAPViewFile()
        {
            int lngCounter = 0;
            global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();

            try
            {
                lngCounter = 2;
                var strViewFieldPath = "";
                lngCounter = 3;
                PeldeNor.TeamIssueTrackerOLAPStatistics.My.MyProject.Forms.frmViews.ShowDialog();
                lngCounter = 4;
                strViewFieldPath = PeldeNor.TeamIssueTrackerOLAPStatistics.My.MyProject.Forms.frmViews.ViewFieldPath;
                lngCounter = 5;
                PeldeNor.TeamIssueTrackerOLAPStatistics.My.MyProject.Forms.frmViews = null;
                lngCounter = 6;

                if (global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(strViewFieldPath, "", false) != 0)
                {
                    lngCounter = 7;
                    OpenCustomReport(strViewFieldPath);
                    lngCounter = 8;
                }

                lngCounter = 9;
            }
            catch (global::System.Exception ex)
            {
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex, lngCounter);
                lngCounter = 10;
                modErrorHandling.subGlobalErrorHandler((global::Microsoft.VisualBasic.ErrObject)global::Microsoft.VisualBasic.Information.Err(), global::Microsoft.VisualBasic.Information.Erl(), "fMain.OpenOLAPViewFile", "");
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
        }

        void SynchronizeView()
        {
            int lngCounter = 0;
            var objLoadedColumns = new cViewFields();
            var objLoadedMeasures = new cViewFields();
            global::RadarSoft.WinForms.TDimensions objDimensions = null;
            global::RadarSoft.WinForms.TMeasures objMeasures = null;
            var blnChartMode = default(bool);
            global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();

            try
            {
                lngCounter = 7;

                if (global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(tcOLAP.SelectedTab.Text, "Chart", false) == 0)
                {
                    lngCounter = 8;
                    objDimensions = TolapChart1.Dimensions;
                    lngCounter = 9;
                    objMeasures = TolapChart1.Measures;
                    lngCounter = 10;
                    blnChartMode = true;
                    lngCounter = 11;
                }
                else if (global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(tcOLAP.SelectedTab.Text, "Grid", false) == 0)
                {
                    lngCounter = 12;
                    objDimensions = TolapGrid1.Dimensions;
                    lngCounter = 13;
                    objMeasures = TolapGrid1.Measures;
                    lngCounter = 14;
                    blnChartMode = false;
                    lngCounter = 15;
                }

                lngCounter = 16;
                var loopTo = objDimensions.GetEnumerator();
                while (loopTo.MoveNext())
                {
                    global::RadarSoft.WinForms.TDimension objDimension = loopTo.Current;
                    lngCounter = 17;
                    var loopTo1 = objDimension.Hierarchies.GetEnumerator();
                    while (loopTo1.MoveNext())
                    {
                        global::RadarSoft.WinForms.THierarchy objHierarchy = loopTo1.Current;
                        lngCounter = 18;

                        if (objHierarchy.State != RadarSoft.Common.THierarchyState.hsNotInitialized & objHierarchy.State != RadarSoft.Common.THierarchyState.hsInitialized)
                        {
                            lngCounter = 19;
                            cViewField objColumn = new cViewField();
                            lngCounter = 20;
                            var withBlock = objColumn;
                            lngCounter = 21;
                            withBlock.DisplayName = objHierarchy.DisplayName;
                            lngCounter = 22;

                            if (objDimension.Grid.AxesLayout.ColumnAxis.Contains(objHierarchy))
                            {
                                lngCounter = 23;
                                withBlock.IsColumnField = true;
                                lngCounter = 24;
                                withBlock.IndexNumber = objDimension.Grid.AxesLayout.ColumnAxis.IndexOf(objHierarchy);
                                lngCounter = 25;
                            }
                            else if (objDimension.Grid.AxesLayout.RowAxis.Contains(objHierarchy))
                            {
                                lngCounter = 26;
                                withBlock.IsColumnField = false;
                                lngCounter = 27;
                                withBlock.IndexNumber = objDimension.Grid.AxesLayout.RowAxis.IndexOf(objHierarchy);
                                lngCounter = 28;
                            }

                            lngCounter = 29;
                            withBlock = null;

                            if (!objLoadedColumns.dicList.Contains(objColumn.DisplayName))
                            {
                                lngCounter = 30;
                                objLoadedColumns.dicList.Add(objColumn, objColumn.DisplayName);
                                lngCounter = 31;
                            }

                            lngCounter = 32;
                        }

                        lngCounter = 33;
                    }

                    if (loopTo1 is global::System.IDisposable)
                        (loopTo1 as global::System.IDisposable).Dispose();
                    lngCounter = 34;
                }

                if (loopTo is global::System.IDisposable)
                    (loopTo as global::System.IDisposable).Dispose();
                lngCounter = 35;

                var loopTo2 = objMeasures.GetEnumerator();
                while (loopTo2.MoveNext())
                {
                    var objMeasure = loopTo2.Current;
                    lngCounter = 36;

                    if (objMeasure.IsActive)
                    {
                        lngCounter = 37;
                        var intMeasurePosition = (int)objMeasure.Grid.AxesLayout.MeasurePosition;
                        lngCounter = 38;
                        cViewField objColumn = new cViewField();
                        lngCounter = 39;
                        var withBlock1 = objColumn;
                        lngCounter = 40;
                        withBlock1.DisplayName = objMeasure.DisplayName;
                        lngCounter = 41;
                        withBlock1.MeasurePosition = intMeasurePosition;
                        lngCounter = 42;

                        if (!objMeasure.Visible)
                        {
                            lngCounter = 43;
                            withBlock1.IsColumnField = true;
                            lngCounter = 44;
                        }
                        else
                        {
                            lngCounter = 45;
                            withBlock1.IsColumnField = false;
                            lngCounter = 46;
                        }

                        lngCounter = 47;

                        if (blnChartMode)
                        {
                            lngCounter = 48;
                            withBlock1.IndexNumber = TolapChart1.Measures.IndexOf(objMeasure);
                            lngCounter = 49;
                        }
                        else
                        {
                            lngCounter = 50;
                            withBlock1.IndexNumber = TolapGrid1.Measures.IndexOf(objMeasure);
                            lngCounter = 51;
                        }

                        lngCounter = 52;
                        withBlock1 = null;

                        if (!objLoadedMeasures.dicList.Contains(objColumn.DisplayName))
                        {
                            lngCounter = 53;
                            objLoadedMeasures.dicList.Add(objColumn, objColumn.DisplayName);
                            lngCounter = 54;
                        }

                        lngCounter = 55;
                    }

                    lngCounter = 56;
                }

                if (loopTo2 is global::System.IDisposable)
                    (loopTo2 as global::System.IDisposable).Dispose();
                lngCounter = 57;

                if (objLoadedColumns.dicList.Count > 0 & objLoadedMeasures.dicList.Count > 0)
                {
                    lngCounter = 58;

                    if (blnChartMode)
                    {
                        lngCounter = 59;
                        ShowReportGridDynamic(objLoadedColumns, objLoadedMeasures, blnChartMode);
                        lngCounter = 60;
                        tcOLAP.SelectedIndex = 0;
                        lngCounter = 61;
                    }
                    else
                    {
                        lngCounter = 62;
                        ShowReportChartDynamic(objLoadedColumns, objLoadedMeasures, blnChartMode);
                        lngCounter = 63;
                        tcOLAP.SelectedIndex = 1;
                        lngCounter = 64;
                    }

                    lngCounter = 65;
                }

                lngCounter = 66;
                objLoadedColumns = null;
                lngCounter = 67;
                objLoadedMeasures = null;
                lngCounter = 68;
            }
            catch (global::System.Exception ex)
            {
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex, lngCounter);
                lngCounter = 69;
                modErrorHandling.subGlobalErrorHandler((global::Microsoft.VisualBasic.ErrObject)global::Microsoft.VisualBasic.Information.Err(), global::Microsoft.VisualBasic.Information.Erl(), "fMain.SynchronizeView", "");
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
        }

        public frmMain()
        {
            FormClosing += new global::System.Windows.Forms.FormClosingEventHandler(frmMain_FormClosing);
            Load += new global::System.EventHandler(frmMain_Load);
            Resize += new global::System.EventHandler(frmMain_Resize);
            intOutlookVersion = 0L;
            InitializeComponent();
        }

        void tsResetChartGrid_Click(object sender, global::System.EventArgs e)
        {
            EmptyGridChartReset();
        }

        void tsOpenSchema_Click(object sender, global::System.EventArgs e)
        {
            ShowOpenOfflineCubeFile("");
        }

        void LoadOfflineCubeToolStripMenuItem_Click(object sender, global::System.EventArgs e)
        {
            ShowOpenOfflineCubeFile("");
        }

        void LoadReportViewFromFileToolStripMenuItem_Click(object sender, global::System.EventArgs e)
        {
            ShowOpenReportViewFromFile();
        }

        void GenerateOfflineCubeToolStripMenuItem_Click(object sender, global::System.EventArgs e)
        {
            ShowSaveOfflineCubeToFile(false);
        }

        void SaveCubeUncompressedToolStripMenuItem_Click(object sender, global::System.EventArgs e)
        {
            ShowSaveOfflineCubeToFile(true);
        }

        string ShowSaveOfflineCubeToFile(bool blnUnCompressed = false)
        {
            string ShowSaveOfflineCubeToFileRet = default;
            int lngCounter = 0;
            global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();

            try
            {
                lngCounter = 2;

                if (!TolapCube1.Active)
                {
                    ShowSaveOfflineCubeToFileRet = "";
                    return ShowSaveOfflineCubeToFileRet;
                }

                lngCounter = 3;
                var strFilePath = "";
                lngCounter = 4;
                var withBlock = SaveFileDialog1;
                lngCounter = 5;

                if (blnUnCompressed)
                {
                    lngCounter = 6;
                    withBlock.Filter = "Offline Uncompressed Cube file (*.offlinecube)|*.offlinecube";
                    lngCounter = 7;
                }
                else
                {
                    lngCounter = 8;
                    withBlock.Filter = "Offline Compressed Cube file (*.offlinecube)|*.offlinecube";
                    lngCounter = 9;
                }

                lngCounter = 10;
                withBlock.FilterIndex = 0;
                lngCounter = 11;
                withBlock.OverwritePrompt = true;
                lngCounter = 12;
                withBlock.ShowDialog();
                lngCounter = 13;
                strFilePath = withBlock.FileName;
                lngCounter = 14;
                withBlock = null;
                lngCounter = 15;
                ShowSaveOfflineCubeToFileRet = strFilePath;
                lngCounter = 16;

                if (global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(strFilePath, "", false) != 0)
                {
                    lngCounter = 17;

                    if (!blnUnCompressed)
                    {
                        lngCounter = 18;
                        TolapCube1.SaveCompressed(strFilePath);
                        lngCounter = 19;
                    }
                    else
                    {
                        lngCounter = 20;
                        TolapCube1.SaveUncompressed(strFilePath);
                        lngCounter = 21;
                    }

                    lngCounter = 22;
                }

                lngCounter = 23;
            }
            catch (global::System.Exception ex)
            {
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex, lngCounter);
                lngCounter = 24;
                modErrorHandling.subGlobalErrorHandler((global::Microsoft.VisualBasic.ErrObject)global::Microsoft.VisualBasic.Information.Err(), global::Microsoft.VisualBasic.Information.Erl(), "fMain.ShowSaveOfflineCubeToFile", "");
                global::Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }

            return ShowSaveOfflineCubeToFileRet;
        }
    }
}
