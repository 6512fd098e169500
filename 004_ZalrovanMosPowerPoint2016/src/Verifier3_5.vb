' Checks three exercise results in a working presentation. Each class overrides VerifyInner from
' AbstractPresentationDocumentVerifier and returns False at the first mismatch. Verifier3_5_2
' reads only the working document: it writes the first picture's embedded media on slide
' create-index 6 to a file, checks the file's size or its audio bit rate, then walks the slide's
' timing tree for main-sequence settings and the video's mute and volume flags. Verifier3_5_3
' compares the working document with AnswerDocument through a chain of private IsSame helpers that
' descend through a bar chart's series and caches. Verifier3_5_4 compares the order, names and
' types of one slide's shapes.
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
''' Verifies the embedded movie on one slide in two ways: its extracted file must pass a
''' size-or-bit-rate test, and the slide timing must form a main sequence with a muted video node.
''' </summary>
Public Class Verifier3_5_2
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Passed to GetByCreateIndex to find the slide checked here.
    ''' </summary>
    Private Const SlideIndex As Integer = 6

    ''' <summary>
    ''' Accepted audio bit-rate substrings. Each entry begins with the character ChrW(&amp;H200E),
    ''' and the comparison below uses Contains, so that character must also appear in the property
    ''' text for a match.
    ''' </summary>
    Private Shared ReadOnly MeanAudioBitRates As New List(Of String)({ChrW(&H200E) & "94kbps"})
    ''' <summary>
    ''' File sizes in bytes that pass without the bit-rate test; a file of exactly 2092932 bytes is
    ''' accepted whatever its bit rate.
    ''' </summary>
    Private Shared ReadOnly MovieFileSizes As New List(Of Long)({2092932})


    Protected Overrides Function VerifyInner() As Boolean
        Dim WorkSlide As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Slide = WorkDocument.Slides.GetByCreateIndex(SlideIndex)

        Dim SlideShapeTree As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.ShapeTree = WorkSlide.ShapeTree
        ' Guards the FirstOrDefault below: a missing or empty picture collection fails here, and
        ' the check after it covers a Nothing element.
        If SlideShapeTree.Pictures Is Nothing OrElse SlideShapeTree.Pictures.Count() = 0 Then Return False
        Dim Movie As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Picture = SlideShapeTree.Pictures.FirstOrDefault()
        If Movie Is Nothing Then Return False
        With Movie
            If .NonVisualPictureProperties Is Nothing Then Return False
            With .NonVisualPictureProperties
                If .ApplicationNonVisualDrawingProperties Is Nothing Then Return False
                With .ApplicationNonVisualDrawingProperties
                    If .ExtensionList Is Nothing Then Return False
                    If .ExtensionList.Count = 0 Then Return False
                    ' Takes the first extension that carries a Media element and skips the others,
                    ' so the media entry need not be the first extension in the list.
                    Dim MediaExtension As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.ApplicationNonVisualDrawingPropertiesExtension = .ExtensionList.Where(Function(ext) ext.Media IsNot Nothing).FirstOrDefault()
                    If MediaExtension Is Nothing Then Return False
                    Dim Media As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.P14.Media = MediaExtension.Media
                    If Media Is Nothing Then Return False
                    With Media
                        If .MediaDataPart Is Nothing Then Return False
                        ' ConvertToMediaFile is given the MediaDataPart, so both that part and its
                        ' package part must exist before the call.
                        If .MediaDataPart.PackagePart Is Nothing Then Return False

                        ' Declared outside Try so that Finally can see it. If the conversion
                        ' throws, it stays Nothing and Finally skips the delete.
                        Dim WorkMovieFile As System.IO.FileInfo = Nothing
                        Try
                            ' Writes the embedded media to a file on disk so that its Length and a
                            ' shell file property can be read from it.
                            WorkMovieFile = WorkOfficeManager.ConvertToMediaFile(Me.GetType(), Media.MediaDataPart)

                            ' The property is requested by its Japanese display name, passed as it
                            ' stands.
                            Dim WorkMovieAudioBitRate As String = Zalrovan.Mos.Mos2016.Core.Shell32APIUtility.GetFileProperty(WorkMovieFile, "ビット レート")
                            Dim WorkMovieFileSize As Long = WorkMovieFile.Length
                            ' A size match skips the bit-rate test: a Length of 2092932 passes at
                            ' once. Any other length needs the property text to contain an entry
                            ' of MeanAudioBitRates, such as ChrW(&H200E) followed by 94kbps.
                            If MovieFileSizes.Contains(WorkMovieFileSize) = False Then
                                Dim HasMeanAudioBitRate As Boolean = False
                                For Each MeanAudioBitRate As String In MeanAudioBitRates
                                    If WorkMovieAudioBitRate.Contains(MeanAudioBitRate) Then
                                        HasMeanAudioBitRate = True
                                    End If
                                Next
                                If HasMeanAudioBitRate = False Then
                                    Return False
                                End If
                            End If
                        Finally
                            ' Runs on every exit from the Try block, including the Return False
                            ' above and any exception, so the extracted file is removed whether
                            ' the check passes or fails.
                            If WorkMovieFile IsNot Nothing AndAlso WorkMovieFile.Exists() Then
                                WorkMovieFile.Delete()
                            End If
                        End Try
                    End With
                End With
            End With
        End With

        ' Walks the slide timing tree from the root parallel node into its common node's child
        ' list. That list holds both the main sequence and the video media node checked at the
        ' end.
        Dim WorkMovieTiming As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Timing = WorkSlide.Timing
        If WorkMovieTiming Is Nothing Then Return False
        Dim WorkMovieTimeNodeList As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.TimeNodeList = WorkMovieTiming.TimeNodeList
        If WorkMovieTimeNodeList Is Nothing Then Return False
        Dim WorkMovieTimeNodeNodeByOnClickGroup As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.ParallelTimeNode = WorkMovieTimeNodeList.ParallelTimeNode
        If WorkMovieTimeNodeNodeByOnClickGroup Is Nothing Then Return False
        Dim WorkMovieTimeNodeNodeByOnClickGroupCommonTimeNode As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.CommonTimeNode = WorkMovieTimeNodeNodeByOnClickGroup.CommonTimeNode
        If WorkMovieTimeNodeNodeByOnClickGroupCommonTimeNode Is Nothing Then Return False
        Dim WorkMovieTimeNodeNodeByOnClickGroupChildTimeNodeList As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.ChildTimeNodeList = WorkMovieTimeNodeNodeByOnClickGroupCommonTimeNode.ChildTimeNodeList
        If WorkMovieTimeNodeNodeByOnClickGroupChildTimeNodeList Is Nothing Then Return False
        Dim WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNode As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.SequenceTimeNode = WorkMovieTimeNodeNodeByOnClickGroupChildTimeNodeList.SequenceTimeNode
        If WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNode Is Nothing Then Return False
        ' The sequence node must be concurrent and must seek on next action. Its duration must be
        ' the text indefinite and its node type the main sequence. Calling Equals on the literal
        ' lets a Nothing Duration fail without an exception.
        If WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNode.Concurrent = False Then Return False
        If WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNode.NextAction <> DocumentFormat.OpenXml.Presentation.NextActionValues.Seek Then Return False
        Dim WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNode As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.CommonTimeNode = WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNode.CommonTimeNode
        If WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNode Is Nothing Then Return False
        If "indefinite".Equals(WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNode.Duration) = False Then Return False
        If WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNode.NodeType <> DocumentFormat.OpenXml.Presentation.TimeNodeValues.MainSequence Then Return False
        Dim WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNodeGroupChildTimeNodeList As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.ChildTimeNodeList = WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNode.ChildTimeNodeList
        If WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNodeGroupChildTimeNodeList Is Nothing Then Return False
        ' Only the first child of the main sequence is inspected; any later click groups are
        ' ignored.
        Dim WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNodeGroupChildTimeNode As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.ParallelTimeNode = WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNodeGroupChildTimeNodeList.FirstOrDefault()
        If WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNodeGroupChildTimeNode Is Nothing Then Return False
        Dim WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNodeGroupChildCommonTimeNode As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.CommonTimeNode = WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNodeGroupChildTimeNode.CommonTimeNode
        If WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNodeGroupChildCommonTimeNode Is Nothing Then Return False
        Dim WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNodeGroupChildCommonTimeNodeStartConditionList As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.StartConditionList = WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNodeGroupChildCommonTimeNode.StartConditionList
        If WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNodeGroupChildCommonTimeNodeStartConditionList Is Nothing Then Return False
        ' One OnEnd start condition anywhere in the list is enough. An empty list leaves the flag
        ' False, and the check fails.
        Dim HasOnEndCondition As Boolean = False
        For Each Condition As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Condition In WorkMovieTimeNodeNodeByOnClickGroupSequenceTimeNodeCommonTimeNodeGroupChildCommonTimeNodeStartConditionList
            If Condition.Event = DocumentFormat.OpenXml.Presentation.TriggerEventValues.OnEnd Then
                HasOnEndCondition = True
            End If
        Next
        If HasOnEndCondition = False Then Return False
        ' The Video node is read from the root's child list, beside the main sequence rather than
        ' inside it.
        Dim WorkMovieTimeNodeNodeByOnClickGroupChildMovieTimeNodeNode As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Video = WorkMovieTimeNodeNodeByOnClickGroupChildTimeNodeList.Video
        If WorkMovieTimeNodeNodeByOnClickGroupChildMovieTimeNodeNode Is Nothing Then Return False
        Dim workVideoMediaNode As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.CommonMediaNode = WorkMovieTimeNodeNodeByOnClickGroupChildMovieTimeNodeNode.CommonMediaNode
        If workVideoMediaNode Is Nothing Then Return False
        ' Both flags come from the same common media node. Mute must be True and Volume must be
        ' nonzero, so a node with either Mute False or Volume 0 fails.
        If workVideoMediaNode.Mute = False Then Return False
        If workVideoMediaNode.Volume = 0 Then Return False
        Return True

    End Function
End Class

''' <summary>
''' Compares the last chart on the slide titled MeanSlideTitle in the working and answer documents:
''' its absence of a color map override, its chart style and color style Ids, its bar direction, and
''' each series' name, categories and values with their caches.
''' </summary>
Public Class Verifier3_5_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "人気スポットBest3"

    Protected Overrides Function VerifyInner() As Boolean
        ' Slides are matched by title text in each document, not by index.
        Dim WorkSlide As PowerPoint2016Wrapper.Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        Dim AnswerSlide As PowerPoint2016Wrapper.Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' Requiring equal graphic-frame counts lets the last frame of each slide stand for the
        ' chart pair compared below.
        If WorkSlide Is Nothing OrElse WorkSlide.GraphicFrames.Count <> AnswerSlide.GraphicFrames.Count Then Return False

        ' The last graphic frame on each slide is taken as the chart, and its
        ' Graphic.GraphicData.Chart is read directly.
        Dim WorkGraphicFrameGraphicFrame As PowerPoint2016Wrapper.Presentation.GraphicFrame = WorkSlide.GraphicFrames.LastOrDefault()
        Dim SampleGraphicFrameGraphicFrame As PowerPoint2016Wrapper.Presentation.GraphicFrame = AnswerSlide.GraphicFrames.LastOrDefault()
        Dim WorkChartSpace As PowerPoint2016Wrapper.Charts.ChartSpace = WorkGraphicFrameGraphicFrame.Graphic.GraphicData.Chart
        Dim SampleChartSpace As PowerPoint2016Wrapper.Charts.ChartSpace = SampleGraphicFrameGraphicFrame.Graphic.GraphicData.Chart

        Dim WorkChartPart As PowerPoint2016Wrapper.OpenXml.Packaging.ChartPart = WorkChartSpace.ChartPart
        Dim SampleChartPart As PowerPoint2016Wrapper.OpenXml.Packaging.ChartPart = SampleChartSpace.ChartPart

        ' The working chart must carry no color map override element at all, whatever the answer
        ' chart holds.
        If WorkChartSpace.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.ColorMapOverride)().Count <> 0 Then Return False
        ' Style Ids and color-style Ids are compared through the first part of each kind on both
        ' charts.
        If WorkChartPart.ChartStyleParts.FirstOrDefault().ChartStyle.Id <> SampleChartPart.ChartStyleParts.FirstOrDefault().ChartStyle.Id Then Return False
        Dim WorkChartColorStyle As PowerPoint2016Wrapper.OpenXml.Packaging.ChartColorStylePart = WorkChartPart.ChartColorStyleParts.FirstOrDefault()
        Dim SampleChartColorStyle As PowerPoint2016Wrapper.OpenXml.Packaging.ChartColorStylePart = SampleChartPart.ChartColorStyleParts.FirstOrDefault()
        If WorkChartColorStyle.ColorStyle.Id <> SampleChartColorStyle.ColorStyle.Id Then Return False

        Dim WorkBarChart As PowerPoint2016Wrapper.Charts.BarChart = WorkChartPart.Chart.PlotArea.BarChart
        Dim SampleBarChart As PowerPoint2016Wrapper.Charts.BarChart = SampleChartPart.Chart.PlotArea.BarChart

        ' Bar direction goes through the inherited leaf-element comparer, so a column chart
        ' against a bar chart fails here.
        If IsSameVal_OpenXmlLeafElement(Of DocumentFormat.OpenXml.Drawing.Charts.BarDirection)(WorkBarChart.Source.BarDirection, SampleBarChart.Source.BarDirection) = False Then Return False
        If WorkBarChart.BarChartSeries.Count <> SampleBarChart.BarChartSeries.Count Then Return False
        ' Series are paired by position, so the same two series in swapped order fail even if
        ' every value matches.
        For i As Integer = 0 To WorkBarChart.BarChartSeries.Count - 1
            Dim WorkBarChartSeries As PowerPoint2016Wrapper.Charts.BarChartSeries = WorkBarChart.BarChartSeries(i)
            Dim SampleBarChartSeries As PowerPoint2016Wrapper.Charts.BarChartSeries = SampleBarChart.BarChartSeries(i)

            If IsSameSeriesText(WorkBarChartSeries.SeriesText, SampleBarChartSeries.SeriesText) = False Then Return False
            If IsSameCategoryAxisData(WorkBarChartSeries.CategoryAxisData, SampleBarChartSeries.CategoryAxisData) = False Then Return False
            If IsSameValues(WorkBarChartSeries.Values, SampleBarChartSeries.Values) = False Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Each IsSame helper follows one pattern. Two Nothings match. A pair for which IsExistEither
    ''' returns True is rejected. Only then are members read, each compared by the helper one level
    ''' down.
    ''' </summary>
    Private Function IsSameCategoryAxisData(ByVal work As PowerPoint2016Wrapper.Charts.CategoryAxisData, ByVal answer As PowerPoint2016Wrapper.Charts.CategoryAxisData) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        If IsSameStringReference(work.StringReference, answer.StringReference) = False Then Return False
        Return True
    End Function


    ''' <summary>
    ''' A series name is held in a string reference, so its formula and cached text are compared the
    ''' same way as the category labels.
    ''' </summary>
    Private Function IsSameSeriesText(ByVal work As PowerPoint2016Wrapper.Charts.SeriesText, ByVal answer As PowerPoint2016Wrapper.Charts.SeriesText) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        If IsSameStringReference(work.StringReference, answer.StringReference) = False Then Return False
        Return True
    End Function

    Private Function IsSameValues(ByVal work As PowerPoint2016Wrapper.Charts.Values, ByVal answer As PowerPoint2016Wrapper.Charts.Values) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        If IsSameNumberReference(work.NumberReference, answer.NumberReference) = False Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Number and string references both compare the formula first and then the cache.
    ''' </summary>
    Private Function IsSameNumberReference(ByVal work As PowerPoint2016Wrapper.Charts.NumberReference, ByVal answer As PowerPoint2016Wrapper.Charts.NumberReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        If IsSameFormula(work.Formula, answer.Formula) = False Then Return False
        If IsSameNumberingCache(work.NumberingCache, answer.NumberingCache) = False Then Return False
        Return True
    End Function

    Private Function IsSameNumberingCache(ByVal work As PowerPoint2016Wrapper.Charts.NumberingCache, ByVal answer As PowerPoint2016Wrapper.Charts.NumberingCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        If IsSameFormatCode(work.FormatCode, answer.FormatCode) = False Then Return False
        If IsSamePointCount(work.PointCount, answer.PointCount) = False Then Return False
        ' The declared PointCount and the actual number of point elements are checked separately,
        ' then the points are paired by position.
        If work.Points.Count <> answer.Points.Count Then Return False
        For i As Integer = 0 To work.Points.Count - 1
            If IsSameNumericPoint(work.Points(i), answer.Points(i)) = False Then Return False
        Next
        Return True
    End Function

    Private Function IsSameNumericPoint(ByVal work As PowerPoint2016Wrapper.Charts.NumericPoint, ByVal answer As PowerPoint2016Wrapper.Charts.NumericPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        ' Index is the point's own idx value, so indices 0 and 2 against 0 and 1 fail even when
        ' the counts are equal.
        If work.Index <> answer.Index Then Return False
        If IsSameNumericValue(work.NumericValue, answer.NumericValue) = False Then Return False
        Return True
    End Function

    Private Function IsSameFormatCode(ByVal work As PowerPoint2016Wrapper.Charts.FormatCode, ByVal answer As PowerPoint2016Wrapper.Charts.FormatCode) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        ' Format codes must match exactly; General against 0 fails.
        If work.Text.Equals(answer.Text) = False Then Return False
        Return True
    End Function

    Private Function IsSameStringReference(ByVal work As PowerPoint2016Wrapper.Charts.StringReference, ByVal answer As PowerPoint2016Wrapper.Charts.StringReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        If IsSameFormula(work.Formula, answer.Formula) = False Then Return False
        If IsSameStringCache(work.StringCache, answer.StringCache) = False Then Return False
        Return True
    End Function
    Private Function IsSameFormula(ByVal work As PowerPoint2016Wrapper.Charts.Formula, ByVal answer As PowerPoint2016Wrapper.Charts.Formula) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        ' The working formula only needs to end with the answer's text. An answer of Sheet1!$B$1
        ' is met by [1]Sheet1!$B$1 but not by Sheet1!$B$2, and an empty answer text matches any
        ' formula.
        If work.Text.EndsWith(answer.Text) = False Then Return False
        Return True
    End Function

    Private Function IsSameStringCache(ByVal work As PowerPoint2016Wrapper.Charts.StringCache, ByVal answer As PowerPoint2016Wrapper.Charts.StringCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        If Me.IsSamePointCount(work.PointCount, answer.PointCount) = False Then Return False
        If work.Points.Count <> answer.Points.Count Then Return False
        For i As Integer = 0 To work.Points.Count - 1
            If IsSameStringPoint(work.Points(i), answer.Points(i)) = False Then Return False
        Next
        Return True
    End Function

    Private Function IsSameStringPoint(ByVal work As PowerPoint2016Wrapper.Charts.StringPoint, ByVal answer As PowerPoint2016Wrapper.Charts.StringPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        If work.Index <> answer.Index Then Return False
        ' String points keep their text in a NumericValue element, the same value element that
        ' numeric points use, so both kinds share IsSameNumericValue.
        If IsSameNumericValue(work.NumericValue, answer.NumericValue) = False Then Return False
        Return True
    End Function

    Private Function IsSameNumericValue(ByVal work As PowerPoint2016Wrapper.Charts.NumericValue, ByVal answer As PowerPoint2016Wrapper.Charts.NumericValue) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        ' String.Equals compares ordinally and is case-sensitive, so 10 against 10.0, or labels
        ' that differ only in case, fail even when they mean the same.
        If work.Text.Equals(answer.Text) = False Then Return False
        Return True
    End Function

    Private Function IsSamePointCount(ByVal work As PowerPoint2016Wrapper.Charts.PointCount, ByVal answer As PowerPoint2016Wrapper.Charts.PointCount) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False

        If work.Value = answer.Value Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

''' <summary>
''' Checks slide create-index 7 against the answer slide: the same number of shapes with the same
''' names in the same order, and a picture last among the slide's shapes and pictures.
''' </summary>
Public Class Verifier3_5_4
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanSlideCreateIndex As Integer = 7

    Protected Overrides Function VerifyInner() As Boolean
        Dim WorkSlide As PowerPoint2016Wrapper.Presentation.Slide = WorkDocument.Slides.GetByCreateIndex(MeanSlideCreateIndex)
        Dim AnswerSlide As PowerPoint2016Wrapper.Presentation.Slide = AnswerDocument.Slides.GetByCreateIndex(MeanSlideCreateIndex)

        ' Names are compared position by position, so the working slide must match both the
        ' answer's shape count and its order of names.
        If WorkSlide.ShapeTree.Count <> AnswerSlide.ShapeTree.Count Then Return False
        For i As Integer = 0 To WorkSlide.ShapeTree.Count - 1
            If WorkSlide.ShapeTree(i).Name <> AnswerSlide.ShapeTree(i).Name Then Return False
        Next

        ' Collects only Shape and Picture children of the raw shape tree, in document order;
        ' graphic frames, group shapes and connection shapes are left out.
        Dim WorkGraphicElements As New List(Of DocumentFormat.OpenXml.OpenXmlElement)
        For Each Elem As DocumentFormat.OpenXml.OpenXmlElement In WorkSlide.ShapeTree.Source.ChildElements
            If TypeOf Elem Is DocumentFormat.OpenXml.Presentation.Shape OrElse
               TypeOf Elem Is DocumentFormat.OpenXml.Presentation.Picture Then
                WorkGraphicElements.Add(Elem)
            End If
        Next
        ' Later elements in the shape tree are drawn on top, so a Picture in the last collected
        ' place is frontmost among the slide's shapes and pictures.
        If TypeOf WorkGraphicElements.Last() IsNot DocumentFormat.OpenXml.Presentation.Picture Then Return False
        Return True
    End Function

End Class
