''' <summary>
''' The four form regions this add-in's forms manager names (AddinModule.3.Designer.vb FormClassName):
''' the SharePoint-line forms kept in the database twin's folder (adx*FormSP), joined here by name.
''' </summary>
Public Class adxAppointmentForm
    Inherits adxAppointmentFormSP
End Class

Public Class adxTaskForm
    Inherits adxTaskFormSP
End Class

Public Class adxAppointmentPreviewForm
    Inherits adxAppointmentPreviewFormSP
End Class

Public Class adxTaskPreviewForm
    Inherits adxTaskPreviewFormSP
End Class
