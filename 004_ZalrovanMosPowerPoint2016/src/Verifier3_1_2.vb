' Checks three document properties against fixed texts: the title, the subtitle and the company
' stored in the extended file properties part.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier3_1_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "「魅惑の香港」ツアーのご案内"

    Private Const MeanSubTitleText As String = "ツアー"

    Private Const MeanCompanyText As String = "みなと旅行社"

    ''' <summary>
    ''' Equals is called on each constant, so a Nothing title or subtitle simply fails. A missing
    ''' Company element is rejected before its text is read.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        'タイトル
        If MeanTitleText.Equals(WorkDocument.Title) = False Then
            Return False
        End If

        'サブタイトル
        If MeanSubTitleText.Equals(WorkDocument.SubTitle) = False Then
            Return False
        End If

        '会社
        If WorkDocument.Document.ExtendedFilePropertiesPart.Properties.Company Is Nothing OrElse
            MeanCompanyText.Equals(WorkDocument.Document.ExtendedFilePropertiesPart.Properties.Company.Text) = False Then
            Return False
        End If

        Return True
    End Function
End Class
