''' <summary>
''' Navigation options enumerated type
''' </summary>
Public Enum NavigateOption

    None = 0

    ''' <summary>
    ''' To next command
    ''' </summary>
    ToNext = 1

    ''' <summary>
    ''' Retry command
    ''' </summary>
    ToRetry = 2

    ''' <summary>
    ''' Abort command
    ''' </summary>
    Abort = 3

End Enum
