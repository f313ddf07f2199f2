' Lets the user point the program at a shared settings file named MSGExporterSettingsInfo.xml,
' given either as the file itself or as the folder holding it. The typed or browsed path is
' checked, and a valid one is applied to objGlobalSettings, saved, and followed by a call to
' subStartingPoint(True) before the form closes. Any runtime error goes to subGlobalErrorHandler.
Imports System.ComponentModel

Public Class frmConnectToSettings

    Private Sub cmdBrowseUNCPath_Click(sender As System.Object, e As System.EventArgs) Handles cmdBrowseUNCPath.Click
        On Error GoTo ErrorHandler

        ' A cancelled dialog returns an empty string, which clears the text box.
        txtUNCPath.Text = OpenFileFromDisk()

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdBrowseUNCPath_Click")
    End Sub

    Public Function OpenFileFromDisk() As String
        On Error GoTo ErrorHandler

        Dim strPath As String = ""

        OpenFileDialog1.Filter = "XML (*.xml)|*.xml"
        OpenFileDialog1.ValidateNames = True

        ' strPath stays empty unless the user confirms with OK.
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then strPath = OpenFileDialog1.FileName

        OpenFileFromDisk = strPath
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.OpenFileFromDisk")
        Exit Function
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrorHandler

        Dim blnSuccess As Boolean = False
        Dim strFilePath As String = ""

        strFilePath = txtUNCPath.Text

        ' The path may name the file directly or a folder that contains it.
        If strFilePath <> "" Then
            '# XML file
            If My.Computer.FileSystem.FileExists(strFilePath) Then
                ' Only the file name is checked, without regard to case, so the file is accepted
                ' from any folder.
                If LCase(My.Computer.FileSystem.GetName(strFilePath)) = LCase("MSGExporterSettingsInfo.xml") Then
                    blnSuccess = True
                Else
                    lblWarning.Text = "Invalid file. You need to specify the file 'MSGExporterSettingsInfo.xml' to continue."
                End If
            Else
                If My.Computer.FileSystem.DirectoryExists(strFilePath) Then
                    ' A folder path is turned into the path of the settings file inside it, so
                    ' from here on strFilePath always names the file that will be applied.
                    strFilePath = fncClearEndSlash(strFilePath) & ("\MSGExporterSettingsInfo.xml")
                    If My.Computer.FileSystem.FileExists(strFilePath) Then
                        '# valid file found and ready to be used
                        blnSuccess = True
                    Else
                        lblWarning.Text = "Invalid folder location. You need to specify the correct folder path that has 'MSGExporterSettingsInfo.xml'"
                    End If
                Else
                    lblWarning.Text = "Invalid folder location. You need to specify the correct folder path that has 'MSGExporterSettingsInfo.xml'"
                End If
            End If
        Else
            lblWarning.Text = "You need to specify the folder path or file 'MSGExporterSettingsInfo.xml' to continue."
        End If

        ' On failure the form stays open with lblWarning explaining why. On success the settings
        ' are applied before they are saved, and only then is subStartingPoint run.
        If blnSuccess Then
            objGlobalSettings.ApplyTeamSettingsFromXMLConfigFile(strFilePath)
            objGlobalSettings.SaveSettings()
            subStartingPoint(True)
            PopupMessage("Connection to Admin configured settings and Enterprise license succeeded!", "PeldeNor MSG Exporter for Outlook")
            Me.Close()
        End If

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.cmdOK_Click")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel closes the form without touching the settings.
        Me.Close()
    End Sub

    Private Sub frmConnectToSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
