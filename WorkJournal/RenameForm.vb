''' <summary>
''' Declares a class with no members of its own.
''' </summary>
Friend Class RenameForm

End Class
