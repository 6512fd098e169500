Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier2_5_7
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Only the spelling-options registry value is read here; the contents of the work document
    ''' play no part in the result.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        '『スペルチェックの言語を自動判別する (Detect language automatically)』　３
        Dim work = PowerPointRegistry(Of Integer).PowerPointSpellingOptions.GetRegistoryInfo()
        ' Any value other than exactly 3 fails.
        If work.Value <> 3 Then
            Return False
        End If

        Return True
    End Function

End Class
