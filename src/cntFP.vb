''' <summary>
''' 進捗表示：処理件数を最大件数と並べて標準エラーに表示します。
''' </summary>
Public Class cntFP

#Region "メンバ定義"
    ''' <summary>
    ''' 進捗バー：(0) 最大件数、(1) 処理件数
    ''' </summary>
    Public mcntFPintPbar(1) As Integer
#End Region

    ''' <summary>
    ''' 処理件数を最大件数と並べて表示します。intSyori は処理番号です。
    ''' </summary>
    Public Sub cntsubFP_Disp(ByVal intSyori As Integer)
        Console.Error.WriteLine("処理" & intSyori & "：" & mcntFPintPbar(1) & " / " & mcntFPintPbar(0) & " 件")
    End Sub

End Class
