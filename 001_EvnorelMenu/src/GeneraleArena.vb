''' <summary>
''' Shared public state for the program: the user name, two help-return text slots, and an empty
''' page-closing routine.
''' </summary>
Module GeneraleArena

    Public Utente As String
    Public HelpRitorno3, HelpRitorno4 As String

    Public Sub ChiudePagina()
    End Sub


End Module
