''' <summary>
''' Declares no members, so it adds no functions or state.
''' </summary>
Module mGlobalFunctions


End Module
