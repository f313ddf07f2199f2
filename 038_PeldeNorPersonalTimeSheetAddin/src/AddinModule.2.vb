' Adds a backstage view field to the add-in module for other parts of this partial class.
Imports AddinExpress.Baseclasses
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports Microsoft.Office.Interop.Outlook
Imports AMTModule = PeldeNor.PersonalTimeSheetAddin

Partial Public Class AddinModule
    Inherits ADXAddinModule

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this view's events once an instance is assigned.
    ''' </summary>
    Private WithEvents PTOManagerSettingsMenu As AddinExpress.MSO.ADXBackstageView

End Class
