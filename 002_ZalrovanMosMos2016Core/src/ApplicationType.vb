''' <summary>
''' This enumerated type shows the Office application.
''' </summary>
Public Enum ApplicationType

    ''' <summary>
    ''' Word 2016
    ''' </summary>
    Word2016 = 1

    ''' <summary>
    ''' Excel 2016
    ''' </summary>
    Excel2016

    ''' <summary>
    ''' PowerPoint 2016
    ''' </summary>
    PowerPoint2016

    ''' <summary>
    ''' Access 2016
    ''' </summary>
    Access2016

End Enum
