' Checks an entrance animation on the diagram of three slides, found by the titles in
' SlideTitleList. It uses only the work presentation and fixed expected values. For each slide it
' takes the first graphic frame and finds the animation target in the slide timing that points at
' that frame's AnimationId. It then reads the nearest enclosing time node that carries a preset
' and checks its fill, trigger type, class, preset id and subtype. Last, it checks that the timing
' build list has a diagram build entry for the same frame, set to build one item at a time. Any
' failed check on any slide returns False, and True needs all three slides to pass.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier5_7_2
    Inherits AbstractPresentationDocumentVerifier

    Private Shared ReadOnly SlideTitleList As New List(Of String) _
        (New String() {"オアフ島", "マウイ島", "ハワイ島"})

    Protected Overrides Function VerifyInner() As Boolean
        ' Slides are checked in list order, and the loop exits on the first failure, so later
        ' slides are not examined once one fails.
        For Each slideTitle As String In SlideTitleList
            ' スライドの取得 -------------------------------------------------'
            Dim workSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(slideTitle)
            If (workSlide Is Nothing) Then
                Return False
            End If
            ' グラフィックの取得
            Dim workDiagram As GraphicFrame = workSlide.GraphicFrames.FirstOrDefault()
            If (workDiagram Is Nothing) Then
                Return False
            End If
            ' アニメーションの取得
            Dim workAni As Timing = workSlide.Timing
            If (workAni Is Nothing) Then
                Return False
            End If
            ' 図景の取得
            Dim workGfxShapeTgt As DocumentFormat.OpenXml.Presentation.ShapeTarget = _
                workAni.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget) _
                      .Where(Function(spTgt) (spTgt.ShapeId IsNot Nothing) AndAlso
                        spTgt.ShapeId.Value.Equals(workDiagram.AnimationId)).FirstOrDefault()
            If (workGfxShapeTgt Is Nothing) Then
                Return False
            End If
            ' Ancestors walks outward from the shape target, so the first time node with a
            ' PresetId is the nearest one wrapping that target that carries a preset.
            Dim workCTn As DocumentFormat.OpenXml.Presentation.CommonTimeNode = _
                workGfxShapeTgt.Ancestors(Of DocumentFormat.OpenXml.Presentation.CommonTimeNode) _
                               .Where(Function(cTn) cTn.PresetId IsNot Nothing).FirstOrDefault()
            If (workCTn Is Nothing) Then
                Return False
            End If
            Dim fillMode As DocumentFormat.OpenXml.Presentation.TimeNodeFillValues = workCTn.Fill.Value
            If Not (fillMode = DocumentFormat.OpenXml.Presentation.TimeNodeFillValues.Hold) Then
                Return False
            End If
            ' 追加エフェクト | 拡張エフェクト | 通常の開始
            Dim nodeType As Integer = workCTn.NodeType.Value
            If Not (nodeType = DocumentFormat.OpenXml.Presentation.TimeNodeValues.ClickEffect) Then
                Return False
            End If
            ' エフェクトカテゴリー：「開始」
            Dim nodeClass As Integer = workCTn.PresetClass.Value
            If Not (nodeClass = DocumentFormat.OpenXml.Presentation.TimeNodePresetClassValues.Entrance) Then
                Return False
            End If
            ' エフェクト：「広がる」
            Dim presetId As Integer = workCTn.PresetId.Value
            ' The preset id and the subtype below are compared as plain integers against the fixed
            ' values 53 and 16.
            If Not (presetId = 53) Then
                Return False
            End If
            ' 広がる：「1つのオブジェクトごと」
            Dim presetSubType As Integer = workCTn.PresetSubtype.Value
            If Not (presetSubType = 16) Then
                Return False
            End If
            Dim workBuildList As BuildList = workAni.BuildList
            If (workBuildList Is Nothing) Then
                Return False
            End If
            ' アニメーション景の取得
            Dim workBuildGfx As BuildGraphics = workBuildList.BuildGraphics
            If (workBuildGfx Is Nothing) Then
                Return False
            End If
            ' 景の取得
            If Not (workBuildGfx.ShapeId.Equals(workDiagram.AnimationId)) Then
                Return False
            End If
            ' 要素
            Dim ele = workBuildGfx.BuildSubElement
            If (ele Is Nothing) Then
                Return False
            End If
            Dim diaEle = ele.BuildDiagram
            If (diaEle Is Nothing) Then
                Return False
            End If
            ' 枠内の1つの図ごと
            Dim build As String = diaEle.Build
            If build <> "one" Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
