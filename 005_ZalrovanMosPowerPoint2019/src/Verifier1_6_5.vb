Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier1_6_5
	Inherits AbstractPresentationDocumentVerifier

	''' <summary>
	''' Matched against slide titles; if no slide carries this exact title, VerifyInner returns
	''' False.
	''' </summary>
	Private Const MeanSliteTitle As String = "宿泊プラン"

	Protected Overrides Function VerifyInner() As Boolean
		' スライドタイトルが「宿泊プラン」のスライドを取得する。
		Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
		If workSlide Is Nothing Then
			Return False
		End If

		' The slide may hold only the table or the table plus one more shape; any other shape
		' count fails.
		If workSlide.ShapeTree.Count <> 1 AndAlso workSlide.ShapeTree.Count <> 2 Then
			Return False
		End If
		If workSlide.GraphicFrames.Count = 0 Then
			Return False
		End If

		' Only the first graphic frame is checked, so a table in a later frame is never found.
		Dim workGraphicFrame = workSlide.GraphicFrames(0)
		If workGraphicFrame.Graphic Is Nothing Then
			Return False
		End If
		If workGraphicFrame.Graphic.GraphicData Is Nothing Then
			Return False
		End If

		Dim workTable = workGraphicFrame.Graphic.GraphicData.Table
		If workTable Is Nothing Then
			Return False
		End If

		If workTable.TableGrid.Count <> 3 Then
			Return False
		End If

		' Exactly five rows makes rows 0 to 2 present for the lookups below.
		If workTable.Rows.Count <> 5 Then
			Return False
		End If

		' 指定の行が作成されていること
		Dim workTableRow0 = workTable.Rows.ElementAtOrDefault(0)
		' The comparison is exact, so extra spaces or a swapped plan order fail.
		If Not "Aプラン".Equals(workTableRow0.TableCells(0).TextBody.Text) Then
			Return False
		End If
		If Not "Bプラン".Equals(workTableRow0.TableCells(1).TextBody.Text) Then
			Return False
		End If
		If Not String.Empty.Equals(workTableRow0.TableCells(2).TextBody.Text) Then
			Return False
		End If

		Dim workTableRow1 = workTable.Rows.ElementAtOrDefault(1)
		' Rows 1 and 2 need only an empty first cell; their other cells, and rows 3 and 4, are not
		' checked.
		If Not String.Empty.Equals(workTableRow1.TableCells(0).TextBody.Text) Then
			Return False
		End If

		Dim workTableRow2 = workTable.Rows.ElementAtOrDefault(2)
		If Not String.Empty.Equals(workTableRow2.TableCells(0).TextBody.Text) Then
			Return False
		End If

		Return True
	End Function

End Class
