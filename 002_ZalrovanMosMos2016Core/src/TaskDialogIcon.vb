''' <summary>
''' Enumerated type of task dialog icon.
''' </summary>
Public Enum TaskDialogIcon

    ''' <summary>
    ''' Information icon
    ''' </summary>
    Information = &HFFFD

    ''' <summary>
    ''' Warning icon
    ''' </summary>
    Warning = &HFFFF

    ''' <summary>
    ''' Stop icon
    ''' </summary>
    [Stop] = &HFFFE

    ''' <summary>
    ''' Question icon
    ''' </summary>
    Question = 0

    ''' <summary>
    ''' Security warning icon
    ''' </summary>
    SecurityWarning = &HFFFA

    ''' <summary>
    ''' Security error icon
    ''' </summary>
    SecurityError = &HFFF9

    ''' <summary>
    ''' Security success icon
    ''' </summary>
    SecuritySuccess = &HFFF8

    ''' <summary>
    ''' Security shield icon
    ''' </summary>
    SecurityShield = &HFFFC

    ''' <summary>
    ''' Security shield blue icon
    ''' </summary>
    SecurityShieldBlue = &HFFFB

    ''' <summary>
    ''' Security shield gray icon
    ''' </summary>
    SecurityShieldGray = &HFFF7

End Enum
