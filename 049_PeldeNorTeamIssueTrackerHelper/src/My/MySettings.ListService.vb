Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' The address the linked lists.asmx proxy (009's ListService.Lists) starts with; it is the
        ''' team helper's own setting, and cCSOM points the proxy at the current site before each call.
        ''' </summary>
        Public ReadOnly Property OLAPStatisticsSP_ListService_Lists() As String
            Get
                Return TeamPublisherHelper_ListService_Lists
            End Get
        End Property

    End Class
End Namespace
