' On startup the form restores UI settings and registry settings, then reads the process command
' line as three "|"-separated parts: an Outlook folder, a database and an Outlook version number.
' When both the folder and the database part are present, it shows the folder in the status bar
' and loads the database through subLoadDB. Otherwise it asks the user to start the tool from
' Outlook. On closing, both kinds of settings are saved again.
Imports RadarSoft.Common
Imports RadarSoft.WinForms.Desktop
Imports RadarSoft.WinForms.GridChart
Imports RadarSoft.WinForms.Grid
Imports System.Data.OleDb
Imports PeldeNor.OLAP.Helper

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Const DB_ACCESS As String = "OSO.mdb"

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    Private objReportFolderNode As TreeNode
    Private strCurrentActiveViewPath As String = ""

    ''' <summary>
    ''' Removes exactly one trailing "/" or "\", so "C:\Data\\" becomes "C:\Data\" and "C:\Data" is
    ''' returned unchanged; an empty path also comes back empty.
    ''' </summary>
    Function fncClearEndSlash(ByVal strPath As String) As String

        On Error Resume Next
2100:   If Microsoft.VisualBasic.Strings.Right(strPath, 1) = "/" Or Microsoft.VisualBasic.Strings.Right(strPath, 1) = "\" Then
2110:       fncClearEndSlash = Microsoft.VisualBasic.Strings.Left(strPath, Len(strPath) - 1)
        Else
2130:       fncClearEndSlash = strPath
        End If

        Err.Clear()

    End Function

    ''' <summary>
    ''' Saves UI settings first and registry settings second, reversing the load order used in
    ''' frmMain_Load.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
        SaveSettingsToRegistry()
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

10:     Dim strCommand As String
20:     Dim strOutlookFolderBase64 As String = ""
30:     Dim strDBBase64 As String
40:     Dim vParameter As Object

50:     On Error GoTo L0
60:     OpenUISettings()
70:     ReadSettingsFromRegistry()
80:     strCommand = Command()
90:     If strCommand <> "" Then
100:        vParameter = Split(strCommand, "|")
110:        strOutlookFolderBase64 = DecodeParameterFriendly(mFileHandling.fNZ(vParameter(0), vbChar, False))
120:        strDBBase64 = DecodeParameterFriendly(mFileHandling.fNZ(vParameter(1), vbChar, False))
            ' A command line with fewer than three parts raises an index error on one of these
            ' lines, which jumps to L0.
            mOutlookCode.intOutlookVersion = mFileHandling.fNZ(vParameter(2), vbLong, False)

140:        If strDBBase64 = "" Or strOutlookFolderBase64 = "" Then
150:           MsgBox("Please run the statistics tool from Outlook!", vbCritical)
160:        Else
170:           sbBar1.Text = "Outlook Folder: " & mRegFunctions.DecodeFolderPath(strOutlookFolderBase64)
180:           sbBar2.Visible = False
190:           subLoadDB(strDBBase64, strOutlookFolderBase64)
200:       End If
210:    End If

220:    Exit Sub
' Erl passes the numeric label of the failing line, which is why the body lines carry numbers.
L0:
230:    subGlobalErrorHandler(Err, Erl, "fMain.Load", "")

    End Sub

    ''' <summary>
    ''' Matching is exact and case-sensitive; any other name falls out of the Select and returns the
    ''' default TFunction value.
    ''' </summary>
    Public Function GetMeasureFunction(ByVal strFunctionDisplayName As String) As TFunction

        Select Case strFunctionDisplayName
            Case "Average"
                Return TFunction.Average
            Case "Count"
                Return TFunction.Count
            Case "Distinct Count"
                Return TFunction.DistinctCount
            Case "Max"
                Return TFunction.Max
            Case "Min"
                Return TFunction.Min
            Case "Median"
                Return TFunction.Median
            Case "Sum"
                Return TFunction.Sum
        End Select

    End Function

    Public Function DecodeParameterFriendly(ByVal strRawPath As String) As String

        ' For example, "My*_*Folder" becomes "My Folder".
        DecodeParameterFriendly = Replace(strRawPath, "*_*", " ")

    End Function

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
