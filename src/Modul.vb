''' <summary>
''' Declares an empty module that holds no members or behaviour.
''' </summary>
Module Modul

End Module
