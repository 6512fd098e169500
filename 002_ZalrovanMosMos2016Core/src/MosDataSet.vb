Partial Class MosDataSet
    Partial Public Class ProjectDataTable

    End Class

    Partial Class TestDataTable
    End Class

End Class
