' Checks that the slide titled MeanTitleText holds exactly two slide zoom objects, each linking
' only to slides whose titles appear in MeanSlideZoomList and never linking one slide twice.
' VerifyInner walks the two AlternateContent blocks in document order and reads each zoom's
' sldZmObj entries from reparsed XML. It checks each zoom frame's vertical placement, then
' compares the two collected transforms so the frames must not overlap.
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml.Presentation

Public Class Verifier4_5_2
    Inherits AbstractPresentationDocumentVerifier
    Const MeanTitleText As String = "アジェンダ"
    Private m_MeanSlideZoomList As List(Of String)
    ''' <summary>
    ''' Built once on first read and cached in m_MeanSlideZoomList; a linked slide passes only if
    ''' its title equals one entry exactly.
    ''' </summary>
    Private ReadOnly Property MeanSlideZoomList As List(Of String)
        Get
            If m_MeanSlideZoomList Is Nothing Then
                m_MeanSlideZoomList = New List(Of String)
                m_MeanSlideZoomList.Add("コンセプト")
                m_MeanSlideZoomList.Add("マーケティング戦略（1） ")
            End If
            Return m_MeanSlideZoomList
        End Get
    End Property
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As PowerPoint2016Wrapper.Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide As PowerPoint2016Wrapper.Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' Zooms sit inside AlternateContent blocks, so any other such block on the slide also
        ' counts toward the required two.
        Dim alternateContents = workSlide.ShapeTree.Source.Descendants(Of DocumentFormat.OpenXml.AlternateContent)
        If alternateContents.Count <> 2 Then Return False
        ' The bottom edge of this first graphic frame (Offset.Y + Extents.Cy) is the highest point
        ' at which any zoom frame may start.
        Dim titleFrame As PowerPoint2016Wrapper.Presentation.GraphicFrame = workSlide.GraphicFrames.FirstOrDefault
        Dim firstZoomSlideId As UInteger = 0
        Dim seenZoomSlideIdList As New List(Of UInteger)
        Dim zoomFrameTransformList As New List(Of Transform)
        Dim slideTitle As String = String.Empty
        For alternateContentCount As Integer = 0 To alternateContents.Count - 1
            ' Only the first Choice of each block is read, and it must declare Requires="pslz"; a
            ' block for any other extension fails the whole check.
            If alternateContents.ElementAtOrDefault(alternateContentCount).Descendants(Of DocumentFormat.OpenXml.AlternateContentChoice).FirstOrDefault.Requires.Value.Equals("pslz") = False Then Return False
            Dim slideZoomObject As DocumentFormat.OpenXml.Drawing.GraphicData = alternateContents.ElementAtOrDefault(alternateContentCount).Descendants(Of DocumentFormat.OpenXml.AlternateContentChoice).FirstOrDefault.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData).FirstOrDefault
            Dim slideZoomObjectDoc As New System.Xml.XmlDocument()
            Dim slideZoomObjectNameSpace As New System.Xml.XmlNamespaceManager(slideZoomObjectDoc.NameTable)
            ' Reparsed as plain XML so that GetElementsByTagName can find sldZmObj by its
            ' qualified name, which matches only markup that uses the pslz prefix.
            slideZoomObjectDoc.LoadXml(slideZoomObject.OuterXml)
            slideZoomObjectNameSpace.AddNamespace("pslz", "http://schemas.microsoft.com/office/powerpoint/2016/slidezoom")
            Dim slideZoomObjectNodes = slideZoomObjectDoc.GetElementsByTagName("pslz:sldZmObj")
            ' This is reset for each zoom; ids linked by every zoom so far are also kept in
            ' seenZoomSlideIdList for the repeat check below.
            firstZoomSlideId = 0
            'slideの名前がアジェンダのslideをべーすに処理を行う。
            For Each slideZoomObjectElement As System.Xml.XmlNode In slideZoomObjectNodes
                ' Fails when two consecutive entries in this zoom carry the same sldId, for
                ' example 256 followed by 256.
                If firstZoomSlideId = CUInt(slideZoomObjectElement.Attributes("sldId").Value) Then Return False
                firstZoomSlideId = CUInt(slideZoomObjectElement.Attributes("sldId").Value)
                ' This list spans both zooms, so a slide linked by the first zoom cannot be linked
                ' again by the second.
                If seenZoomSlideIdList.Contains(firstZoomSlideId) Then Return False
                seenZoomSlideIdList.Add(firstZoomSlideId)
                slideTitle = WorkDocument.Slides.GetById(firstZoomSlideId).SlideTitle
                If MeanSlideZoomList.Where(Function(p) p.Equals(slideTitle)).Count = 0 Then Return False
            Next
            Dim workFrame As DocumentFormat.OpenXml.Presentation.GraphicFrame = alternateContents.ElementAtOrDefault(alternateContentCount).Descendants(Of DocumentFormat.OpenXml.AlternateContentChoice).FirstOrDefault.Descendants(Of DocumentFormat.OpenXml.Presentation.GraphicFrame).FirstOrDefault
            ' Example: a title frame at Y=500000 with Cy=1000000 ends at 1500000, so a zoom frame
            ' starting at Y=1400000 fails.
            If workFrame.Transform.Offset.Y.Value < (titleFrame.Transform.Offset.Y + titleFrame.Transform.Extents.Cy) Then
                Return False
            End If
            ' The frame's bottom edge must stay strictly below the fixed limit 5718714; touching
            ' it fails.
            If workFrame.Transform.Offset.Y.Value + workFrame.Transform.Extents.Cy.Value >= 5718714 Then
                Return False
            End If
            zoomFrameTransformList.Add(workFrame.Transform)
        Next
        If zoomFrameTransformList.Count <> 2 Then Return False
        ' Passes when the first frame ends at or left of the second frame's start. For example,
        ' X=1000000 plus Cx=2000000 ends at 3000000, so a second frame at X=3000000 passes.
        If zoomFrameTransformList(0).Offset.X.Value + zoomFrameTransformList(0).Extents.Cx.Value <= zoomFrameTransformList(1).Offset.X.Value Then
            Return True
        End If
        ' Otherwise the frames share horizontal space, and the first frame must end at or above
        ' the second frame's top; a bottom of 600000 against a top of 550000 fails.
        If zoomFrameTransformList(0).Offset.Y.Value + zoomFrameTransformList(0).Extents.Cy.Value > zoomFrameTransformList(1).Offset.Y.Value Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
