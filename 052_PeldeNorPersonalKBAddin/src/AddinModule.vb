''' <summary>
''' The add-in module's handler joined in New (AddHandler adxOutlookEvents.ExplorerFolderSwitch):
''' another folder shown in the explorer has other views and other KB items selected, so the
''' current view is taken from that folder and the ribbon's menus are built again.
''' </summary>
Partial Public Class AddinModule

    Private Sub adxOutlookEvents_ExplorerFolderSwitch(ByVal sender As Object, ByVal explorer As Object)
10:     On Error GoTo L0
20:     Dim oufFolder As Outlook.MAPIFolder = Nothing
30:     On Error Resume Next
40:     oufFolder = explorer.CurrentFolder
50:     SelectedViewID = CStr(fnz(explorer.CurrentView.Name))
60:     Err.Clear()
70:     On Error GoTo L0
80:     If oufFolder IsNot Nothing Then
90:         CType(dnViews, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
100:        InvalidateRibbon()
110:    End If
120:    oufFolder = Nothing
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err, Erl, "Explorer.adxOutlookEvents_ExplorerFolderSwitch", "")
    End Sub

End Class
