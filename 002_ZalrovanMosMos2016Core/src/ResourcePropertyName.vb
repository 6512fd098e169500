''' <summary>
''' This enum showes the property name of the COM object.
''' </summary>
Public Enum ResourcePropertyName

    ''' <summary>
    ''' Workbook title property
    ''' </summary>
    Title = 1

End Enum
