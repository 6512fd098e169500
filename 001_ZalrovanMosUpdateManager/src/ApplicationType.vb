''' <summary>
''' Identifies which target program the updater window is branded for.
''' </summary>
Public Enum ApplicationType As Integer
    Excel = 0
    Word = 1
    PowerPoint = 2
    Access = 3
    ExcelEx = 4
    WordEx = 5
End Enum
