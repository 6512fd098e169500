Imports System
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml.Drawing

''' <summary>
''' Passes when the learner's shape whose text equals MeanShapetext uses the Star12 preset. The
''' answer file is not read.
''' </summary>
Public Class Verifier1_2_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitletext As String = "講座一覧　（詳細はWEBを参照）"
    ''' <summary>
    ''' The shape is found by exact equality on its whole text, so a trailing space or an added line
    ''' break makes the lookup miss and the check fail.
    ''' </summary>
    Private Const MeanShapetext As String = "定員は各講座とも6名"

    Protected Overrides Function VerifyInner() As Boolean
        'あらかじめ検索すたスライドを取得しておく必要がある
        Dim slide As Slide
        ' The slide is found by its title text, and the shape search below runs only on that
        ' slide's shape tree.
        slide = WorkDocument.Slides.GetBySlideTitle(MeanTitletext)

        'スライドが取得出来たかどうか
        If slide Is Nothing Then
            Return False
        End If


        '対象テキストを取得
        Dim textShape As PowerPoint2016Wrapper.Presentation.Shape = slide.ShapeTree.FirstOrDefault(Function(s) s.Text.Equals(MeanShapetext))
        If textShape Is Nothing Then
            Return False
        End If

        '図形に設定されているプリセットを取得
        Dim presetGeometry As PresetGeometry = textShape.Source.Descendants(Of PresetGeometry).FirstOrDefault
        If presetGeometry Is Nothing Then
            Return False
        End If
        ' Only the Star12 preset passes, so any other star or shape type with the right text still
        ' fails.
        If presetGeometry.Preset.Value <> ShapeTypeValues.Star12 Then
            Return False
        End If

        Return True
    End Function

End Class
