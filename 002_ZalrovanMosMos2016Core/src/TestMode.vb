''' <summary>
''' Test mode enumerated type
''' </summary>
Public Enum TestMode

    ''' <summary>
    ''' In practice mode
    ''' </summary>
    Practice = 1

    ''' <summary>
    ''' In real mode
    ''' </summary>
    Real

End Enum
