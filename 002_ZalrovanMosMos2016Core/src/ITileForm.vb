''' <summary>
''' A form that is laid out beside the Office window while a test is worked on, and that carries the
''' test content it belongs to.
''' </summary>
Public Interface ITileForm

    ''' <summary>
    ''' Gets or sets the test content.
    ''' </summary>
    Property TestContent As ITestContent

End Interface
