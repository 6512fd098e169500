' Checks that a layout keeps its clip-art placeholder at a target position and size. The work
' presentation must have exactly one master, and its layout whose common-slide-data name equals
' MeanTitleText is looked up. The first shape on that layout with a ClipArt placeholder is taken.
' Its Transform2D offset and extents are compared with the constants, each with 1800 EMU allowed
' either side.
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier4_4_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "オンライン"

    ' プレースホルダのサイズ(EMU)
    Private Const width As Long = 5400000
    Private Const Height As Long = 3600000

    ' プレースホルダの座標(EMU) ※M→K
    Private Const XPoint As Long = 3396000
    ''' <summary>
    ''' The Y offset may lie anywhere between these two values, widened by the same 1800. That makes
    ''' the accepted range 1993036 to 2625628.
    ''' </summary>
    Private Const YPointMin As Long = 1994836
    Private Const YPointMax As Long = 2623828

    ''' <summary>
    ''' コンテンツのプレースホルダーを半分挿入する設定を解除を比較
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean

        ' マスターの数は1つであること
        Dim slideMasters = WorkDocument.SlideMasters
        ' Having no master, or more than one, fails before any layout is searched.
        If slideMasters.Count <> 1 Then
            Return False
        End If

        ' 目標とした画像の位置にあるかチェック ※名前で確認
        Dim slideMaster = slideMasters.FirstOrDefault
        Dim slideLayout = slideMaster.Source.SlideMasterPart.SlideLayoutParts _
            .FirstOrDefault(Function(sp) sp.SlideLayout.CommonSlideData.Name.Value.Equals(MeanTitleText))?.SlideLayout
        ' A master with no layout of that name fails.
        If slideLayout Is Nothing Then
            Return False
        End If
        Dim cont = slideLayout.CommonSlideData.ShapeTree.Elements(Of Shape) _
            .FirstOrDefault(Function(sh) sh.Descendants(Of PlaceholderShape).FirstOrDefault IsNot Nothing AndAlso
                                         sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type IsNot Nothing AndAlso
                                         sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type.Value = PlaceholderValues.ClipArt)

        If cont Is Nothing Then
            ' コンテンツのプレース初期設定がない場合 NG
            Return False
        End If

        ' コンテンツのプレースホルダー初期サイズ取得
        Dim orgTrans2D = cont.Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D).FirstOrDefault

        If orgTrans2D Is Nothing Then
            Return False
        ElseIf orgTrans2D.Offset Is Nothing Then
            Return False
        ElseIf orgTrans2D.Extents Is Nothing Then
            Return False
        ElseIf orgTrans2D.Offset.X.Value < XPoint - 1800 OrElse XPoint + 1800 < orgTrans2D.Offset.X.Value Then
            Return False
        ElseIf orgTrans2D.Extents.Cx.Value < width - 1800 OrElse width + 1800 < orgTrans2D.Extents.Cx.Value Then
            Return False
        ElseIf orgTrans2D.Offset.Y.Value < YPointMin - 1800 OrElse YPointMax + 1800 < orgTrans2D.Offset.Y.Value Then
            Return False
        ElseIf orgTrans2D.Extents.Cy.Value < Height - 1800 OrElse Height + 1800 < orgTrans2D.Extents.Cy.Value Then
            Return False
        Else
            ' Reached only when offset and extents are present and all four values lie within
            ' their ranges.
            Return True
        End If

    End Function

End Class
