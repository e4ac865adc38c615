Namespace My.Resources

    ''' <summary>The program's own texts.</summary>
    Friend Module Resources
        Friend Const APPLICATION_TITLE As String = "CabineTRACK Label Printer"
        ''' <summary>
        ''' {0} is filled with the reader's address, or with the application title while no reader
        ''' object exists yet.
        ''' </summary>
        Friend Const MAIN_WINDOW_TITLE As String = "Reader: {0}"
        ''' <summary>
        ''' Shown when the typed password does not match, yet the options dialog still opens
        ''' afterwards.
        ''' </summary>
        Friend Const INVALID_PASSWORD_MESSAGE As String = "The password is not valid. The options are shown read-only."
        Friend Const INVALID_PASSWORD_TITLE As String = "Invalid Password"
    End Module
End Namespace
