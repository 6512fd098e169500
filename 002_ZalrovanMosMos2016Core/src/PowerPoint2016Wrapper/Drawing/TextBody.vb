' Wraps a text body. It lazily wraps its body properties and its paragraphs, and joins the
' paragraphs' texts into one string. Text depends on Paragraphs and caches its result, so later
' changes to the body don't show in it.
Imports System.Text

Namespace PowerPoint2016Wrapper.Drawing

    Public Class TextBody
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.TextBody)

        Private _bodyProperties As BodyProperties
        Private _paragraphs As Paragraphs
        Private _text As String = Nothing

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.TextBody)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property BodyProperties As BodyProperties
            Get
                If Source.BodyProperties Is Nothing Then
                    Return Nothing
                End If

                ' Built on first read and reused. It stays bound to the body properties element
                ' found at that time.
                If _bodyProperties Is Nothing Then
                    _bodyProperties = New BodyProperties(Document, Source.BodyProperties)
                End If

                Return _bodyProperties
            End Get
        End Property

        Public ReadOnly Property Paragraphs As Paragraphs
            Get
                ' Nothing when there is no paragraph child. The Paragraphs wrapper receives this
                ' TextBody wrapper, not the raw element.
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.Paragraph)().Count = 0 Then
                    Return Nothing
                End If

                If _paragraphs Is Nothing Then
                    _paragraphs = New Paragraphs(Document, Me)
                End If

                Return _paragraphs
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                ' The cache is set on first read. An empty result is cached too, because an empty
                ' string is not Nothing.
                If _text IsNot Nothing Then Return _text

                Dim builder As StringBuilder = New StringBuilder()

                If Paragraphs IsNot Nothing Then
                    For Each paragraph In Paragraphs
                        builder.Append(paragraph.Text)

                        ' Breaks go between paragraphs only. Texts "A", "B", "C" give "A",
                        ' NewLine, "B", NewLine, "C", with no break after the last. The check
                        ' compares each item with the last item using Equals.
                        If Not paragraph.Equals(Paragraphs.LastOrDefault) Then
                            builder.AppendLine()
                        End If
                    Next
                End If

                _text = builder.ToString()

                Return _text
            End Get
        End Property
    End Class

End Namespace
