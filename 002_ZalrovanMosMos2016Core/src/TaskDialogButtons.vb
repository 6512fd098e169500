''' <summary>
''' Buttons of Task Dialog
''' </summary>
<Flags>
Public Enum TaskDialogButtons

    ''' <summary>
    ''' OK button
    ''' </summary>
    OK = &H1

    ''' <summary>
    ''' Cancel button
    ''' </summary>
    Cancel = &H8

    ''' <summary>
    ''' Yes button
    ''' </summary>
    Yes = &H2

    ''' <summary>
    ''' No button
    ''' </summary>
    No = &H4

    ''' <summary>
    ''' Retry button
    ''' </summary>
    Retry = &H10

    ''' <summary>
    ''' Close button
    ''' </summary>
    Close = &H20

End Enum
