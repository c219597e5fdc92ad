''' <summary>
''' 仕入伝票明細リストの印刷：入力ファイルを Sub Main と同じ経路で読み込み、RptMT0304_Out を実行します。
''' </summary>
Public Class RptMT0304_OutTests

#Region "テストデータ作成"
    ''' <summary>
    ''' Column names are split on single spaces and paired with objValues by position; extra values
    ''' are ignored, and too few values throw IndexOutOfRangeException.
    ''' </summary>
    Private Shared Sub subRowAdd(ByVal ds As DataSet, ByVal strTable As String, ByVal strColumns As String, ByVal ParamArray objValues() As Object)
        Dim Row As DataRow = ds.Tables(strTable).NewRow
        Dim strNames() As String = strColumns.Split(" "c)
        For intI As Integer = 0 To strNames.Length - 1
            Row(strNames(intI)) = objValues(intI)
        Next
        ds.Tables(strTable).Rows.Add(Row)
    End Sub

    ''' <summary>
    ''' 印刷設定（会社 1）、メッセージ87、店舗・仕入先・部門・商品マスタだけの入力
    ''' </summary>
    Private Shared Function fnc入力作成() As DataSet
        ' This starts from the same embedded schema Main uses, so every table and column named
        ' below must exist in it.
        Dim ds As DataSet = fnc入力DataSet作成()
        ' These settings give company 1, no total-page numbering, no consolidator column, cost
        ' shown, whole quantities and print sequence 5. Only headers 17, 18, 22 and 23 get
        ' captions.
        subRowAdd(ds, "SETTEI", "KAISYA TOTALPAGE CYOUAI GEDAI SURYO_KETA PRINTSEQ TITLE HEADERNM17 HEADERNM18 HEADERNM22 HEADERNM23",
                  1, 0, 0, 1, 0, 5, "仕入伝票明細リスト", "原単価", "原価金額", "帳合先", "帳合先名")
        ' Message kind 87, number 87 is the text the name tests expect wherever a code has no
        ' master entry.
        subRowAdd(ds, "MSG", "KBN NO MSG", 87, 87, "該当データなし")
        subRowAdd(ds, "TENPO", "CD NM", 101, "本店")
        subRowAdd(ds, "TENPO", "CD NM", 102, "駅前店")
        subRowAdd(ds, "SIIRE", "CD NM", 1000, "山田食品")
        subRowAdd(ds, "SIIRE", "CD NM", 5000, "中央帳合")
        subRowAdd(ds, "BUMON", "CD NM", 10, "食品")
        ' The only product is registered for company 1 and store 101, so the same JAN at another
        ' store has no name.
        subRowAdd(ds, "SYOHN", "KAISYA TENPO CD NM", 1, 101, 4901234567894L, "緑茶")
        Return ds
    End Function

    ''' <summary>
    ''' 明細1行：処理日 20261201、伝票日付 20261130、時刻 93015、伝票番号 1000＋SEQ、仕入先 1000、帳合先 5000、担当 12、メーカー 4901、部門 10
    ''' </summary>
    Private Shared Sub sub明細追加(ByVal ds As DataSet, ByVal intSEQ As Integer, ByVal intTENPO As Integer, ByVal intGYO As Integer,
                              ByVal lngJAN As Long, ByVal decKOSU As Decimal, ByVal decDKINN As Decimal, ByVal decUKINN As Decimal,
                              Optional ByVal intKUBN As Integer = 1, Optional ByVal intITAK As Integer = 0,
                              Optional ByVal intTAXKUBN As Integer = 0, Optional ByVal intDELDATE As Integer = 0)
        ' The slip number is 1000 + SEQ, and the amounts are derived from the inputs: quantity 24
        ' at cost 70 and price 100 gives DKEIN 1680 and UKEIN 2400.
        subRowAdd(ds, "M", "SEQ TENPO S_DATE KUBN SIIRE DDATE DENP KOSTIME ITAK CYOUAI GYO TANTO MAKER JAN BUMON KOSU DKINN DKEIN UKINN UKEIN TAXKUBN DELDATE",
                  intSEQ, intTENPO, 20261201, intKUBN, 1000, 20261130, 1000 + intSEQ, 93015, intITAK, 5000, intGYO, 12, 4901, lngJAN, 10,
                  decKOSU, decDKINN, decKOSU * decDKINN, decUKINN, decKOSU * decUKINN, intTAXKUBN, intDELDATE)
    End Sub

    ''' <summary>
    ''' sub明細追加の伝票（区分 1）の伝票合計行
    ''' </summary>
    Private Shared Sub sub伝票合計追加(ByVal ds As DataSet, ByVal intSEQ As Integer, ByVal intTENPO As Integer, ByVal decTKOSU As Decimal,
                                ByVal decTDKEIN As Decimal, ByVal decTUKEIN As Decimal, ByVal decSORYO As Decimal, ByVal decNEBIKI As Decimal)
        ' The totals are passed in explicitly rather than summed from the M rows, so each test
        ' must keep them consistent with its details.
        subRowAdd(ds, "T", "KAISYA S_DATE TENPO KUBN SIIRE SEQ DDATE DENP TKOSU TDKEIN TUKEIN SORYO NEBIKI",
                  1, 20261201, intTENPO, 1, 1000, intSEQ, 20261130, 1000 + intSEQ, decTKOSU, decTDKEIN, decTUKEIN, decSORYO, decNEBIKI)
    End Sub

    ''' <summary>
    ''' 入力ファイルを書き、Sub Main と同じく読み込んでレポートを作成します（未実行）。
    ''' </summary>
    Private Shared Function fnc帳票作成(ByVal ds As DataSet) As RptMT0304_Out
        ' The DataSet goes through a temporary file so that sub入力データ読込処理 parses it exactly as Main
        ' would; the file is deleted as soon as the globals are loaded.
        Dim strPath As String = IO.Path.GetTempFileName()
        ds.WriteXml(strPath)
        sub入力データ読込処理(strPath)
        IO.File.Delete(strPath)
        ' The report is created only after the globals are set, and it is returned without running
        ' so a test can attach handlers first.
        Return New RptMT0304_Out
    End Function

    Private Shared Function fnc印刷(ByVal ds As DataSet) As List(Of List(Of String))
        Dim rpt As RptMT0304_Out = fnc帳票作成(ds)
        rpt.Run()
        Return rpt.Document.Pages
    End Function
#End Region

#Region "印刷"
    <Fact>
    Public Sub 店舗ごとに頁を分け伝票見出し明細伝票計と店舗計を印刷する()
        Dim ds As DataSet = fnc入力作成()
        ' Slips 1 and 2 belong to store 101 and slip 3 to store 102, so there are two pages; slip
        ' 2 has two lines.
        sub明細追加(ds, 1, 101, 1, 4901234567894L, 24, 70, 100)
        sub明細追加(ds, 2, 101, 1, 4901234567894L, 10, 70, 100)
        sub明細追加(ds, 2, 101, 2, 4901234567894L, 5, 70, 100)
        sub明細追加(ds, 3, 102, 1, 0, 1, 300, 500)

        Dim pages As List(Of List(Of String)) = fnc印刷(ds)

        ' Page 1 has nine lines: the header, slip 1's heading, detail and total, slip 2's heading,
        ' two details and total, then the store total. Page 2 has five lines: the header, one slip
        ' of three lines and the store total.
        Assert.Equal(2, pages.Count)
        Assert.Equal(9, pages(0).Count)
        Assert.Equal(5, pages(1).Count)
        Assert.StartsWith("仕入伝票明細リスト 印字日時 : ", pages(0)(0))
        Assert.Contains(" MT0304 ", pages(0)(0))
        Assert.Contains("店舗： 101 本店", pages(0)(0))
        Assert.Equal("2026/12/01 2026/11/30 09:30:15 仕入  1001 1000 山田食品 1", pages(0)(1))
        ' The margin 30.00% comes from price 2,400 and cost 1,680: (2400 − 1680) / 2400 = 0.30.
        Assert.Equal("1 12 4901 4901234567894 10 緑茶 24 70.00 1,680 100 2,400 外 1 101 食品  30.00%", pages(0)(2))
        Assert.Contains("伝票計", pages(0)(3))
        Assert.StartsWith("2026/12/01 2026/11/30 09:30:15 仕入  1002 ", pages(0)(4))
        Assert.StartsWith("2 12 4901 4901234567894 10 緑茶 5 ", pages(0)(6))
        Assert.Contains("伝票計", pages(0)(7))
        Assert.Contains("店舗計", pages(0)(8))
        Assert.Contains("店舗： 102 駅前店", pages(1)(0))
        ' JAN 0 leaves both the code and the product name blank; the margin is (500 − 300) / 500 =
        ' 40.00%.
        Assert.StartsWith("1 12 4901  10  1 300.00 300 500 500 外 3 102 食品  40.00%", pages(1)(2))
    End Sub

    <Fact>
    Public Sub 明細がなければ頁を印刷しない()
        ' With no M rows the report produces no pages at all, not an empty page.
        Assert.Empty(fnc印刷(fnc入力作成()))
    End Sub
#End Region

#Region "名称"
    <Fact>
    Public Sub 名称をマスタから引き_未登録はメッセージ87_JAN0は空白()
        Dim ds As DataSet = fnc入力作成()
        ' CYOUAI 1 adds the consolidator code and name to each slip heading line.
        ds.Tables("SETTEI").Rows(0)("CYOUAI") = 1
        sub明細追加(ds, 1, 101, 1, 4901234567894L, 1, 70, 100)
        sub明細追加(ds, 1, 101, 2, 0, 1, 70, 100)
        sub明細追加(ds, 1, 101, 3, 4909999999999L, 1, 70, 100)
        ' Row 2 gets department 99, which is not registered, and row 3 moves to store 103 with
        ' supplier and consolidator 3000, neither of which is registered.
        ds.Tables("M").Rows(2)("BUMON") = 99
        sub明細追加(ds, 2, 103, 1, 4901234567894L, 1, 70, 100)
        ds.Tables("M").Rows(3)("SIIRE") = 3000
        ds.Tables("M").Rows(3)("CYOUAI") = 3000

        Dim pages As List(Of List(Of String)) = fnc印刷(ds)

        Assert.Contains("店舗： 101 本店", pages(0)(0))
        Assert.EndsWith("1000 山田食品 5000 中央帳合 1", pages(0)(1))
        Assert.StartsWith("1 12 4901 4901234567894 10 緑茶 1 ", pages(0)(2))
        Assert.StartsWith("2 12 4901  10  1 ", pages(0)(3))
        ' Each missing master name prints the message-87 text, whether it is a product,
        ' department, store, supplier or consolidator.
        Assert.StartsWith("3 12 4901 4909999999999 99 該当データなし 1 ", pages(0)(4))
        Assert.Contains(" 101 該当データなし ", pages(0)(4))
        ' 商品は会社・店舗・JANで引くので、他店舗の商品は未登録です
        Assert.Contains("店舗： 103 該当データなし", pages(1)(0))
        Assert.EndsWith("3000 該当データなし 3000 該当データなし 2", pages(1)(1))
        Assert.StartsWith("1 12 4901 4901234567894 10 該当データなし 1 ", pages(1)(2))
    End Sub

    <Fact>
    Public Sub メッセージ87がなければ未登録の名称を設定しない()
        Dim ds As DataSet = fnc入力作成()
        ' With MSG emptied, a missing supplier prints an empty name after code 3000 instead of any
        ' text.
        ds.Tables("MSG").Rows.Clear()
        sub明細追加(ds, 1, 101, 1, 4901234567894L, 1, 70, 100)
        ds.Tables("M").Rows(0)("SIIRE") = 3000

        Assert.Equal("2026/12/01 2026/11/30 09:30:15 仕入  1001 3000  1", fnc印刷(ds)(0)(1))
    End Sub
#End Region

#Region "明細の値"
    <Fact>
    Public Sub 区分委託税区分エラーと粗利率を明細に印刷する()
        Dim ds As DataSet = fnc入力作成()
        ' At cost 75.5 the cost amount is 3 × 75.5 = 226.5, printed as 227, and the margin is (300
        ' − 226.5) / 300 = 24.50%.
        sub明細追加(ds, 1, 101, 1, 4901234567894L, 3, 75.5, 100)
        ' This slip sets kind 2, consignment, tax kind 1 and DELDATE 99999999. Its lines show 返品
        ' and 委託 on the heading, and 内 and エラー on the detail; with price 0 the margin prints as
        ' ??????.
        sub明細追加(ds, 2, 101, 1, 4901234567894L, 1234, 70, 0, intKUBN:=2, intITAK:=1, intTAXKUBN:=1, intDELDATE:=99999999)
        ' Here cost 120 exceeds price 100, and tax kind 2 prints as 非; this margin also prints as
        ' ??????.
        sub明細追加(ds, 3, 101, 1, 4901234567894L, 1, 120, 100, intKUBN:=3, intTAXKUBN:=2)
        ' Kind 9 leaves the kind caption on the slip heading blank.
        sub明細追加(ds, 4, 101, 1, 4901234567894L, 1, 70, 100, intKUBN:=9, intTAXKUBN:=0)

        Dim lines As List(Of String) = fnc印刷(ds)(0)

        Assert.Equal("1 12 4901 4901234567894 10 緑茶 3 75.50 227 100 300 外 1 101 食品  24.50%", lines(2))
        Assert.StartsWith("2026/12/01 2026/11/30 09:30:15 返品 委託 1002 ", lines(4))
        Assert.Equal("1 12 4901 4901234567894 10 緑茶 1,234 70.00 86,380 0 0 内 2 101 食品 エラー ??????", lines(5))
        Assert.StartsWith("2026/12/01 2026/11/30 09:30:15 値引  1003 ", lines(7))
        Assert.Equal("1 12 4901 4901234567894 10 緑茶 1 120.00 120 100 100 非 3 101 食品  ??????", lines(8))
        Assert.StartsWith("2026/12/01 2026/11/30 09:30:15   1004 ", lines(10))
    End Sub
#End Region

#Region "ヘッダー"
    <Fact>
    Public Sub 検索条件と見出しをヘッダーに印刷する()
        Dim ds As DataSet = fnc入力作成()
        Dim Row As DataRow = ds.Tables("SETTEI").Rows(0)
        Row("HEADERNM1") = "見出し１"
        Row("HEADERNM24") = "見出し２４"
        ' HEADERNM25 is printed just before 値引 on the slip total line, not in the page header.
        Row("HEADERNM25") = "送料"
        Dim strColumns As String = "NO IDX KEY FLAG TOFLAG NM FROM TO"
        ' Dates and times print formatted: 20261201 becomes 2026/12/01 and 930 becomes 09:30. Item
        ' 3 has TOFLAG 0 and prints only its From value 101, and the asterisk in its name prints
        ' as a space.
        subRowAdd(ds, "KOUMOKU", strColumns, 1, 3, 1, 1, 1, "処理日", 20261201, 20261231)
        subRowAdd(ds, "KOUMOKU", strColumns, 2, 1, 2, 1, 1, "時刻", 930, 1800)
        subRowAdd(ds, "KOUMOKU", strColumns, 3, 19, 3, 1, 0, "店舗*CD", 101, 999)
        ' Items 4 and 5 carry names that the test expects never to appear in the header.
        subRowAdd(ds, "KOUMOKU", strColumns, 4, 5, 4, 0, 1, "対象外１", 1, 2)
        subRowAdd(ds, "KOUMOKU", strColumns, 5, 2, 5, 1, 1, "対象外２", 1, 2)
        sub明細追加(ds, 1, 101, 1, 4901234567894L, 1, 70, 100)

        Dim lines As List(Of String) = fnc印刷(ds)(0)

        Assert.Contains("店舗： 101 本店 見出し１ ", lines(0))
        Assert.Contains(" 時刻 処理日 ～ ～ 09:30 18:00 2026/12/01 2026/12/31 店舗 CD 101 （単位：円）", lines(0))
        Assert.DoesNotContain("対象外", lines(0))
        Assert.EndsWith(" 見出し２４", lines(0))
        Assert.Contains(" 送料 値引 ", lines(3))
    End Sub

    <Fact>
    Public Sub 総頁印刷では通し頁だけを印刷する()
        Dim ds As DataSet = fnc入力作成()
        sub明細追加(ds, 1, 101, 1, 4901234567894L, 1, 70, 100)
        sub明細追加(ds, 2, 102, 1, 4901234567894L, 1, 70, 100)
        ' With TOTALPAGE 0 the second store's first page shows two page numbers, both 1. With
        ' TOTALPAGE 1 it shows only the running page number, 2.
        Assert.Contains(" 1 1 頁 頁 店舗： 102", fnc印刷(ds)(1)(0))

        ds.Tables("SETTEI").Rows(0)("TOTALPAGE") = 1
        Assert.Contains(" 2 頁 店舗： 102", fnc印刷(ds)(1)(0))
    End Sub
#End Region

#Region "印刷設定"
    <Fact>
    Public Sub 帳合先は設定1の時だけ印刷する()
        Dim ds As DataSet = fnc入力作成()
        sub明細追加(ds, 1, 101, 1, 4901234567894L, 1, 70, 100)
        Dim lines As List(Of String) = fnc印刷(ds)(0)
        ' With CYOUAI 0 the header has no consolidator captions and the slip heading ends after
        ' the supplier name.
        Assert.DoesNotContain("帳合先", lines(0))
        Assert.EndsWith("1000 山田食品 1", lines(1))

        ds.Tables("SETTEI").Rows(0)("CYOUAI") = 1
        lines = fnc印刷(ds)(0)
        Assert.Contains(" 帳合先 帳合先名 ", lines(0))
        Assert.EndsWith("1000 山田食品 5000 中央帳合 1", lines(1))
    End Sub

    <Fact>
    Public Sub 下代表示0では原価の見出し明細合計を印刷しない()
        Dim ds As DataSet = fnc入力作成()
        ' GEDAI 0 removes unit cost and cost amount from the detail, and the cost from the slip
        ' and store totals, leaving quantity 24, price 100 and amount 2,400.
        ds.Tables("SETTEI").Rows(0)("GEDAI") = 0
        sub明細追加(ds, 1, 101, 1, 4901234567894L, 24, 70, 100)
        sub伝票合計追加(ds, 1, 101, 24, 1680, 2400, 0, 0)

        Dim lines As List(Of String) = fnc印刷(ds)(0)

        Assert.DoesNotContain("原単価", lines(0))
        Assert.DoesNotContain("原価金額", lines(0))
        Assert.Equal("1 12 4901 4901234567894 10 緑茶 24 100 2,400 外 1 101 食品  30.00%", lines(2))
        Assert.StartsWith("24 伝票計 2,400 運送料", lines(3))
        Assert.Equal("24 店舗計 2,400", lines(4))
    End Sub

    <Fact>
    Public Sub 数量少数桁が正なら数量を小数2桁で印刷する()
        Dim ds As DataSet = fnc入力作成()
        ' SURYO_KETA 2 prints quantity 1.5 as 1.50 in the detail and in both totals; the cost is
        ' 1.5 × 70 = 105.
        ds.Tables("SETTEI").Rows(0)("SURYO_KETA") = 2
        sub明細追加(ds, 1, 101, 1, 4901234567894L, 1.5D, 70, 100)
        sub伝票合計追加(ds, 1, 101, 1.5D, 105, 150, 0, 0)

        Dim lines As List(Of String) = fnc印刷(ds)(0)

        Assert.StartsWith("1 12 4901 4901234567894 10 緑茶 1.50 70.00 105 ", lines(2))
        Assert.StartsWith("1.50 伝票計 105 150 ", lines(3))
        Assert.Equal("1.50 店舗計 105 150", lines(4))
    End Sub
#End Region

#Region "合計"
    <Fact>
    Public Sub 伝票計と店舗ごとの店舗計を印刷する()
        Dim ds As DataSet = fnc入力作成()
        sub明細追加(ds, 1, 101, 1, 4901234567894L, 24, 70, 100)
        ' Cost 150.5 over 10 units gives DKEIN 1505, which the slip 2 total repeats.
        sub明細追加(ds, 2, 101, 1, 4901234567894L, 10, 150.5D, 200)
        sub明細追加(ds, 3, 102, 1, 4901234567894L, 12, 72, 100)
        sub明細追加(ds, 4, 102, 1, 4901234567894L, 3, 240, 398)
        ' The slip 1 total is cost 1,680 + shipping 500 − discount 100 = 2,080.
        sub伝票合計追加(ds, 1, 101, 24, 1680, 2400, 500, 100)
        sub伝票合計追加(ds, 2, 101, 10, 1505, 2000, 0, 0)
        sub伝票合計追加(ds, 3, 102, 12, 864, 1200, 300, 0)
        ' The slip 4 total is 720 + 0 − 50 = 670; for slip 3, 864 + 300 − 0 gives 1,164.
        sub伝票合計追加(ds, 4, 102, 3, 720, 1194, 0, 50)

        Dim pages As List(Of List(Of String)) = fnc印刷(ds)

        Assert.Equal("24 伝票計 1,680 2,400 運送料 値引 500 100 合計 2,080 （原価＋運送料－値引）", pages(0)(3))
        Assert.Equal("10 伝票計 1,505 2,000 運送料 値引 0 0 合計 1,505 （原価＋運送料－値引）", pages(0)(6))
        ' The store total sums only quantity, cost and price over the store's slips: 24 + 10 = 34,
        ' 1,680 + 1,505 = 3,185, 2,400 + 2,000 = 4,400. Shipping and discount are left out.
        Assert.Equal("34 店舗計 3,185 4,400", pages(0)(7))
        Assert.Equal("12 伝票計 864 1,200 運送料 値引 300 0 合計 1,164 （原価＋運送料－値引）", pages(1)(3))
        Assert.Equal("3 伝票計 720 1,194 運送料 値引 0 50 合計 670 （原価＋運送料－値引）", pages(1)(6))
        Assert.Equal("15 店舗計 1,584 2,394", pages(1)(7))
    End Sub
#End Region

#Region "進捗・しおり・網掛け"
    <Fact>
    Public Sub 進捗を表示し伝票ごとにしおりを付け伝票内の明細を交互に網掛けする()
        Dim ds As DataSet = fnc入力作成()
        sub明細追加(ds, 1, 101, 1, 4901234567894L, 1, 70, 100)
        sub明細追加(ds, 1, 101, 2, 4901234567894L, 1, 70, 100)
        sub明細追加(ds, 1, 101, 3, 4901234567894L, 1, 70, 100)
        sub明細追加(ds, 2, 101, 1, 4901234567894L, 1, 70, 100, intKUBN:=2, intITAK:=1)
        sub明細追加(ds, 2, 101, 2, 4901234567894L, 1, 70, 100, intKUBN:=2, intITAK:=1)
        Dim rpt As RptMT0304_Out = fnc帳票作成(ds)
        Dim lstColors As New List(Of Color)
        ' Section.subPrint raises BeforePrint after Format, so this handler records the background
        ' color each detail line ends up with.
        AddHandler rpt.Sections("Detail").BeforePrint, Sub(sender, e) lstColors.Add(CType(sender, DataDynamics.ActiveReports.Detail).BackColor)
        ' Console.Error is swapped for a StringWriter to capture the progress lines, and the
        ' Finally block restores it even if Run throws.
        Dim objError As IO.TextWriter = Console.Error
        Dim swError As New IO.StringWriter
        Console.SetError(swError)
        Try
            rpt.Run()
        Finally
            Console.SetError(objError)
        End Try

        ' There is one progress line per detail row, numbered 1 to 5 against a maximum of 5, under
        ' process number 6.
        Assert.Equal({"処理6：1 / 5 件", "処理6：2 / 5 件", "処理6：3 / 5 件", "処理6：4 / 5 件", "処理6：5 / 5 件"},
                     swError.ToString.Split(Environment.NewLine, StringSplitOptions.RemoveEmptyEntries))
        ' There is one bookmark per slip, because Detail.AddBookmark skips a text already present,
        ' so slip 1's three lines add it once.
        Assert.Equal({"(店舗：101)本店\(処理日：2026/12/01)\(伝票日付：2026/11/30)\(区分１：仕入)(区分２：)\(伝票番号：1001)",
                      "(店舗：101)本店\(処理日：2026/12/01)\(伝票日付：2026/11/30)\(区分１：返品)(区分２：委託)\(伝票番号：1002)"},
                     rpt.Document.Bookmarks)
        ' Colors alternate within each slip and restart at White for the next slip: White,
        ' WhiteSmoke, White for slip 1, then White, WhiteSmoke for slip 2.
        Assert.Equal({Color.White, Color.WhiteSmoke, Color.White, Color.White, Color.WhiteSmoke}, lstColors)
    End Sub
#End Region

End Class
