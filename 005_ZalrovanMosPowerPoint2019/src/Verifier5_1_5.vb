' Checks the ink drawn on the slide with the given title against the answer file. The shape count
' must match the answer slide, and every ink object must carry the expected brush width, height,
' color and pressure setting, with no tip, raster operation or effect entries. VerifyInner gets
' each ink object's brush properties through GetInkBrushProperty. It then folds each object's
' Transform2D into a running minimum left and top and a running maximum right and bottom. Finally
' it tests those four values against fixed ranges.
Imports System.Collections.Generic
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports System.Xml
Imports System.Linq

''' <summary>
''' 5-1-5 「濃度による分類」スライドにペン(色 : #FFC114 太さ : 0.35)でサインを描く指定を検証
''' </summary>
''' <remarks></remarks>
Public Class Verifier5_1_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "濃度による分類"

    Protected Overrides Function VerifyInner() As Boolean

        ' This sentinel is larger than any accepted offset and ends up holding the smallest left
        ' offset across ink objects; if no ink object is seen, it keeps this value and the
        ' start-range check fails.
        Dim xLocation As Long = 9999999999
        ' Like the X start, this keeps the smallest top offset among all ink objects.
        Dim yLocation As Long = 9999999999
        ' xAdd and yAdd hold the largest right and bottom edges (offset plus extent) across all
        ' ink objects, starting from zero.
        Dim xAdd As Long = 0
        Dim yAdd As Long = 0

        ' スライドを取得
        Dim workSlide As Presentation.Slide = MyBase.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide Is Nothing Then
            Return False
        End If

        Dim ansSlide As Presentation.Slide = MyBase.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' スライドシェイプ数のチェック
        If workSlide.ShapeTree.Count <> ansSlide.ShapeTree.Count Then
            Return False
        End If

        ' スライドのアルタネートコンテンツ取得
        Dim inkObjects = workSlide.ShapeTree.GetAlternateContent

        If inkObjects Is Nothing Then
            Return False
        End If

        ' ペンの情報・位置の取得
        For Each inkObject As OpenXml.AlternateContent In inkObjects

            Dim inkBrushProperty As Dictionary(Of String, String) = GetInkBrushProperty(inkObject.Choice.ContentPart.InkXML)

            ' ペンの先端がインスタンス自体に存在しないことの確認
            If inkBrushProperty.ContainsKey("tip") Then
                Return False
            End If

            ' ペンの合成方法が存在しないことの確認
            If inkBrushProperty.ContainsKey("rasterOp") Then
                Return False
            End If

            ' ペンのエフェクトが存在しないことの確認
            If inkBrushProperty.ContainsKey("inkEffects") Then
                Return False
            End If

            ' Keys other than the four listed are ignored, and values are compared as exact
            ' strings, so "0.350" or "#ffc114" would fail.
            For Each [property] As KeyValuePair(Of String, String) In inkBrushProperty
                Select Case [property].Key
                    Case "width"
                        '  太さ 0.35
                        If Not [property].Value.Equals("0.35") Then
                            Return False
                        End If
                    Case "height"
                        '  太さ 0.35
                        If Not [property].Value.Equals("0.35") Then
                            Return False
                        End If
                    Case "color"
                        ' 色 #FFC114
                        If Not [property].Value.Equals("#FFC114") Then
                            Return False
                        End If
                    Case "ignorePressure"
                        '  自動的に太くなるが「無効」 0 -> 1
                        If Not [property].Value.Equals("1") Then
                            Return False
                        End If
                End Select
            Next

            ' Example: an ink object at X offset 6000000 with Cx 1500000 has a right edge of
            ' 7500000, which lies inside the end range 7300000 to 7844249 checked below.
            Dim transform2D = inkObject.Choice.ContentPart.Source.Elements(Of DocumentFormat.OpenXml.Office2010.PowerPoint.Transform2D).FirstOrDefault

            If xLocation > transform2D.Offset.X.Value Then
                xLocation = transform2D.Offset.X.Value
            End If

            If yLocation > transform2D.Offset.Y.Value Then
                yLocation = transform2D.Offset.Y.Value
            End If

            If xAdd < transform2D.Offset.X.Value + transform2D.Extents.Cx.Value Then
                xAdd = transform2D.Offset.X.Value + transform2D.Extents.Cx.Value
            End If

            If yAdd < transform2D.Offset.Y.Value + transform2D.Extents.Cy.Value Then
                yAdd = transform2D.Offset.Y.Value + transform2D.Extents.Cy.Value
            End If

        Next
        'インクの開始位置
        If Not (5544649 <= xLocation And xLocation <= 6228209) Then
            Return False
        End If
        If Not (1955000 <= yLocation And yLocation <= 2560000) Then
            Return False
        End If
        'インクの終了位置
        If Not (7300000 <= xAdd And xAdd <= 7844249) Then
            Return False
        End If
        If Not (1967426 <= yAdd And yAdd <= 2600000) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Builds a name-to-value map from every inkml:brushProperty element in the ink XML.
    ''' Dictionary.Add throws if two elements share a name. Ink with no such elements yields an
    ''' empty map, which passes every brush check in VerifyInner.
    ''' </summary>
    Private Function GetInkBrushProperty(ByVal TargetXml As XmlDocument) As Dictionary(Of String, String)

        Dim brushProperties As XmlNodeList = TargetXml.GetElementsByTagName("inkml:brushProperty")

        Dim result As New Dictionary(Of String, String)

        For Each brushProperty As XmlNode In brushProperties
            result.Add(brushProperty.Attributes("name").Value,
                       brushProperty.Attributes("value").Value)
        Next

        Return result

    End Function
End Class
