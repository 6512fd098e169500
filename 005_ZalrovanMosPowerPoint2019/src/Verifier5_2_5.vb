' For each listed slide title, checks the animation on the first graphic frame of that slide in
' the working presentation. The slide timing is searched for the shape target whose shape ID
' equals the frame's animation ID. From that target the code walks up to the nearest common time
' node with a preset ID, whose fill, node type, preset class, preset ID and subtype must all equal
' fixed values. The build list's graphic entry must then reference the same shape and have a
' diagram build value of "one". Only the working document is read.
Imports DocumentFormat.OpenXml
Imports Pres = DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier5_2_5
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 対象スライドのタイトル
    ''' </summary>
    ''' <remarks>
    ''' オンライン研修実施の目的（SlideNumber=2）　・・・ 個別
    ''' NOTE:
    '''  対象のスライドは、2スライド目のようですが、
    '''  たぶんユニークなスライドタイトルだと思いますので
    '''  直接指定にします。
    ''' </remarks>
    Private Shared ReadOnly SlideTitleList As New List(Of String) From {"オンライン研修実施の目的", "補足事項"}

    Protected Overrides Function VerifyInner() As Boolean

        ' The first slide that fails ends the whole check, so every listed title must be present
        ' and pass.
        For Each slideTitle As String In SlideTitleList

            '1.対象のスライド上にある、スマートアートオブジェクトを取得する
            '2.取得したオブジェクトから、アニメーション設定項目を取得
            '   プレゼンテーション要素 -> アニメーション情報 -> タイミング情報 -> 図形ターゲット 
            '3.1から取得できた図形に、2で取得できた図形ターゲットの設定があるか？
            '   3.2の項目として読み取れる「図の要素を識別する ID (spid)」は、1で取得できたスマートアートオブジェクトの
            '   「DIAGRAM OBJECT ID」と一致しているか？
            '  3.1で取得できた対象のアニメーションタイミングは、『構成順アニメーション』か？
            '   4.3で取得できた「図形ターゲット」の親要素として存在する「共通時間ノード要素」から順に親要素を辿察し、
            '   「構成順アニメーション」属性値(一文字ずつ表示） が設定されているもの、が存在するか
            '   4.1 "<p:bldGraphic spid="4" grpId="1"><p:bldSub><dgm:bldDgm bld="one"/></p:bldSub></p:bldGraphic>"

            Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(slideTitle)
            If workSlide Is Nothing Then
                Return False
            End If

            '1.最初のスマートアート図形を取得
            Dim workGraphicFrame As GraphicFrame = workSlide.GraphicFrames.FirstOrDefault
            If workGraphicFrame Is Nothing Then
                Return False
            End If

            'タイミングを取得
            Dim workTiming As Timing = workSlide.Timing
            ' Timing holds both the animation tree and the build list used below; a slide without
            ' it has no animation to check.
            If workTiming Is Nothing Then
                Return False
            End If

            '図形ターゲットを取得し、目的のスマートアート図形のアニメーション設定があるかどうか判断する
            Dim workShapeTarget As Pres.ShapeTarget = (From spTgt As Pres.ShapeTarget In workTiming.Source.Descendants(Of Pres.ShapeTarget)()
                                                       Where spTgt.ShapeId IsNot Nothing AndAlso spTgt.ShapeId.Value.Equals(workGraphicFrame.AnimationId)).
                                                         FirstOrDefault
            ' Targets without a ShapeId are skipped. The first target whose ID equals the frame's
            ' AnimationId is used, so animations on other shapes of the slide are ignored.
            If workShapeTarget Is Nothing Then
                Return False
            End If

            '4.3で取得できた「図形ターゲット」の親要素として存在する「共通時間ノード要素」から順に親要素を辿察し、
            '   「構成順アニメーション」属性値(一文字ずつ表示） が設定されているもの、が存在するか

            '3のCommonTimeNodeを取得する
            Dim workCommonTimeNode As Pres.CommonTimeNode = (From cTn As Pres.CommonTimeNode In workShapeTarget.Ancestors(Of Pres.CommonTimeNode)()
                                                             Where cTn.PresetId IsNot Nothing).FirstOrDefault
            ' Ancestors runs from the nearest parent outward, so the first node with a PresetId is
            ' the effect node closest to the target. Outer container nodes without a preset are
            ' passed over.
            If workCommonTimeNode Is Nothing Then
                Return False
            End If

            'Presetの確認
            'Fillがholdであるかどうか
            If workCommonTimeNode.Fill.Value <> Pres.TimeNodeFillValues.Hold Then
                Return False
            End If
            '	"<p:cTn id="7" presetID="22" presetClass="entr" presetSubtype="4""

            'クリック時の開始効果かどうかを判定
            If workCommonTimeNode.NodeType.Value <> Pres.TimeNodeValues.ClickEffect Then
                ' The node must start on click and belong to the entrance class; any other node
                ' type or preset class fails here.
                Return False
            End If
            If workCommonTimeNode.PresetClass.Value <> Pres.TimeNodePresetClassValues.Entrance Then
                Return False
            End If

            'プリセットを判定
            If workCommonTimeNode.PresetId.Value <> 22 Then
                ' PresetId and PresetSubtype must equal the fixed numbers exactly, so a different
                ' preset or subtype on the same node fails.
                Return False
            End If
            If workCommonTimeNode.PresetSubtype.Value <> 4 Then
                Return False
            End If

            'スマートアートのアニメーション設定が構成順になっているかどうか
            Dim workSmartArtTiming As BuildList = workTiming.BuildList
            ' The build setting is kept in the build list, apart from the time node, so it is
            ' checked in a separate step that must reference the same frame.
            If workSmartArtTiming Is Nothing Then
                Return False
            End If
            If workSmartArtTiming.BuildGraphics Is Nothing Then
                Return False
            End If
            ' The build graphic entry must point at the frame found above; an entry for another
            ' shape fails.
            If Not workSmartArtTiming.BuildGraphics.ShapeId.Equals(workGraphicFrame.AnimationId) Then
                Return False
            End If
            If workSmartArtTiming.BuildGraphics.BuildSubElement Is Nothing Then
                Return False
            End If
            If workSmartArtTiming.BuildGraphics.BuildSubElement.BuildDiagram Is Nothing Then
                Return False
            End If

            ' The build value is compared as a plain string, so only the exact value "one" passes.
            If workSmartArtTiming.BuildGraphics.BuildSubElement.BuildDiagram.Build <> "one" Then
                Return False
            End If
        Next

        Return True

    End Function

End Class
