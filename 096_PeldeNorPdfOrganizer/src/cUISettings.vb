' Keeps window sizes, window states, folders, panel widths and page options for several forms, and
' moves them between public fields and the registry. Each area has a Read method that loads its
' fields from one registry section and a Save method that writes the same fields back under the
' same section and value names. Callers read the fields between a Read and a Save call. Option
' Strict Off lets the registry results be assigned straight to Integer fields through implicit
' conversion.
Option Strict Off
Option Explicit On

''' <summary>
''' Holds no registry handle of its own; all storage goes through ReadSettingFromRegistry and
''' WriteSettingToRegistry, and the fields keep whatever the last Read or a caller set.
''' </summary>
Public Class cUISettings
    ''' <summary>
    ''' InsertOfficeDocs and OrganizePdf fields have no initializers, so they hold 0 or Nothing
    ''' until their Read method runs.
    ''' </summary>
    Public InsertOfficeDocs_Position As Integer
    Public InsertOfficeDocs_Folder As String
    Public InsertOfficeDocs_FileNameWidth As Integer
    Public InsertOfficeDocs_FileSize As Integer
    Public InsertOfficeDocs_ParentFolder As Integer
    Public InsertOfficeDocs_Form_Width As Integer
    Public InsertOfficeDocs_Form_Height As Integer
    Public InsertOfficeDocs_WindowState As Integer
    ''' <summary>
    ''' These initializers equal the fallback texts passed in ReadUIInsertPageFromUrl, so the fields
    ''' give the same values whether or not that method has run yet.
    ''' </summary>
    Public InsertPageFromUrl_intPageSize As Integer = 0
    Public InsertPageFromUrl_intPageOrientation As Integer = 0
    Public InsertPageFromUrl_intPageWidth As Integer = 1024
    Public InsertPageFromUrl_intPageHeight As Integer = 0
    Public InsertPageFromUrl_InsertUrlPageAtPosition As Integer = 0
    Public OrganizePdf_Form_Width As Integer
    Public OrganizePdf_Form_Height As Integer
    Public OrganizePdf_WindowState As Integer
    Public OrganizePdf_OpenFolder As String
    Public OrganizePdf_SavedFolder As String
    Public OrganizePdf_AttachmentPanelWidth As Integer
    Public OrganizePdf_InsertPanelWidth As Integer
    Public OrganizePdf_LastSaveFolderUsed As String
    ''' <summary>
    ''' Stored as text and read with an empty-string fallback, so no conversion happens and it
    ''' cannot fail the way the Integer reads can.
    ''' </summary>
    Public SelectedTemplate_Security As String
    Public PdfPageViewer_Form_Width As Integer
    Public PdfPageViewer_Form_Height As Integer
    Public PdfPageViewer_WindowState As Integer
    ''' <summary>
    ''' Fallback texts for width and height are "800" and "600"; the returned text is converted on
    ''' assignment, so "800" becomes 800.
    ''' </summary>
    Public Sub ReadUIPdfPageViewer()
        ' If a conversion fails, for example a stored value of "abc" going into an Integer field,
        ' control jumps to L0 and the fields after it in this method keep their earlier values.
        On Error GoTo L0

        PdfPageViewer_Form_Width = ReadSettingFromRegistry("PdfPageViewer", "Form_Width", "800")
        PdfPageViewer_Form_Height = ReadSettingFromRegistry("PdfPageViewer", "Form_Height", "600")
        PdfPageViewer_WindowState = ReadSettingFromRegistry("PdfPageViewer", "WindowState", "0")
        Exit Sub
L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.ReadUIPdfPageViewer")
    End Sub

    ''' <summary>
    ''' Writes the three fields under the same value names ReadUIPdfPageViewer reads, so a saved
    ''' size is what the next read returns.
    ''' </summary>
    Public Sub SaveUIPdfPageViewer()
        On Error GoTo L0

        WriteSettingToRegistry("PdfPageViewer", "Form_Width", PdfPageViewer_Form_Width)
        WriteSettingToRegistry("PdfPageViewer", "Form_Height", PdfPageViewer_Form_Height)
        WriteSettingToRegistry("PdfPageViewer", "WindowState", PdfPageViewer_WindowState)
        Exit Sub
L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.SaveUIPdfPageViewer")
    End Sub
    ''' <summary>
    ''' Reads the single template value from its own SelectedTemplate section, separate from the
    ''' form sections.
    ''' </summary>
    Public Sub ReadUITemplates()
        On Error GoTo L0
        SelectedTemplate_Security = ReadSettingFromRegistry("SelectedTemplate", "Security", "")
        Exit Sub
L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.ReadUIOrganizePdf")
    End Sub

    Public Sub SaveUITemplates()
        On Error GoTo L0
        WriteSettingToRegistry("SelectedTemplate", "Security", SelectedTemplate_Security)
        Exit Sub
L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.SaveUIOrganizePdf")
    End Sub

    ''' <summary>
    ''' The section and value names here must stay identical to those in SaveUIOrganizePdf, or a
    ''' saved value would never be read back and the fallback would be used instead.
    ''' </summary>
    Public Sub ReadUIOrganizePdf()
        On Error GoTo L0

        OrganizePdf_Form_Width = ReadSettingFromRegistry("OrganizePdf", "Form_Width", "900")
        OrganizePdf_Form_Height = ReadSettingFromRegistry("OrganizePdf", "Form_Height", "600")
        OrganizePdf_WindowState = ReadSettingFromRegistry("OrganizePdf", "WindowState", "0")
        OrganizePdf_OpenFolder = ReadSettingFromRegistry("OrganizePdf", "OrganizePdf_OpenFolder", "")
        OrganizePdf_SavedFolder = ReadSettingFromRegistry("OrganizePdf", "OrganizePdf_SavedFolder", "")
        OrganizePdf_LastSaveFolderUsed = ReadSettingFromRegistry("OrganizePdf", "OrganizePdf_LastSaveFolderUsed", "")
        ' Fallback panel widths are "250" for the attachment panel and "900" for the insert panel.
        OrganizePdf_AttachmentPanelWidth = ReadSettingFromRegistry("OrganizePdf", "AttachmentPanelWidth", "250")
        OrganizePdf_InsertPanelWidth = ReadSettingFromRegistry("OrganizePdf", "InsertPanelWidth", "900")
        Exit Sub
L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.ReadUIOrganizePdf")
    End Sub

    ''' <summary>
    ''' Writes all eight OrganizePdf fields, including the three folder strings, in the same order
    ''' ReadUIOrganizePdf reads them.
    ''' </summary>
    Public Sub SaveUIOrganizePdf()
        On Error GoTo L0

        WriteSettingToRegistry("OrganizePdf", "Form_Width", OrganizePdf_Form_Width)
        WriteSettingToRegistry("OrganizePdf", "Form_Height", OrganizePdf_Form_Height)
        WriteSettingToRegistry("OrganizePdf", "WindowState", OrganizePdf_WindowState)
        WriteSettingToRegistry("OrganizePdf", "OrganizePdf_OpenFolder", OrganizePdf_OpenFolder)
        WriteSettingToRegistry("OrganizePdf", "OrganizePdf_SavedFolder", OrganizePdf_SavedFolder)
        WriteSettingToRegistry("OrganizePdf", "OrganizePdf_LastSaveFolderUsed", OrganizePdf_LastSaveFolderUsed)
        WriteSettingToRegistry("OrganizePdf", "AttachmentPanelWidth", OrganizePdf_AttachmentPanelWidth)
        WriteSettingToRegistry("OrganizePdf", "InsertPanelWidth", OrganizePdf_InsertPanelWidth)
        Exit Sub
L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.SaveUIOrganizePdf")
    End Sub
    ''' <summary>
    ''' Loads the eight InsertOfficeDocs values; the column widths fall back to "300", "100" and
    ''' "200" and the form to 900 by 600.
    ''' </summary>
    Public Sub ReadUIInsertOfficeDocs()
        ' The statements below carry line labels 1 to 8, so Erl reports which read failed; in the
        ' methods without labels Erl gives 0.
        On Error GoTo L0

1:      InsertOfficeDocs_Position = ReadSettingFromRegistry("InsertOfficeDocs", "Position", "0")
2:      InsertOfficeDocs_Folder = ReadSettingFromRegistry("InsertOfficeDocs", "Folder", "")
3:      InsertOfficeDocs_FileNameWidth = ReadSettingFromRegistry("InsertOfficeDocs", "FileNameWidth", "300")
4:      InsertOfficeDocs_FileSize = ReadSettingFromRegistry("InsertOfficeDocs", "FileSize", "100")
5:      InsertOfficeDocs_ParentFolder = ReadSettingFromRegistry("InsertOfficeDocs", "ParentFolder", "200")
6:      InsertOfficeDocs_Form_Width = ReadSettingFromRegistry("InsertOfficeDocs", "Form_Width", "900")
7:      InsertOfficeDocs_Form_Height = ReadSettingFromRegistry("InsertOfficeDocs", "Form_Height", "600")
8:      InsertOfficeDocs_WindowState = ReadSettingFromRegistry("InsertOfficeDocs", "WindowState", "0")

        Exit Sub
' A failure here leaves every field after the failing label unread, so a bad value in Position
' stops all eight reads.
L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.ReadUIInsertOfficeDocs")
    End Sub

    ''' <summary>
    ''' Labels 1 to 8 let the error handler report through Erl which write failed; writes after that
    ''' one are skipped.
    ''' </summary>
    Public Sub SaveUIInsertOfficeDocs()
        On Error GoTo L0

1:      WriteSettingToRegistry("InsertOfficeDocs", "Position", InsertOfficeDocs_Position)
2:      WriteSettingToRegistry("InsertOfficeDocs", "Folder", InsertOfficeDocs_Folder)
3:      WriteSettingToRegistry("InsertOfficeDocs", "FileNameWidth", InsertOfficeDocs_FileNameWidth)
4:      WriteSettingToRegistry("InsertOfficeDocs", "FileSize", InsertOfficeDocs_FileSize)
5:      WriteSettingToRegistry("InsertOfficeDocs", "ParentFolder", InsertOfficeDocs_ParentFolder)
6:      WriteSettingToRegistry("InsertOfficeDocs", "Form_Width", InsertOfficeDocs_Form_Width)
7:      WriteSettingToRegistry("InsertOfficeDocs", "Form_Height", InsertOfficeDocs_Form_Height)
8:      WriteSettingToRegistry("InsertOfficeDocs", "WindowState", InsertOfficeDocs_WindowState)

        Exit Sub
L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.SaveUIPdfInsertOfficeDocs")
    End Sub
    ''' <summary>
    ''' Loads the five page options; width falls back to "1024" and the other four to "0".
    ''' </summary>
    Public Sub ReadUIInsertPageFromUrl()
        ' Labels 1 to 5 make Erl identify the failing read when a stored value cannot be converted
        ' to Integer.
        On Error GoTo L0

1:      InsertPageFromUrl_intPageSize = ReadSettingFromRegistry("InsertPageFromUrl", "intPageSize", "0")
2:      InsertPageFromUrl_intPageOrientation = ReadSettingFromRegistry("InsertPageFromUrl", "intPageOrientation", "0")
3:      InsertPageFromUrl_intPageWidth = ReadSettingFromRegistry("InsertPageFromUrl", "intPageWidth", "1024")
4:      InsertPageFromUrl_intPageHeight = ReadSettingFromRegistry("InsertPageFromUrl", "intPageHeight", "0")
5:      InsertPageFromUrl_InsertUrlPageAtPosition = ReadSettingFromRegistry("InsertPageFromUrl", "InsertUrlPageAtPosition", "0")

        Exit Sub
L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.ReadUIInsertPageFromUrl")
    End Sub

    ''' <summary>
    ''' Writes the five page options back under the value names ReadUIInsertPageFromUrl reads, so a
    ''' round trip keeps them unchanged.
    ''' </summary>
    Public Sub SaveUIInsertPagefromUrl()
        On Error GoTo L0

1:      WriteSettingToRegistry("InsertPageFromUrl", "intPageSize", InsertPageFromUrl_intPageSize)
2:      WriteSettingToRegistry("InsertPageFromUrl", "intPageOrientation", InsertPageFromUrl_intPageOrientation)
3:      WriteSettingToRegistry("InsertPageFromUrl", "intPageWidth", InsertPageFromUrl_intPageWidth)
4:      WriteSettingToRegistry("InsertPageFromUrl", "intPageHeight", InsertPageFromUrl_intPageHeight)
5:      WriteSettingToRegistry("InsertPageFromUrl", "InsertUrlPageAtPosition", InsertPageFromUrl_InsertUrlPageAtPosition)

        Exit Sub
' The text passed as the last argument is the name the error handler receives.
L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.SaveUIPdfInsertPagefromUrl")
    End Sub
End Class
