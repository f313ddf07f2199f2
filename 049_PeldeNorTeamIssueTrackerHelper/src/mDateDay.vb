''' <summary>
''' Day(date) of Visual Basic's run-time library. The project-wide import of System.Windows.Forms
''' brings its enum Day, which hides the function; this module's member is found first.
''' </summary>
Friend Module mDateDay
    Friend Function Day(ByVal dtDate As Date) As Integer
        Return Microsoft.VisualBasic.DateAndTime.Day(dtDate)
    End Function
End Module
