' Small decks for the tests, made from the program's plain deck: one slide a title.
Public Module TestDecks
    ' A slide's title; "ctrTitle:" before it makes the slide's title placeholder a centred title.
    Public Sub WriteDeck(path As String, ParamArray titles As String())
        ' Overwrites the target with the program's built one-slide deck, so every call starts from
        ' the same file; its first slide is the template each new slide is cloned from.
        IO.File.Copy(IO.Path.Combine(BuildOutput("004_ZalrovanMosPowerPoint2016/src"), "Files", "Workbook", "Test1", "p1-1-1.pptx"), path, True)
        Using document = Packaging.PresentationDocument.Open(path, True)
            Dim presentation = document.PresentationPart
            Dim template = presentation.SlideParts.First()
            Dim slideIds = presentation.Presentation.SlideIdList
            ' The id is raised before use, so the first slide gets 257 and each later one one
            ' more, keeping ids above the standard's minimum of 256.
            Dim nextId As UInteger = 256
            slideIds.RemoveAllChildren()
            For Each title In titles
                Dim part = presentation.AddNewPart(Of SlidePart)()
                part.Slide = CType(template.Slide.CloneNode(True), P.Slide)
                part.AddPart(template.SlideLayoutPart)
                ' The first placeholder is taken as the title; for "ctrTitle:京都" it becomes a
                ' centred title holding 京都.
                Dim placeholder = part.Slide.Descendants(Of P.PlaceholderShape)().First()
                If title.StartsWith("ctrTitle:") Then
                    placeholder.Type = P.PlaceholderValues.CenteredTitle
                    title = title.Substring("ctrTitle:".Length)
                End If
                part.Slide.Descendants(Of A.Text)().First().Text = title
                nextId += 1UI
                slideIds.Append(New P.SlideId With {.Id = nextId, .RelationshipId = presentation.GetIdOfPart(part)})
            Next
            ' The template is removed only after every clone is made from it; with no titles the
            ' deck ends with no slides.
            presentation.DeletePart(template)
            presentation.Presentation.Save()
        End Using
    End Sub
End Module
