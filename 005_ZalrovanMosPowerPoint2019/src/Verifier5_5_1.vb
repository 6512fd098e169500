' Checks the work presentation's document properties: the title, the subtitle and the company name
' in the extended file properties must each equal a fixed text.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier5_5_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "癒しのペット"
    Private Const MeanCompanyText As String = "BPペット"
    Private Const MeanSubTitleText As String = "pet"

    ''' <summary>
    ''' String.Equals here is ordinal and case-sensitive, and a missing title or subtitle compares
    ''' unequal, so absent properties fail; the Company element must also exist before its text is
    ''' compared.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        'タイトルの検証
        If Not MeanTitleText.Equals(WorkDocument.Title) Then Return False

        'サブタイトルの検証
        If Not MeanSubTitleText.Equals(WorkDocument.SubTitle) Then Return False

        '会社名の検証
        If WorkDocument.Document.ExtendedFilePropertiesPart.Properties.Company Is Nothing OrElse
            Not MeanCompanyText.Equals(WorkDocument.Document.ExtendedFilePropertiesPart.Properties.Company.Text) Then Return False

        Return True
    End Function

End Class
