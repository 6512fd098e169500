''' <summary>
''' Buttons enum
''' </summary>
Public Enum TaskDialogResult

    ''' <summary>
    ''' No result
    ''' </summary>
    None = 0

    ''' <summary>
    ''' OK
    ''' </summary>
    OK = 1

    ''' <summary>
    ''' Cancel
    ''' </summary>
    Cancel = 2

    ''' <summary>
    ''' Yes
    ''' </summary>
    Yes = 3

    ''' <summary>
    ''' No
    ''' </summary>
    No = 4

    ''' <summary>
    ''' Retry
    ''' </summary>
    Retry = 5

    ''' <summary>
    ''' Close
    ''' </summary>
    Close = 6

End Enum
