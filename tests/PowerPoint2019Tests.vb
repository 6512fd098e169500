' 005: the PowerPoint 2019 program on the one core, run as its exe runs (ProgramHost), and the core's
' additions for its verifiers.

Public Class PowerPoint2019Tests
    Private Const Project As String = "005_ZalrovanMosPowerPoint2019/src"
    Private Const Exe As String = "Zalrovan.Mos.PowerPoint2019.exe"

    ' Its own resources (title) and bank: five tests of six chapters (the 2016 bank has seven).
    <Fact>
    Public Sub StartsToTheMenuWithTheBanksTests()
        Using host As New ProgramHost(Project, Exe)
            Assert.True(host.Agent.WaitForForm("MenuForm"), host.Agent.OpenFormNames())
            Assert.Equal("MOS 模擬テスト PowerPoint 2019", host.Agent.FormText("MenuForm"))
            Assert.Equal({"模擬テスト1", "模擬テスト2", "模擬テスト3", "模擬テスト4", "模擬テスト5"}, host.Agent.MenuTestNames())
            host.Agent.ChooseTestMode(1, practice:=True)
            Assert.Equal({"第1章", "第2章", "第3章", "第4章", "第5章", "第6章"}, host.Agent.ChapterNames())
        End Using
    End Sub

    ' Appends to the first slide a 3D model (PowerPoint 2019 stores it as a graphic frame inside
    ' mc:AlternateContent) named "3D モデル 3" at the given place and size (EMU).
    Private Shared Sub Add3DModel(path As String, x As Long, y As Long, cx As Long, cy As Long)
        Using document = Packaging.PresentationDocument.Open(path, True)
            Dim slide = document.PresentationPart.SlideParts.First().Slide
            Dim frame As New P.GraphicFrame(
                New P.NonVisualGraphicFrameProperties(New P.NonVisualDrawingProperties With {.Id = 3UI, .Name = "3D モデル 3"}, New P.NonVisualGraphicFrameDrawingProperties(), New P.ApplicationNonVisualDrawingProperties()),
                New P.Transform(New A.Offset With {.X = x, .Y = y}, New A.Extents With {.Cx = cx, .Cy = cy}),
                New A.Graphic(New A.GraphicData With {.Uri = "http://schemas.microsoft.com/office/drawing/2017/model3d"}))
            Dim choice As New AlternateContentChoice(frame) With {.Requires = "am3d"}
            choice.AddNamespaceDeclaration("am3d", "http://schemas.microsoft.com/office/drawing/2017/model3d")
            slide.CommonSlideData.ShapeTree.Append(New AlternateContent(choice))
            slide.Save()
        End Using
    End Sub

    ' The model answer of 1-5-1 is the next task's question (p1-5-2.pptx): the pet deck's title slide
    ' with its 3D model, 3,000,000 × 2,000,000 EMU.
    Private Shared Sub WritePetAnswer(folder As String)
        Dim answer As String = IO.Path.Combine(folder, "Files", "Workbook", "Test1", "p1-5-2.pptx")
        WriteDeck(answer, "ctrTitle:ペットと暮らす")
        Add3DModel(answer, 100000, 100000, 3000000, 2000000)
    End Sub

    ' Practice of chapter 5 of test 1: its first task (1-5-1) asks for the 3D model moved to the upper
    ' right of the title slide, its size as in the answer. The plain question deck is marked 不正解.
    <Fact>
    Public Sub PracticeMarksThe3DModelOnTheTitleSlide()
        Using host As New ProgramHost(Project, Exe, prepare:=AddressOf WritePetAnswer)
            Assert.True(host.Agent.WaitForForm("MenuForm"))
            Dim work As String = host.Agent.PracticeChapter(1, 5)
            Assert.Equal("p1-5-1.pptx", IO.Path.GetFileName(work))

            WriteDeck(work, "ctrTitle:ペットと暮らす")
            Add3DModel(work, 7000000, 500000, 3000900, 1999100)
            Assert.Equal("正解", host.Agent.Mark())

            host.Agent.Click("MarkResultForm", "RetryButton", post:=True)
            Assert.True(host.Agent.WaitForTask(), host.Agent.OpenFormNames())
            Assert.Equal("不正解", host.Agent.Mark())
        End Using
    End Sub

    ' The slide "参考資料1" with a table of one column and two rows, its two cells merged into one (the first spans
    ' two rows, the second is merged into it) or not.
    Private Shared Sub WriteTable(path As String, merged As Boolean)
        WriteDeck(path, "参考資料1")
        Using document = Packaging.PresentationDocument.Open(path, True)
            Dim slide = document.PresentationPart.SlideParts.First().Slide
            Dim cell = Function(text As String) New A.TableCell(New A.TextBody(New A.BodyProperties(), New A.Paragraph(New A.Run(New A.Text(text)))), New A.TableCellProperties())
            Dim first = cell("資料"), second = cell("")
            If merged Then
                first.RowSpan = 2
                second.VerticalMerge = True
            End If
            slide.CommonSlideData.ShapeTree.Append(New P.GraphicFrame(
                New P.NonVisualGraphicFrameProperties(New P.NonVisualDrawingProperties With {.Id = 3UI, .Name = "表 3"}, New P.NonVisualGraphicFrameDrawingProperties(), New P.ApplicationNonVisualDrawingProperties()),
                New P.Transform(New A.Offset With {.X = 0, .Y = 0}, New A.Extents With {.Cx = 1000000, .Cy = 800000}),
                New A.Graphic(New A.GraphicData(New A.Table(New A.TableGrid(New A.GridColumn With {.Width = 1000000}), New A.TableRow(first) With {.Height = 400000}, New A.TableRow(second) With {.Height = 400000})) With {.Uri = "http://schemas.openxmlformats.org/drawingml/2006/table"})))
            slide.Save()
        End Using
    End Sub

    ' 2-4-5 (a rule of 005, marked as [採点] marks it): the table's cells are merged as in the answer (the next
    ' task's question, p2-4-6.pptx), their texts, row spans and vertical merges the answer's.
    <Fact>
    Public Sub TableCellsAreMergedAsInTheAnswer()
        Using host As New ProgramHost(Project, Exe, prepare:=Sub(folder) WriteTable(IO.Path.Combine(folder, "Files", "Workbook", "Test2", "p2-4-6.pptx"), True))
            Assert.True(host.Agent.WaitForForm("MenuForm"))
            Dim work As String = IO.Path.Combine(NewTempFolder().FullName, "work.pptx")
            WriteTable(work, True)
            Assert.True(host.Agent.Verify(2, 4, 5, work))
            WriteTable(work, False)
            Assert.False(host.Agent.Verify(2, 4, 5, work))
        End Using
    End Sub

    ' Appends to a slide's shape tree (or a group in it) an ink drawing as PowerPoint stores one:
    ' mc:AlternateContent whose choice holds a p:contentPart naming (r:id) an InkML part of the slide, drawn
    ' with a pen of the given colour.
    Private Shared Sub AddInk(slidePart As Packaging.SlidePart, parent As OpenXmlCompositeElement, color As String)
        Dim ink = slidePart.AddCustomXmlPart(Packaging.CustomXmlPartType.InkContent)
        Using writer As New IO.StreamWriter(ink.GetStream(IO.FileMode.Create))
            writer.Write("<inkml:ink xml:id=""ink0"" xmlns:inkml=""http://www.w3.org/2003/InkML""><inkml:definitions><inkml:brush xml:id=""br0"">" &
                         $"<inkml:brushProperty name=""width"" value=""0.35"" units=""cm""/><inkml:brushProperty name=""color"" value=""{color}""/>" &
                         "</inkml:brush></inkml:definitions><inkml:trace brushRef=""#br0"">0 0, 100 100</inkml:trace></inkml:ink>")
        End Using
        Dim part As New P.ContentPart(
            New DocumentFormat.OpenXml.Office2010.PowerPoint.Transform2D(New A.Offset With {.X = 1800000, .Y = 4300000}, New A.Extents With {.Cx = 2100000, .Cy = 200000})) With {.Id = slidePart.GetIdOfPart(ink)}
        Dim choice As New AlternateContentChoice(part) With {.Requires = "p14"}
        choice.AddNamespaceDeclaration("p14", "http://schemas.microsoft.com/office/powerpoint/2010/main")
        parent.Append(New AlternateContent(choice))
    End Sub

    ' Ink (1-3-1, 5-1-5): GetAlternateContent gives the drawings lying directly in a slide's shape tree,
    ' in tree order (one inside a group is not among them), an empty list for a slide with none; the
    ' InkXML of each is its own part's ink, read by the inkml: tag names the verifiers look for.
    <Fact>
    Public Sub InkDrawingsAreFoundWithTheirPens()
        Dim path As String = IO.Path.Combine(NewTempFolder().FullName, "ink.pptx")
        WriteDeck(path, "上高地のおもな歴史（明治・大正）", "濃度による分類")
        Using document = Packaging.PresentationDocument.Open(path, True)
            Dim slidePart = document.PresentationPart.SlideParts.First(Function(s) s.Slide.InnerText.Contains("上高地"))
            Dim tree = slidePart.Slide.CommonSlideData.ShapeTree
            AddInk(slidePart, tree, "#FFC114")
            Dim group = tree.AppendChild(New P.GroupShape(New P.NonVisualGroupShapeProperties(New P.NonVisualDrawingProperties With {.Id = 9UI, .Name = "グループ"}, New P.NonVisualGroupShapeDrawingProperties(), New P.ApplicationNonVisualDrawingProperties()), New P.GroupShapeProperties()))
            AddInk(slidePart, group, "#0000FF")
            AddInk(slidePart, tree, "#00F900")
            slidePart.Slide.Save()
        End Using

        Using deck As New Zalrovan.Mos.Mos2016.Core.PresentationDocument(New IO.FileInfo(path))
            Dim inks = deck.Slides.GetBySlideTitle("上高地のおもな歴史（明治・大正）").ShapeTree.GetAlternateContent()
            Dim colors = inks.Select(Function(ink) ink.Choice.ContentPart.InkXML.GetElementsByTagName("inkml:brushProperty").Cast(Of Xml.XmlElement)().Single(Function(e) e.GetAttribute("name") = "color").GetAttribute("value"))
            Assert.Equal({"#FFC114", "#00F900"}, colors)
            Assert.Empty(deck.Slides.GetBySlideTitle("濃度による分類").ShapeTree.GetAlternateContent())
        End Using
    End Sub

    ' Print settings (4-3-3 checks the range type): a save records PowerPoint's print range type as it was
    ' then; a status with print ranges, restored on opening, sets PowerPoint to print a slide range. The
    ' manager runs in a domain of the test's own folder, where the Windows-API stand-in is found.
    <Fact>
    Public Sub ASaveRecordsThePrintRangeType()
        Dim path As String = IO.Path.Combine(NewTempFolder().FullName, "print.pptx")
        WriteDeck(path, "印刷")
        Dim domain = AppDomain.CreateDomain("print", Nothing, New AppDomainSetup With {.ApplicationBase = OutputFolder})
        Try
            Dim agent = CType(domain.CreateInstanceAndUnwrap(GetType(ProgramAgent).Assembly.FullName, GetType(ProgramAgent).FullName), ProgramAgent)
            Assert.Equal({"ppPrintSlideRange", "ppPrintSlideRange"}, agent.PrintRangeTypesAfterSaveAndReopen(path))
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub
End Class
