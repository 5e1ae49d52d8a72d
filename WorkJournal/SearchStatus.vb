Imports BSTClassLibrary

''' <summary>
''' Told of each date a search walks through and of its end.
''' </summary>
Public MustInherit Class SearchStatus
    Public MustOverride Sub updateSearchDate(ByRef jDate As JDate)
    Public MustOverride Sub displayEndofSearch()
End Class
