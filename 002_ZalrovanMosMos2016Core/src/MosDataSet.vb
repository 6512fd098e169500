Partial Class MosDataSet
    Partial Public Class ProjectDataTable

    End Class

    Partial Class TestDataTable
    End Class

    ''' <summary>
    ''' Orders answer-method rows by Number, then by ItemStyle, so a note (ItemStyle 2) comes right
    ''' after the numbered row (ItemStyle 1) it is folded into; rows equal in both keep Id order.
    ''' </summary>
    Public Class AnswerMethodCompareByItemStyle
        Implements Global.System.Collections.Generic.IComparer(Of AnswerMethodRow)

        Public Function Compare(x As AnswerMethodRow, y As AnswerMethodRow) As Integer Implements Global.System.Collections.Generic.IComparer(Of AnswerMethodRow).Compare
            If x.Number <> y.Number Then Return x.Number.CompareTo(y.Number)
            If x.ItemStyle <> y.ItemStyle Then Return x.ItemStyle.CompareTo(y.ItemStyle)
            Return x.Id.CompareTo(y.Id)
        End Function
    End Class

End Class
