''' <summary>
''' This enum show application of course.
''' </summary>
Public Enum CourseApplication

    ''' <summary>
    ''' Unknown 
    ''' </summary>
    Unknown = 0

    ''' <summary>
    ''' Excel
    ''' </summary>
    Excel

    ''' <summary>
    ''' Word
    ''' </summary>
    Word

    ''' <summary>
    ''' PowerPoint
    ''' </summary>
    PowerPoint

    ''' <summary>
    ''' Access
    ''' </summary>
    Access

    ''' <summary>
    ''' ExcelEx
    ''' </summary>
    ExcelEx

    ''' <summary>
    ''' WordEx
    ''' </summary>
    WordEx
End Enum
