' Stand-in for Microsoft Office's shared type library (office.dll, namespace Microsoft.Office.Core):
' the tri-state type the core and the PowerPoint verifiers use, with Office's own values.
Namespace Microsoft.Office.Core

    ''' <summary>
    ''' Office's tri-state. The values are Office's (msoTrue is -1): the core copies them into its own enums.
    ''' </summary>
    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
        msoCTrue = 1
        msoTriStateToggle = -3
        msoTriStateMixed = -2
    End Enum

End Namespace
