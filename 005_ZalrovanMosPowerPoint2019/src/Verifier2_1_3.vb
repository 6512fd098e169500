' Checks bullet formatting on the slide layout named by the constant. The layout is looked up
' under the single slide master of each deck. The number of times the bullet-character fragment
' appears in the serialized XML of the layout's first child must be the same in both decks.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier2_1_3
	Inherits AbstractPresentationDocumentVerifier

	Private Const MeanSlideLayoutName As String = "2 つのコンテンツ"
	Private Const targetInnerXml As String = "<a:buChar char=""u"" />"

	Protected Overrides Function VerifyInner() As Boolean
		' レイアウトが「2つのコンテンツ」である「すべてのオプション」の設定を取得する
		Dim workSlideLayout = GetSlideLayout(WorkDocument.SlideMasters, MeanSlideLayoutName)
		If workSlideLayout Is Nothing Then
			Return False
		End If
		Dim answerSlideLayout = GetSlideLayout(AnswerDocument.SlideMasters, MeanSlideLayoutName)

		Dim workXml = workSlideLayout.FirstChild.InnerXml
		Dim answerXml = answerSlideLayout.FirstChild.InnerXml

		Dim workTargetXmlCount = CountOf(workXml, targetInnerXml)
		Dim answerTargetXmlCount = CountOf(answerXml, targetInnerXml)

		' Only the counts are compared, so bullets placed differently still pass as long as the
		' totals agree.
		If workTargetXmlCount <> answerTargetXmlCount Then
			Return False
		End If

		Return True
	End Function

	''' <summary>
	''' 指定したスライドレイアウトを取得する
	''' </summary>
	''' <param name="pSlideMasters">対象のSlideMaster</param>
	''' <param name="pSlideLayoutName">取得したいスライドレイアウト名</param>
	''' <returns>スライドレイアウト</returns>
	''' <remarks>
	''' 2.　後述のスライドマスター内の全レイアウトを検証する。
	''' </remarks>
	Private Function GetSlideLayout(ByVal pSlideMasters As SlideMasters, ByVal pSlideLayoutName As String) As DocumentFormat.OpenXml.Presentation.SlideLayout
		Dim oSlideMasters As IEnumerable(Of SlideMaster) = pSlideMasters
		' A deck with zero or several slide masters yields Nothing, which makes the work side
		' fail.
		If Not oSlideMasters.Count = 1 Then
			Return Nothing
		End If

		Dim oSMa = oSlideMasters.FirstOrDefault()
		Dim oSlideLayoutParts = oSMa.Source.SlideMasterPart.SlideLayoutParts
		' The layout name must match exactly, including the space inside the constant; the first
		' matching layout part wins.
		Return oSlideLayoutParts.FirstOrDefault(Function(sp) sp.SlideLayout.CommonSlideData.Name.Value.Equals(pSlideLayoutName))?.SlideLayout
	End Function

	''' <summary>
	''' Check Count cnt of String str in target
	''' 文字列 target の中に、文字列 str がいくつあるかをカウントする
	''' </summary>
	''' <param name="target">target String</param>
	''' <param name="str">Target String</param>
	''' <returns>Count</returns>
	Private Function CountOf(ByVal target As String, ByVal str As String) As Integer
		Dim cnt As Integer = 0
		Dim ix = target.IndexOf(str, 0)

		While ix <> -1
			cnt += 1
			' The search resumes after the end of each match, so matches never overlap. For
			' example, searching "aaaa" for "aa" finds positions 0 and 2, giving 2.
			ix = target.IndexOf(str, ix + str.Length)
		End While

		Return cnt
	End Function

End Class
