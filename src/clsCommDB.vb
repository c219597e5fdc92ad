Namespace clsCommDB

    ''' <summary>
    ''' 共通DB処理：印刷SEQとメッセージの取得
    ''' </summary>
    Public Class mclsCommDB

#Region "メンバ定義"
        ''' <summary>
        ''' 印刷SEQ
        ''' </summary>
        Public mintPrintSEQ_999 As Integer
        ''' <summary>
        ''' FncGET_MSG で取得したメッセージ
        ''' </summary>
        Public mstrMsg_1 As String

        ''' <summary>
        ''' This holds a reference to the DataSet's MSG table, not a copy, so later lookups see the
        ''' rows of the DataSet passed to New.
        ''' </summary>
        Private mdtbMSG As DataTable
#End Region

        ''' <summary>
        ''' 入力データの印刷設定から印刷SEQを、メッセージテーブルを取得します。
        ''' </summary>
        Public Sub New(ByVal dsDB As DataSet)
            ' Only the first SETTEI row is read; an empty SETTEI table makes Rows(0) throw, and a
            ' DBNull PRINTSEQ makes CInt throw.
            mintPrintSEQ_999 = CInt(dsDB.Tables("SETTEI").Rows(0)("PRINTSEQ"))
            mdtbMSG = dsDB.Tables("MSG")
        End Sub

        ''' <summary>
        ''' メッセージ区分・番号のメッセージを mstrMsg_1 に取得します。見つからない時は False を返します。
        ''' </summary>
        Public Function FncGET_MSG(ByVal intMSGKBN As Integer, ByVal intMSGNO As Integer) As Boolean
            ' Rows.Find matches the two values against the table's primary key columns in order,
            ' so the key must be kind first, then number.
            Dim Row As DataRow = mdtbMSG.Rows.Find(New Object() {intMSGKBN, intMSGNO})
            If Row Is Nothing Then
                Return False
            End If
            ' mstrMsg_1 changes only on a hit; after a False return it still holds whatever
            ' message was fetched before.
            mstrMsg_1 = Row("MSG").ToString
            Return True
        End Function

    End Class

End Namespace
