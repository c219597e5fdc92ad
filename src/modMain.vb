''' <summary>
''' Reads one XML input file into a DataSet whose tables and columns come from a schema embedded in
''' the assembly. It copies the tables and the print settings into module-level globals, then runs
''' RptMT0304_Out and writes each page's lines and the bookmarks to standard output. Main calls
''' sub入力データ読込処理 before it constructs the report, so every global is already set when the report is
''' built. That includes the condition arrays, the header captions, gobjCommDB, gobjSyohn and
''' gcntFP. The condition arrays are indexed by the item number from KOUMOKU, and the header array
''' uses only slot 1.
''' </summary>
Public Module modMain

#Region "構造体定義"
    ''' <summary>
    ''' 検索条件項目
    ''' </summary>
    Public Structure 項目Data
        Public mintIndex As Integer
        Public mintKey As Integer
        Public mintFlag As Integer
        Public mintToTxtFlag As Integer
        Public mstrName As String
    End Structure

    ''' <summary>
    ''' 検索条件値
    ''' </summary>
    Public Structure 基本Para
        Public lngFrom As Long
        Public lngTo As Long
    End Structure

    ''' <summary>
    ''' 帳票ヘッダー項目
    ''' </summary>
    Public Structure 帳票ヘッダー項目Data
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
    End Structure
#End Region

#Region "グローバル変数"
    ''' <summary>
    ''' 仕入伝票明細（M）と伝票合計（T）
    ''' </summary>
    Public gDBTableM As DataTable
    Public gDBTableT As DataTable
    ''' <summary>
    ''' 店舗・仕入先・部門マスタ
    ''' </summary>
    Public gdtbTenpo As DataTable
    Public gdtbSiire As DataTable
    Public gdtbBumon As DataTable

    Public gHeaderTitle As String
    Public gstrPGMID As String
    Public gstrVER As String

    Public gintIniTotalPage As Integer
    Public gintIniCYOUAI As Integer
    Public gintIni下代表示 As Integer
    Public gintIni会社 As Integer
    Public gint数量少数桁 As Integer

    Public gobjCommDB As clsCommDB.mclsCommDB
    Public gobjSyohn As clsSYOHN.mclsSYOHN
    Public gcntFP As cntFP

    ''' <summary>
    ''' 検索条件項目と検索条件値。添字 1～30 を使います。
    ''' </summary>
    Public gudt項目Data(30) As 項目Data
    ''' <summary>
    ''' Both arrays are declared with upper bound 30, so they hold 31 elements; the loader writes
    ''' only the slots whose NO appears in KOUMOKU.
    ''' </summary>
    Public gPara基本(30) As 基本Para
    ''' <summary>
    ''' 帳票ヘッダー項目。添字 1 を使います。
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(1) As 帳票ヘッダー項目Data
#End Region

#Region "メイン処理"
    ''' <summary>
    ''' 入力ファイル（引数）を読み込み、仕入伝票明細リストを印刷して、頁としおりを標準出力に書きます。
    ''' </summary>
    Public Sub Main(ByVal args() As String)
        ' Only args(0) is used; with no argument this throws IndexOutOfRangeException before
        ' anything is printed.
        Call sub入力データ読込処理(args(0))

        Dim rpt As New RptMT0304_Out
        rpt.Run()

        ' Pages is zero-based, so page number intPage reads Pages(intPage - 1). When there are no
        ' detail rows, the report has no pages and only the bookmark heading is written.
        For intPage As Integer = 1 To rpt.Document.Pages.Count
            Console.WriteLine("■ " & intPage & " 頁")
            For Each strLine As String In rpt.Document.Pages(intPage - 1)
                Console.WriteLine(strLine)
            Next
        Next
        Console.WriteLine("■ しおり")
        For Each strBookmark As String In rpt.Document.Bookmarks
            Console.WriteLine(strBookmark)
        Next
    End Sub

    ''' <summary>
    ''' 入力ファイルの DataSet（スキーマのみ）を作成します。
    ''' </summary>
    Public Function fnc入力DataSet作成() As DataSet
        Dim ds As New DataSet
        ds.ReadXmlSchema(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("MT0304.MT0304.xsd"))
        Return ds
    End Function

    ''' <summary>
    ''' 入力ファイルを読み込み、グローバル変数を設定して、共通DB・商品・進捗表示を作成します。
    ''' </summary>
    Public Sub sub入力データ読込処理(ByVal strInputPath As String)
        Dim ds As DataSet = fnc入力DataSet作成()
        ' IgnoreSchema keeps the schema already loaded from the resource and skips any inline
        ' schema in the file; data that does not fit that schema is not loaded.
        ds.ReadXml(strInputPath, XmlReadMode.IgnoreSchema)

        gDBTableM = ds.Tables("M")
        gDBTableT = ds.Tables("T")
        gdtbTenpo = ds.Tables("TENPO")
        gdtbSiire = ds.Tables("SIIRE")
        gdtbBumon = ds.Tables("BUMON")

        gstrPGMID = "MT0304"
        gstrVER = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(3)

        '印刷設定
        Dim Row As DataRow = ds.Tables("SETTEI").Rows(0)
        gHeaderTitle = Row("TITLE").ToString
        gintIni会社 = CInt(Row("KAISYA"))
        gintIniTotalPage = CInt(Row("TOTALPAGE"))
        gintIniCYOUAI = CInt(Row("CYOUAI"))
        gintIni下代表示 = CInt(Row("GEDAI"))
        gint数量少数桁 = CInt(Row("SURYO_KETA"))

        '帳票ヘッダー項目
        gudt帳票ヘッダー項目Data = New 帳票ヘッダー項目Data(1) {}
        With gudt帳票ヘッダー項目Data(1)
            .mstrHeaderNm1 = Row("HEADERNM1").ToString
            .mstrHeaderNm2 = Row("HEADERNM2").ToString
            .mstrHeaderNm3 = Row("HEADERNM3").ToString
            .mstrHeaderNm4 = Row("HEADERNM4").ToString
            .mstrHeaderNm5 = Row("HEADERNM5").ToString
            .mstrHeaderNm6 = Row("HEADERNM6").ToString
            .mstrHeaderNm7 = Row("HEADERNM7").ToString
            .mstrHeaderNm8 = Row("HEADERNM8").ToString
            .mstrHeaderNm9 = Row("HEADERNM9").ToString
            .mstrHeaderNm10 = Row("HEADERNM10").ToString
            .mstrHeaderNm11 = Row("HEADERNM11").ToString
            .mstrHeaderNm12 = Row("HEADERNM12").ToString
            .mstrHeaderNm13 = Row("HEADERNM13").ToString
            .mstrHeaderNm14 = Row("HEADERNM14").ToString
            .mstrHeaderNm15 = Row("HEADERNM15").ToString
            .mstrHeaderNm16 = Row("HEADERNM16").ToString
            .mstrHeaderNm17 = Row("HEADERNM17").ToString
            .mstrHeaderNm18 = Row("HEADERNM18").ToString
            .mstrHeaderNm19 = Row("HEADERNM19").ToString
            .mstrHeaderNm20 = Row("HEADERNM20").ToString
            .mstrHeaderNm21 = Row("HEADERNM21").ToString
            .mstrHeaderNm22 = Row("HEADERNM22").ToString
            .mstrHeaderNm23 = Row("HEADERNM23").ToString
            .mstrHeaderNm24 = Row("HEADERNM24").ToString
            .mstrHeaderNm25 = Row("HEADERNM25").ToString
            .mstrHeaderNm26 = Row("HEADERNM26").ToString
            .mstrHeaderNm27 = Row("HEADERNM27").ToString
        End With

        '検索条件（項目番号 NO を添字とします）
        gudt項目Data = New 項目Data(30) {}
        gPara基本 = New 基本Para(30) {}
        For Each Row In ds.Tables("KOUMOKU").Rows
            ' NO must be between 0 and 30 or the array index throws; a repeated NO overwrites the
            ' item written before it.
            With gudt項目Data(CInt(Row("NO")))
                .mintIndex = CInt(Row("IDX"))
                .mintKey = CInt(Row("KEY"))
                .mintFlag = CInt(Row("FLAG"))
                .mintToTxtFlag = CInt(Row("TOFLAG"))
                .mstrName = Row("NM").ToString
            End With
            gPara基本(CInt(Row("NO"))).lngFrom = CLng(Row("FROM"))
            gPara基本(CInt(Row("NO"))).lngTo = CLng(Row("TO"))
        Next

        ' Both objects are built from the same DataSet: mclsCommDB takes SETTEI and MSG, and
        ' mclsSYOHN takes SYOHN, with mudtSYOHN left unset.
        gobjCommDB = New clsCommDB.mclsCommDB(ds)
        gobjSyohn = New clsSYOHN.mclsSYOHN(ds)
        gcntFP = New cntFP
    End Sub
#End Region

End Module
