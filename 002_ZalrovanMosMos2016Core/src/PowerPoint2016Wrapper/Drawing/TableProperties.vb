' Wraps a table's properties element and exposes its six formatting flags and the table style it
' references. Each flag getter reads its source attribute on every call. The style id wrapper is
' built on first read and cached. TableStyle depends on it: it scans the presentation's table
' style list for the entry whose StyleId equals the id's text, and caches the first match it
' finds.
Namespace PowerPoint2016Wrapper.Drawing

    Public Class TableProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.TableProperties)

        ''' <summary>
        ''' Both caches are filled on first successful read and never cleared, so they keep the
        ''' objects found at that time.
        ''' </summary>
        Private _tableStyleId As TableStyleId
        Private _tableStyleEntry As TableStyleEntry

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.TableProperties)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property FirstRow As Boolean
            Get
                ' An absent attribute and an explicit false both yield False, so callers can't
                ' tell them apart; the same holds for all six flags below.
                If Source.FirstRow Is Nothing Then
                    Return False
                End If

                Return Source.FirstRow.Value
            End Get
        End Property

        Public ReadOnly Property FirstColumn As Boolean
            Get
                If Source.FirstColumn Is Nothing Then
                    Return False
                End If

                Return Source.FirstColumn.Value
            End Get
        End Property

        Public ReadOnly Property BandRow As Boolean
            Get
                If Source.BandRow Is Nothing Then
                    Return False
                End If

                Return Source.BandRow.Value
            End Get
        End Property

        Public ReadOnly Property BandColumn As Boolean
            Get
                If Source.BandColumn Is Nothing Then
                    Return False
                End If

                Return Source.BandColumn.Value
            End Get
        End Property

        Public ReadOnly Property LastColumn As Boolean
            Get
                If Source.LastColumn Is Nothing Then
                    Return False
                End If

                Return Source.LastColumn.Value
            End Get
        End Property

        Public ReadOnly Property LastRow As Boolean
            Get
                If Source.LastRow Is Nothing Then
                    Return False
                End If

                Return Source.LastRow.Value
            End Get
        End Property

        Public ReadOnly Property TableStyleId As TableStyleId
            Get
                ' Only the first style id child is wrapped. With none, Nothing is returned and no
                ' cache is created, so a later read checks the source again.
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.TableStyleId)().Count = 0 Then
                    Return Nothing
                End If

                If _tableStyleId Is Nothing Then
                    _tableStyleId = New TableStyleId(Document, Source.Elements(Of DocumentFormat.OpenXml.Drawing.TableStyleId).FirstOrDefault)
                End If

                Return _tableStyleId
            End Get
        End Property

        Public ReadOnly Property TableStyle As TableStyleEntry
            Get
                ' The match uses String.Equals, which is ordinal and case-sensitive: an id text of
                ' "{Ab}" matches an entry "{Ab}" but not "{AB}". When no entry matches, the field
                ' stays Nothing, so every later read scans the list again.
                If _tableStyleEntry Is Nothing AndAlso TableStyleId IsNot Nothing Then
                    For Each style In Document.Presentation.TableStyleList
                        If style.StyleId.Equals(TableStyleId.InnerText) Then
                            _tableStyleEntry = style
                            Exit For
                        End If
                    Next
                End If

                Return _tableStyleEntry
            End Get
        End Property
    End Class

End Namespace
