' Builds the list of custom shows from the presentation, wrapping each child element in a
' CustomShow. When the presentation has no custom show list, Source stays Nothing and the list is
' left empty.
Imports DocumentFormat.OpenXml

Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class CustomShowList
        Inherits ListWrapper(Of P.CustomShowList, CustomShow)

        Public Sub New(document As PresentationDocument)
            MyBase.New(document, Nothing)

            ' Returning here skips both setting Source and calling Initialize.
            If document.Presentation.Base.CustomShowList Is Nothing Then
                Return
            End If

            Me.Source = document.Presentation.Base.CustomShowList

            Call Initialize(document)
        End Sub

        Private Sub Initialize(document As PresentationDocument)
            For Each elm As OpenXmlElement In document.Presentation.Base.CustomShowList
                Dim item As P.CustomShow = elm

                MyBase.Add(New CustomShow(document, item))
            Next
        End Sub

    End Class
End Namespace
