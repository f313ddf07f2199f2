''' <summary>
''' Holds two public Boolean flags that any code in the add-in can read or set.
''' </summary>
Module mVariables

    Public blnActionFromInspectorUI As Boolean
    Public blnProcessing As Boolean

End Module
