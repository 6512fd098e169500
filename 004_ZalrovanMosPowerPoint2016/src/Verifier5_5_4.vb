' Walks every slide of the work document and checks its show-master-shapes flag. The titled slide
' must set it explicitly to false, while every other slide must leave it absent or true. The
' answer document is not used.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier5_5_4
    Inherits AbstractPresentationDocumentVerifier
    Const MeanTitleText As String = "参考：中古マンションデータ"

    Protected Overrides Function VerifyInner() As Boolean
        For Each workSlide In WorkDocument.Slides
            If (workSlide.SlideTitle IsNot Nothing) AndAlso workSlide.SlideTitle.Equals(MeanTitleText) Then
                'その他のタイトルの判定は必要ない
                If workSlide.Source.ShowMasterShapes Is Nothing OrElse workSlide.Source.ShowMasterShapes.Value Then
                    Return False
                End If
            Else
                ' Other slides pass when the attribute is absent; only an explicit false fails.
                If workSlide.Source.ShowMasterShapes IsNot Nothing Then
                    If workSlide.Source.ShowMasterShapes.Value = False Then
                        Return False
                    End If
                End If
            End If
        Next

        Return True
    End Function

End Class
