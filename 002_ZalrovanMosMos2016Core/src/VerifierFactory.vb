''' <summary>
''' タスクに対応する採点クラスを作成するクラス
''' </summary>
Public Class VerifierFactory

    ''' <summary>
    ''' タスクに対応する採点クラス（エントリアセンブリの「{名前空間}.Verifier{テスト}_{プロジェクト}_{タスク}」）を作成します。
    ''' </summary>
    ''' <param name="task">採点するタスク</param>
    ''' <returns>採点クラスのインスタンス。クラスが無い場合は Nothing</returns>
    Public Shared Function GetVerifier(ByVal task As MosDataSet.TaskRow) As AbstractVerifier
        ' For example test 1, project 1, task 2 of Zalrovan.Mos.PowerPoint2016 gives
        ' Zalrovan.Mos.PowerPoint2016.Verifier1_1_2.
        Return DirectCast(AssemblyUtility.NewEntryAssemblyInstance($"Verifier{task.ProjectRow.TestRow.Number}_{task.ProjectRow.Number}_{task.Number}"), AbstractVerifier)
    End Function

End Class
