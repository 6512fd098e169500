' Wraps a presentation package, opened without edit access, and exposes typed wrapper objects plus
' package metadata. The constructor builds the presentation root, Slides, SlideMasters and
' HandoutMasters, passing Me to each so they can reach the package through Document. NotesMaster
' is built only when the package has one. CustomProperties is created lazily and cached on first
' access. GetSlide and GetSlideTitleList answer lookups by index and title without changing the
' package.
Option Strict On

Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.CustomProperties
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' PresentationDocument
''' </summary>
Public Class PresentationDocument
    Inherits OpenXmlDocument

    ''' <summary>pptxファイル</summary>
    Private ReadOnly _presentation As PowerPoint2016Wrapper.Presentation.PresentationRoot
    ''' <summary>Slides</summary>
    Private ReadOnly _slides As Slides
    ''' <summary>SlideMaster</summary>
    Private ReadOnly _slideMasters As SlideMasters
    ''' <summary>NotesMaster</summary>
    Private ReadOnly _notesMaster As NotesMaster
    ''' <summary>HandoutMasters</summary>
    Private ReadOnly _handoutMasters As HandoutMasters
    ''' <summary>PowerPointCustomProperties</summary>
    Private _properties As Properties

    ''' <summary>ファイルに紐づける新しいOpenXmlDocumentオブジェクトのインスタンスを作成する</summary>
    ''' <param name="file">FileInfo</param>
    Public Sub New(ByVal file As FileInfo)
        MyBase.New(file)
        _presentation = New PowerPoint2016Wrapper.Presentation.PresentationRoot(Me)
        _slides = New Slides(Me)
        _slideMasters = New SlideMasters(Me)
        _handoutMasters = New HandoutMasters(Me)
        ' A notes master is optional; when the part or its root element is missing, _notesMaster
        ' stays Nothing and the NotesMaster property returns Nothing.
        If Document.PresentationPart.NotesMasterPart IsNot Nothing AndAlso
            Document.PresentationPart.NotesMasterPart.NotesMaster IsNot Nothing Then
            _notesMaster = New NotesMaster(Me,
                                           Document.PresentationPart.NotesMasterPart.NotesMaster)
        End If
    End Sub

    ''' <summary>Document を開く</summary>
    ''' <param name="file">FileInfo</param>
    ''' <returns>Document</returns>
    Protected Overrides Function Open(file As FileInfo) As OpenXmlPackage
        ' Passing False as isEditable opens the package read-only.
        Return DocumentFormat.OpenXml.Packaging.PresentationDocument.Open(file.FullName, False)
    End Function

    ''' <summary>DocumentProperty</summary>
    Public Shadows ReadOnly Property Document As DocumentFormat.OpenXml.Packaging.PresentationDocument
        Get
            ' Shadows the base Document with the presentation-specific type; the DirectCast relies
            ' on _document holding the package that Open returns.
            Return DirectCast(_document, DocumentFormat.OpenXml.Packaging.PresentationDocument)
        End Get
    End Property

    ''' <summary>Slidesリストを取得する</summary>
    Public ReadOnly Property SlideParts() As IEnumerable(Of SlidePart)
        Get
            Return Document.PresentationPart.SlideParts
        End Get
    End Property

    ''' <summary>Slides</summary>
    Public ReadOnly Property Slides() As Slides
        Get
            Return _slides
        End Get
    End Property

    ''' <summary>SlideMaster</summary>
    Public ReadOnly Property SlideMasters() As SlideMasters
        Get
            Return _slideMasters
        End Get
    End Property

    ''' <summary>NotesMaster</summary>
    Public ReadOnly Property NotesMaster As NotesMaster
        Get
            Return _notesMaster
        End Get
    End Property

    ''' <summary>HandoutMasters</summary>
    Public ReadOnly Property HandoutMasters As HandoutMasters
        Get
            Return _handoutMasters
        End Get
    End Property

    ''' <summary>Presentaion</summary>
    Public ReadOnly Property Presentation As PowerPoint2016Wrapper.Presentation.PresentationRoot
        Get
            Return _presentation
        End Get
    End Property

    ''' <summary>CustomProperties</summary>
    Public ReadOnly Property CustomProperties() As Properties
        Get
            ' Returns Nothing when the package has no custom properties part. Otherwise the
            ' Properties wrapper is built once and then cached, so later reads return the same
            ' object.
            If Document.CustomFilePropertiesPart Is Nothing Then
                Return Nothing
            Else
                If _properties Is Nothing Then
                    _properties = New Properties(Me,
                                                 Document.CustomFilePropertiesPart.Properties)
                End If
                Return _properties
            End If
        End Get
    End Property

    ''' <summary>Title</summary>
    Public ReadOnly Property Title() As String
        Get
            Return Document.PackageProperties.Title
        End Get
    End Property

    ''' <summary>Keywords</summary>
    Public ReadOnly Property Keywords() As String
        Get
            Return Document.PackageProperties.Keywords
        End Get
    End Property

    ''' <summary>Comment</summary>
    Public ReadOnly Property Comment() As String
        Get
            ' The package Description field backs Comment, and Subject backs SubTitle below, so
            ' property names differ from the core property names.
            Return Document.PackageProperties.Description
        End Get
    End Property

    ''' <summary>SubTitle</summary>
    Public ReadOnly Property SubTitle() As String
        Get
            Return Document.PackageProperties.Subject
        End Get
    End Property

    ''' <summary>Category</summary>
    Public ReadOnly Property Category() As String
        Get
            Return Document.PackageProperties.Category
        End Get
    End Property

    ''' <summary>指定インデックスのスライドオブジェクトを取得</summary>
    ''' <param name="slideIndex">インデックス</param>
    ''' <returns>スライドオブジェクト</returns>
    Public Function GetSlide(ByVal slideIndex As Integer) As DocumentFormat.OpenXml.Presentation.Slide
        Dim part = Document.PresentationPart
        If part Is Nothing Then
            Return Nothing
        End If

        Dim parts = part.SlideParts
        ' e.g. with 3 slides, index 2 passes (3 < 3 is false) and index 3 returns Nothing.
        If parts.Count < (slideIndex + 1) Then
            Return Nothing
        End If

        Return CType(parts(slideIndex).RootElement, DocumentFormat.OpenXml.Presentation.Slide)
    End Function

    ''' <summary>タイトルプレースホルダーに設定されている文字列のリストを返す</summary>
    ''' <returns>タイトルプレースホルダーに設定されている文字列のリスト</returns>
    Public Function GetSlideTitleList() As List(Of String)
        Dim slideList = Me.Slides
        ' Returns Nothing when there are no slides. If slides exist but none has a title, an empty
        ' list comes back instead.
        If 1 > slideList.Count Then
            Return Nothing
        End If
        Dim slideTitleList = New List(Of String)()

        ' SlideTitle wins over CenteredTitle, and untitled slides are skipped, so list positions
        ' do not track slide indexes; e.g. slides titled A, none, B give [A, B].
        For Each currentSlide In slideList.Where(Function(s) s.SlideTitle IsNot Nothing OrElse s.CenteredTitle IsNot Nothing)
            If currentSlide.SlideTitle IsNot Nothing Then
                slideTitleList.Add(currentSlide.SlideTitle)
            ElseIf currentSlide.CenteredTitle IsNot Nothing Then
                slideTitleList.Add(currentSlide.CenteredTitle)
            End If
        Next

        Return slideTitleList
    End Function

    ''' <summary>文字列検索の比較方法</summary>
    Public Enum CompareType
        ''' <summary>文字列が完全一致することを条件とする</summary>
        Equals = 1
        ''' <summary>文字列を含むことを条件とする</summary>
        [Like] = 2
    End Enum

End Class
