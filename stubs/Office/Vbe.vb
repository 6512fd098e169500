' Stand-in for the VBA extensibility library (Microsoft.Vbe.Interop): the interfaces through which the
' core lists the macros of a document. The Office stand-in refuses programmatic access to VBA projects,
' as Office does while "Trust access to the VBA project object model" is off, so nothing implements them.
Namespace Microsoft.Vbe.Interop

    ''' <summary>
    ''' Kind of procedure (vbext_ProcKind), with the library's values.
    ''' </summary>
    Public Enum vbext_ProcKind
        vbext_pk_Proc = 0
        vbext_pk_Let = 1
        vbext_pk_Set = 2
        vbext_pk_Get = 3
    End Enum

    ''' <summary>
    ''' A document's VBA project.
    ''' </summary>
    Public Interface VBProject
        ReadOnly Property VBComponents As VBComponents
    End Interface

    ''' <summary>
    ''' The modules of a VBA project (1-based).
    ''' </summary>
    Public Interface VBComponents
        ReadOnly Property Count As Integer
        Function Item(index As Object) As VBComponent
    End Interface

    ''' <summary>
    ''' One module of a VBA project.
    ''' </summary>
    Public Interface VBComponent
        ReadOnly Property CodeModule As CodeModule
    End Interface

    ''' <summary>
    ''' The code of a module (lines are 1-based).
    ''' </summary>
    Public Interface CodeModule
        ReadOnly Property CountOfLines As Integer
        ReadOnly Property Lines(startLine As Integer, count As Integer) As String
        Function ProcOfLine(line As Integer, ByRef procKind As vbext_ProcKind) As String
        Function ProcCountLines(procName As String, procKind As vbext_ProcKind) As Integer
        Function ProcStartLine(procName As String, procKind As vbext_ProcKind) As Integer
    End Interface

End Namespace
