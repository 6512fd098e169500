' The rules the 004 verifiers rest on (the verifier base and the OpenXML wrapper), run through real verifiers of
' the program as [採点] runs them (AbstractVerifier.IsSuccess), on small decks built here; the model answer is
' put where the program looks for it (the next task's question file, else the project's "f" file).

Public Class VerifierRuleTests
    Implements IClassFixture(Of VerifierRuleTests.Program)

    ' The program, started once for these tests.
    Public Class Program
        Implements IDisposable

        Public ReadOnly Host As New ProgramHost("004_ZalrovanMosPowerPoint2016/src", "Zalrovan.Mos.PowerPoint2016.exe")

        Public Sub New()
            Assert.True(Host.Agent.WaitForForm("MenuForm"))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Host.Dispose()
        End Sub
    End Class

    Private ReadOnly _program As Program
    Private ReadOnly _folder As String = NewTempFolder().FullName

    Public Sub New(program As Program)
        _program = program
    End Sub

    ' Marks a work deck for a task against an answer deck placed under the program's answer file name.
    Private Function Verify(task As String, answerName As String, answer As Action(Of String), work As Action(Of String)) As Boolean
        Dim numbers = task.Split("-"c).Select(AddressOf Integer.Parse).ToArray()
        answer(IO.Path.Combine(_program.Host.Folder, "Files", "Workbook", $"Test{numbers(0)}", answerName))
        Dim workFile As String = IO.Path.Combine(_folder, $"work{Guid.NewGuid():N}.pptx")
        work(workFile)
        Return _program.Host.Agent.Verify(numbers(0), numbers(1), numbers(2), workFile)
    End Function

#Region "Decks"
    Private Const Namespaces As String = "xmlns:a=""http://schemas.openxmlformats.org/drawingml/2006/main"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships"" xmlns:p=""http://schemas.openxmlformats.org/presentationml/2006/main"" xmlns:p14=""http://schemas.microsoft.com/office/powerpoint/2010/main"" xmlns:mc=""http://schemas.openxmlformats.org/markup-compatibility/2006"""

    ' A deck of slides, each given as its shapes and what follows the shape tree (transition, timing); a slide's
    ' XML may name the relationship of a media part the deck gets with "{media}".
    Private Shared Sub WriteSlides(path As String, ParamArray slides As String()())
        WriteDeck(path, slides.Select(Function(s) "").ToArray())
        Using document = Packaging.PresentationDocument.Open(path, True)
            Dim presentation = document.PresentationPart
            Dim parts = presentation.Presentation.SlideIdList.Elements(Of P.SlideId)().Select(Function(id) CType(presentation.GetPartById(id.RelationshipId), SlidePart)).ToList()
            For i As Integer = 0 To slides.Length - 1
                Dim xml As String = $"<p:sld {Namespaces}><p:cSld><p:spTree><p:nvGrpSpPr><p:cNvPr id=""1"" name=""""/><p:cNvGrpSpPr/><p:nvPr/></p:nvGrpSpPr><p:grpSpPr/>{slides(i)(0)}</p:spTree></p:cSld>{slides(i)(1)}</p:sld>"
                If xml.Contains("{media}") Then
                    Dim media = document.CreateMediaDataPart("video/mp4", ".mp4")
                    media.FeedData(New IO.MemoryStream({0, 0, 0, 8, AscW("f"c), AscW("t"c), AscW("y"c), AscW("p"c)}.Select(Function(b) CByte(b)).ToArray()))
                    xml = xml.Replace("{media}", parts(i).AddMediaReferenceRelationship(media).Id)
                End If
                parts(i).Slide = New P.Slide(xml)
            Next
        End Using
    End Sub

    Private Shared Function Slide(shapes As String, Optional after As String = "") As String()
        Return {shapes, after}
    End Function

    Private Shared Function Title(text As String, Optional type As String = "title") As String
        Return $"<p:sp><p:nvSpPr><p:cNvPr id=""2"" name=""Title""/><p:cNvSpPr/><p:nvPr><p:ph type=""{type}""/></p:nvPr></p:nvSpPr><p:spPr/><p:txBody><a:bodyPr/><a:p><a:r><a:t>{text}</a:t></a:r></a:p></p:txBody></p:sp>"
    End Function

    ' A picture; with media, one naming the deck's media part, whose p14:media holds the given fade.
    Private Shared Function Picture(name As String, Optional media As Boolean = False, Optional fade As String = "") As String
        Dim extension As String = If(media, "<p:extLst><p:ext uri=""{DAA4B4D4-6D71-4841-9C94-3DE7FCFB9230}""><p14:media r:embed=""{media}"">" & fade & "</p14:media></p:ext></p:extLst>", "")
        Return $"<p:pic><p:nvPicPr><p:cNvPr id=""4"" name=""{name}""/><p:cNvPicPr/><p:nvPr>{extension}</p:nvPr></p:nvPicPr><p:blipFill/><p:spPr/></p:pic>"
    End Function

    ' A shape that is no placeholder: a text box.
    Private Shared Function TextBox(id As Integer, name As String, text As String) As String
        Return $"<p:sp><p:nvSpPr><p:cNvPr id=""{id}"" name=""{name}""/><p:cNvSpPr txBox=""1""/><p:nvPr/></p:nvSpPr><p:spPr/><p:txBody><a:bodyPr/><a:p><a:r><a:t>{text}</a:t></a:r></a:p></p:txBody></p:sp>"
    End Function

    ' Adds a SmartArt graphic to a slide (numbered from 1): its data model of one document point, its layout, style
    ' and colours, and the drawing PowerPoint keeps of it, which holds the given shapes.
    Private Shared Sub AddDiagram(path As String, slide As Integer, Optional shapes As String = "")
        Const Diagram As String = "xmlns:dgm=""http://schemas.openxmlformats.org/drawingml/2006/diagram"""
        Using document = Packaging.PresentationDocument.Open(path, True)
            Dim presentation = document.PresentationPart
            Dim part = CType(presentation.GetPartById(presentation.Presentation.SlideIdList.Elements(Of P.SlideId)()(slide - 1).RelationshipId), SlidePart)
            Dim data = part.AddNewPart(Of DiagramDataPart)()
            data.DataModelRoot = New DGM.DataModelRoot($"<dgm:dataModel {Diagram}><dgm:ptLst><dgm:pt modelId=""1"" type=""doc""><dgm:prSet/></dgm:pt></dgm:ptLst></dgm:dataModel>")
            Dim layout = part.AddNewPart(Of DiagramLayoutDefinitionPart)()
            layout.LayoutDefinition = New DGM.LayoutDefinition($"<dgm:layoutDef {Diagram}/>")
            Dim style = part.AddNewPart(Of DiagramStylePart)()
            style.StyleDefinition = New DGM.StyleDefinition($"<dgm:styleDef {Diagram}/>")
            Dim colors = part.AddNewPart(Of DiagramColorsPart)()
            colors.ColorsDefinition = New DGM.ColorsDefinition($"<dgm:colorsDef {Diagram}/>")
            part.AddNewPart(Of DiagramPersistLayoutPart)().Drawing = New DocumentFormat.OpenXml.Office.Drawing.Drawing(
                $"<dsp:drawing xmlns:dsp=""http://schemas.microsoft.com/office/drawing/2008/diagram"" {Namespaces}><dsp:spTree><dsp:nvGrpSpPr><dsp:cNvPr id=""0"" name=""""/><dsp:cNvGrpSpPr/></dsp:nvGrpSpPr><dsp:grpSpPr/>{shapes}</dsp:spTree></dsp:drawing>")
            part.Slide.CommonSlideData.ShapeTree.Append(New P.GraphicFrame(
                $"<p:graphicFrame {Namespaces}><p:nvGraphicFramePr><p:cNvPr id=""5"" name=""SmartArt""/><p:cNvGraphicFramePr/><p:nvPr/></p:nvGraphicFramePr><p:xfrm><a:off x=""0"" y=""0""/><a:ext cx=""0"" cy=""0""/></p:xfrm><a:graphic><a:graphicData uri=""http://schemas.openxmlformats.org/drawingml/2006/diagram"">" &
                $"<dgm:relIds {Diagram} r:dm=""{part.GetIdOfPart(data)}"" r:lo=""{part.GetIdOfPart(layout)}"" r:qs=""{part.GetIdOfPart(style)}"" r:cs=""{part.GetIdOfPart(colors)}""/></a:graphicData></a:graphic></p:graphicFrame>"))
            part.Slide.Save()
        End Using
        ' The program pairs the drawing with the layout by number, in the folder PowerPoint keeps both in
        ' (diagrams/layout1.xml, diagrams/drawing1.xml); the SDK puts them at graphics/layout1.xml and diagrams/drawing.xml.
        Dim moves = {("graphics/layout1.xml", "diagrams/layout1.xml"), ("diagrams/drawing.xml", "diagrams/drawing1.xml")}
        Using zip = ZipFile.Open(path, ZipArchiveMode.Update)
            For Each entry In zip.Entries.ToList()
                Dim text As String
                Using reader As New StreamReader(entry.Open())
                    text = reader.ReadToEnd()
                End Using
                Dim name As String = entry.FullName
                For Each move In moves
                    text = text.Replace(move.Item1, move.Item2)
                    name = name.Replace(move.Item1, move.Item2)
                Next
                entry.Delete()
                Using writer As New StreamWriter(zip.CreateEntry(name).Open())
                    writer.Write(text)
                End Using
            Next
        End Using
    End Sub

    ' A deck of eight slides with one custom show of the given slides (numbered from 1).
    Private Shared Sub WriteCustomShow(path As String, name As String, ParamArray slides As Integer())
        WriteDeck(path, "1", "2", "3", "4", "5", "6", "7", "8")
        Using document = Packaging.PresentationDocument.Open(path, True)
            Dim presentation = document.PresentationPart.Presentation
            Dim ids = presentation.SlideIdList.Elements(Of P.SlideId)().Select(Function(id) id.RelationshipId.Value).ToList()
            presentation.CustomShowList = New P.CustomShowList(New P.CustomShow(New P.SlideList(slides.Select(Function(n) New P.SlideListEntry With {.Id = ids(n - 1)}).ToArray())) With {.Name = name, .Id = 0UI})
            presentation.Save()
        End Using
    End Sub
#End Region

    ' Verifier1_5_1: the slide found by its title (its title placeholder's text, whatever shape comes first), its
    ' timing tree (a muted video node) and the picture the node targets, found by id.
    <Fact>
    Public Sub TheVideoTimingIsReadFromTheSlideFoundByTitle()
        Dim timing = Function(mute As String) $"<p:timing><p:tnLst><p:par><p:cTn id=""1"" dur=""indefinite"" restart=""never"" nodeType=""tmRoot""><p:childTnLst><p:video><p:cMediaNode mute=""{mute}""><p:cTn id=""2"" fill=""remove"" display=""0""><p:stCondLst><p:cond delay=""indefinite""/></p:stCondLst></p:cTn><p:tgtEl><p:spTgt spid=""4""/></p:tgtEl></p:cMediaNode></p:video></p:childTnLst></p:cTn></p:par></p:tnLst></p:timing>"
        Dim answer As Action(Of String) = Sub(path) WriteSlides(path, Slide(Title("当店のご案内")))
        Assert.True(Verify("1-5-1", "p1-5-2.pptx", answer, Sub(path) WriteSlides(path, Slide(Title("表紙")), Slide(Title("当店のご案内") & Picture("ferret"), timing("1")))))
        Assert.True(Verify("1-5-1", "p1-5-2.pptx", answer, Sub(path) WriteSlides(path, Slide(TextBox(3, "メモ", "注意") & Title("当店のご案内") & Picture("ferret"), timing("1")))))
        Assert.False(Verify("1-5-1", "p1-5-2.pptx", answer, Sub(path) WriteSlides(path, Slide(Title("当店のご案内") & Picture("ferret"), timing("0")))))
        Assert.False(Verify("1-5-1", "p1-5-2.pptx", answer, Sub(path) WriteSlides(path, Slide(Title("当店のご案内") & Picture("cat"), timing("1")))))
        Assert.False(Verify("1-5-1", "p1-5-2.pptx", answer, Sub(path) WriteSlides(path, Slide(Title("ご案内") & Picture("ferret"), timing("1")))))
    End Sub

    ' Verifier2_3_2: the slide found by its slide number; the table's column widths and row heights equal the
    ' answer's within 36000 EMU (IsSameVal_OpenXmlSimpleType with a range), its text exactly.
    <Fact>
    Public Sub TableSizesMatchWithinTheToleranceOnTheSlideFoundByNumber()
        Dim numbered = Function(number As String, width As Integer, height As Integer, text As String) Slide(
            $"<p:sp><p:nvSpPr><p:cNvPr id=""3"" name=""Number""/><p:cNvSpPr/><p:nvPr><p:ph type=""sldNum"" idx=""12""/></p:nvPr></p:nvSpPr><p:spPr/><p:txBody><a:bodyPr/><a:p><a:fld id=""{{B6F15528-21DE-4FAA-801E-634DDDAF4B2B}}"" type=""slidenum""><a:t>{number}</a:t></a:fld></a:p></p:txBody></p:sp>" &
            $"<p:graphicFrame><p:nvGraphicFramePr><p:cNvPr id=""4"" name=""Table""/><p:cNvGraphicFramePr/><p:nvPr/></p:nvGraphicFramePr><p:xfrm><a:off x=""0"" y=""0""/><a:ext cx=""{width}"" cy=""{height}""/></p:xfrm><a:graphic><a:graphicData uri=""http://schemas.openxmlformats.org/drawingml/2006/table""><a:tbl><a:tblGrid><a:gridCol w=""{width}""/></a:tblGrid><a:tr h=""{height}""><a:tc><a:txBody><a:bodyPr/><a:p><a:r><a:t>{text}</a:t></a:r></a:p></a:txBody><a:tcPr/></a:tc></a:tr></a:tbl></a:graphicData></a:graphic></p:graphicFrame>")
        Dim answer As Action(Of String) = Sub(path) WriteSlides(path, numbered("4", 0, 0, ""), numbered("5", 1000000, 400000, "料金"))
        Assert.True(Verify("2-3-2", "p2-3-3.pptx", answer, Sub(path) WriteSlides(path, numbered("5", 1036000, 364000, "料金"))))
        Assert.False(Verify("2-3-2", "p2-3-3.pptx", answer, Sub(path) WriteSlides(path, numbered("5", 1036001, 400000, "料金"))))
        Assert.False(Verify("2-3-2", "p2-3-3.pptx", answer, Sub(path) WriteSlides(path, numbered("5", 1000000, 363999, "料金"))))
        Assert.False(Verify("2-3-2", "p2-3-3.pptx", answer, Sub(path) WriteSlides(path, numbered("5", 1000000, 400000, "料金表"))))
        Assert.False(Verify("2-3-2", "p2-3-3.pptx", answer, Sub(path) WriteSlides(path, numbered("6", 1000000, 400000, "料金"))))
    End Sub

    ' Verifier4_7_4: slide by slide (paired by position and title), the transition's duration read from the
    ' transition PowerPoint 2010 chooses in the slide's AlternateContent.
    <Fact>
    Public Sub TransitionDurationsAreReadFromTheChosenAlternateContent()
        Dim transition = Function(name As String, duration As String) Slide(Title(name),
            $"<mc:AlternateContent><mc:Choice Requires=""p14""><p:transition spd=""slow"" p14:dur=""{duration}""><p:fade/></p:transition></mc:Choice><mc:Fallback><p:transition spd=""slow"" p14:dur=""9999""><p:fade/></p:transition></mc:Fallback></mc:AlternateContent>")
        Dim answer As Action(Of String) = Sub(path) WriteSlides(path, transition("京都", "1250"), transition("奈良", "2000"))
        Assert.True(Verify("4-7-4", "p4-7-f.pptx", answer, Sub(path) WriteSlides(path, transition("京都", "1250"), transition("奈良", "2000"))))
        Assert.False(Verify("4-7-4", "p4-7-f.pptx", answer, Sub(path) WriteSlides(path, transition("京都", "1250"), transition("奈良", "1250"))))
        Assert.False(Verify("4-7-4", "p4-7-f.pptx", answer, Sub(path) WriteSlides(path, transition("奈良", "2000"), transition("京都", "1250"))))
    End Sub

    ' Verifier3_2_5: the video of the slide found by its title is the media part its picture's p14:media names
    ' (read out through the PowerPoint manager); a small one counts as compressed.
    <Fact>
    Public Sub TheVideoIsReadFromTheMediaPartThePictureNames()
        Dim answer As Action(Of String) = Sub(path) WriteSlides(path, Slide(Title("ビデオ教材（例）")))
        Assert.True(Verify("3-2-5", "p3-2-f.pptx", answer, Sub(path) WriteSlides(path, Slide(Title("ビデオ教材（例）") & Picture("video", media:=True)))))
        Assert.False(Verify("3-2-5", "p3-2-f.pptx", answer, Sub(path) WriteSlides(path, Slide(Title("ビデオ教材（例）") & Picture("video")))))
    End Sub

    ' Verifier2_5_5: the deck's one custom show, found by its name, lists slides 1, 2, 3, 5, 6, 7 and 8 in that
    ' order; a show that stops short of the list fails.
    <Fact>
    Public Sub TheCustomShowListsEveryChosenSlideInOrder()
        Dim answer As Action(Of String) = Sub(path) WriteDeck(path, "マイバッグ")
        Assert.True(Verify("2-5-5", "p2-5-6.pptx", answer, Sub(path) WriteCustomShow(path, "マイバッグ（短縮版）", 1, 2, 3, 5, 6, 7, 8)))
        Assert.False(Verify("2-5-5", "p2-5-6.pptx", answer, Sub(path) WriteCustomShow(path, "マイバッグ（短縮版）", 1, 2, 3)))
    End Sub

    ' Verifier3_5_7: every slide advances after 5 seconds (advTm 5000) in the transition PowerPoint 2010 chooses.
    <Fact>
    Public Sub EverySlideAdvancesAfterFiveSeconds()
        Dim timed = Function(name As String, time As String) Slide(Title(name),
            $"<mc:AlternateContent><mc:Choice Requires=""p14""><p:transition spd=""slow"" p14:dur=""1250"" advTm=""{time}""><p:fade/></p:transition></mc:Choice><mc:Fallback><p:transition spd=""slow"" advTm=""{time}""><p:fade/></p:transition></mc:Fallback></mc:AlternateContent>")
        Dim answer As Action(Of String) = Sub(path) WriteDeck(path, "京都")
        Assert.True(Verify("3-5-7", "p3-5-f.pptx", answer, Sub(path) WriteSlides(path, timed("京都", "5000"), timed("奈良", "5000"))))
        Assert.False(Verify("3-5-7", "p3-5-f.pptx", answer, Sub(path) WriteSlides(path, timed("京都", "5000"), timed("奈良", "3000"))))
    End Sub

    ' Verifier4_3_2: on the slide with the centred title, the audio's fades and show-when-stopped are the answer's,
    ' and the main sequence, advancing on the next event as PowerPoint writes it, plays the audio after the
    ' previous effect.
    <Fact>
    Public Sub TheAudioPlaysAfterThePreviousEffect()
        Dim audio = Function(nodeType As String) Slide(Title("ライフプラニング　キャンペーン", "ctrTitle") & Picture("audio", media:=True, fade:="<p14:fade inDur=""1000"" outDur=""2000""/>"),
            "<p:timing><p:tnLst><p:par><p:cTn id=""1"" dur=""indefinite"" restart=""never"" nodeType=""tmRoot""><p:childTnLst><p:seq concurrent=""1"" nextAc=""seek""><p:cTn id=""2"" dur=""indefinite"" nodeType=""mainSeq""><p:childTnLst>" &
            "<p:par><p:cTn id=""3"" fill=""hold""><p:stCondLst><p:cond delay=""indefinite""/></p:stCondLst><p:childTnLst><p:par><p:cTn id=""4"" fill=""hold""><p:stCondLst><p:cond delay=""0""/></p:stCondLst><p:childTnLst>" &
            $"<p:par><p:cTn id=""5"" presetID=""1"" presetClass=""mediacall"" presetSubtype=""0"" fill=""hold"" nodeType=""{nodeType}""><p:stCondLst><p:cond delay=""0""/></p:stCondLst></p:cTn></p:par>" &
            "</p:childTnLst></p:cTn></p:par></p:childTnLst></p:cTn></p:par></p:childTnLst></p:cTn>" &
            "<p:prevCondLst><p:cond evt=""onPrev"" delay=""0""><p:tgtEl><p:sldTgt/></p:tgtEl></p:cond></p:prevCondLst><p:nextCondLst><p:cond evt=""onNext"" delay=""0""><p:tgtEl><p:sldTgt/></p:tgtEl></p:cond></p:nextCondLst></p:seq>" &
            "<p:audio><p:cMediaNode showWhenStopped=""0""><p:cTn id=""6"" fill=""hold"" display=""0""><p:stCondLst><p:cond delay=""indefinite""/></p:stCondLst></p:cTn><p:tgtEl><p:spTgt spid=""4""/></p:tgtEl></p:cMediaNode></p:audio>" &
            "</p:childTnLst></p:cTn></p:par></p:tnLst></p:timing>")
        Dim answer As Action(Of String) = Sub(path) WriteSlides(path, audio("afterEffect"))
        Assert.True(Verify("4-3-2", "p4-3-3.pptx", answer, Sub(path) WriteSlides(path, audio("afterEffect"))))
        Assert.False(Verify("4-3-2", "p4-3-3.pptx", answer, Sub(path) WriteSlides(path, audio("clickEffect"))))
    End Sub

    ' Verifier3_4_1: the SmartArt text on the slide ことわざとは is the answer's, and on the slide 雨降って地固まる the text box
    ' テキスト ボックス 7 holds the answer's text and is the target of an animation.
    <Fact>
    Public Sub TheTextBoxWithTheAnswersTextIsAnimated()
        Dim deck = Function(animated As Boolean) CType(
            Sub(path As String)
                WriteSlides(path, Slide(Title("ことわざとは")), Slide(Title("雨降って地固まる") & TextBox(3, "テキスト ボックス 7", "雨が降った後は"),
                    If(animated, "<p:timing><p:tnLst><p:par><p:cTn id=""1"" dur=""indefinite"" restart=""never"" nodeType=""tmRoot""><p:childTnLst><p:set><p:cBhvr><p:cTn id=""2"" dur=""1""/><p:tgtEl><p:spTgt spid=""3""/></p:tgtEl></p:cBhvr></p:set></p:childTnLst></p:cTn></p:par></p:tnLst></p:timing>", "")))
                AddDiagram(path, 1)
            End Sub, Action(Of String))
        Assert.True(Verify("3-4-1", "p3-4-2.pptx", deck(True), deck(True)))
        Assert.False(Verify("3-4-1", "p3-4-2.pptx", deck(True), deck(False)))
    End Sub

    ' Verifier5_3_5: the circles of the SmartArt on the slide 色による分類 have the answer's shape, fill and outline (width,
    ' colour, transparency).
    <Fact>
    Public Sub TheCirclesHaveTheAnswersFillAndOutline()
        Dim deck = Function(fill As String, outline As String) CType(
            Sub(path As String)
                WriteSlides(path, Slide(Title("色による分類")))
                AddDiagram(path, 1, "<dsp:sp modelId=""{7A3B1C2D-0000-4000-8000-000000000001}""><dsp:nvSpPr><dsp:cNvPr id=""0"" name=""""/><dsp:cNvSpPr/></dsp:nvSpPr><dsp:spPr><a:prstGeom prst=""ellipse""><a:avLst/></a:prstGeom>" &
                    $"<a:solidFill><a:schemeClr val=""{fill}""/></a:solidFill><a:ln w=""19050""><a:solidFill><a:srgbClr val=""FF0000""><a:alpha val=""{outline}""/></a:srgbClr></a:solidFill></a:ln></dsp:spPr></dsp:sp>")
            End Sub, Action(Of String))
        Assert.True(Verify("5-3-5", "p5-3-f.pptx", deck("bg2", "70000"), deck("bg2", "70000")))
        Assert.False(Verify("5-3-5", "p5-3-f.pptx", deck("bg2", "70000"), deck("lt1", "70000")))
        Assert.False(Verify("5-3-5", "p5-3-f.pptx", deck("bg2", "70000"), deck("bg2", "100000")))
    End Sub

    ' IsSuccess lets a verifier's exception through: real mode's marking counts such a task as failed,
    ' practice mode ends the practice (TestManager).
    <Fact>
    Public Sub AWorkFileThatIsNoDeckThrows()
        Assert.ThrowsAny(Of Exception)(Sub() Verify("1-1-1", "p1-1-2.pptx", Sub(path) WriteDeck(path, "京都"), Sub(path) IO.File.WriteAllText(path, "no deck")))
    End Sub
End Class
