Namespace clsSYOHN

    ''' <summary>
    ''' 商品マスタの取得
    ''' </summary>
    Public Class mclsSYOHN

#Region "メンバ定義"
        ''' <summary>
        ''' 商品データ：会社・店舗・商品コードで検索し、商品名を返します。
        ''' </summary>
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mlngCD As Long
            Public mstrNM As String
        End Structure

        ''' <summary>
        ''' Callers fill this array before calling fnc商品_get; while it is Nothing, the loop's Length
        ''' call throws.
        ''' </summary>
        Public mudtSYOHN() As Data

        Private mdtbSYOHN As DataTable
#End Region

        Public Sub New(ByVal dsDB As DataSet)
            mdtbSYOHN = dsDB.Tables("SYOHN")
        End Sub

        ''' <summary>
        ''' mudtSYOHN の各商品を商品マスタから検索し、商品名を設定します。すべて見つかった時 True を返します。
        ''' </summary>
        Public Function fnc商品_get() As Boolean
            ' This starts True, so an empty array returns True without any lookups.
            Dim blnFind As Boolean = True
            For intI As Integer = 0 To mudtSYOHN.Length - 1
                With mudtSYOHN(intI)
                    ' The key order is company, store, code, so the same code registered under
                    ' another store counts as a different product and is not found.
                    Dim Row As DataRow = mdtbSYOHN.Rows.Find(New Object() {.mintKAISYA, .mintTENPO, .mlngCD})
                    If Row Is Nothing Then
                        ' A miss does not stop the loop and leaves that entry's name as it was, so
                        ' later entries still get their names.
                        blnFind = False
                    Else
                        .mstrNM = Row("NM").ToString
                    End If
                End With
            Next
            Return blnFind
        End Function

    End Class

End Namespace
