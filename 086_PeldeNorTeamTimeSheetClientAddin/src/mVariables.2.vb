''' <summary>
''' Declares two public Boolean flags shared across the add-in's modules.
''' </summary>
Module mVariables
    Public blnActionFromInspectorUI As Boolean
    Public blnProcessing As Boolean
End Module
