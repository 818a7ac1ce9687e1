''' <summary>
''' Stand-in for the program's hidden-string decoder: it decodes nothing and gives an empty string
''' for every id, so captions, filters and markers that come from it are empty.
''' </summary>
Module StringResolver

    Public Function DecodeString(ByVal id As Integer) As String
        Return String.Empty
    End Function

End Module
