Imports MT0709A

''' <summary>
''' 帳票（RptMT0709A_Out とエンジン）：明細、小計・店舗計、頁番号、目次、行の色、該当なし
''' </summary>
Public Class ReportTests

    ''' <summary>
    ''' xUnit creates a new instance for each test, so subInit runs once before every test method.
    ''' </summary>
    Public Sub New()
        subInit()
    End Sub

    <Fact>
    Public Sub 明細と小計と店舗計が店舗ごとの頁に出る()
        Dim doc = fncPrint()
        ' Controls is looked up by name and yields printed text; only the first Detail section in
        ' the whole document is checked here.
        Dim dtl = fncSections(doc, "Detail")(0).Controls

        Assert.Equal(3, doc.Pages.Count)
        ' Single requires exactly one store header on each page, so each page holds one store,
        ' with codes 1 to 3 in order.
        Assert.Equal({"1", "2", "3"}, doc.Pages.Select(Function(p) p.Single(Function(s) s.Name = "GrpHTENPO").Controls("lblTENPOCD")))
        Assert.Equal("本店", fncTexts(doc, "GrpHTENPO", "lblTENPONM")(0))
        ' Expected texts pair with label names by position; the amounts follow count times price,
        ' e.g. 12 × 80 = 960 and 12 × 120 = 1,440.
        Assert.Equal({"2026/12/01", "1001", "1", "10", "1", "4901000000011", "りんごジュース", "11", "100", "12", "80", "960", "120", "1,440", "伝票入力", "", "501"},
                     {"lblSDATE", "lblDENP", "lblGYO", "lblTANA", "lblHTNO", "lblJAN", "lblSYOHNNM", "lblBUMON", "lblMaker", "lblKOSU", "lblDKIN", "lblDKEI", "lblUKIN", "lblUKEI", "lblNOTE", "lblERR", "lblTANTO"}.Select(Function(n) dtl(n)))
        '小計：書式付きの数量（1.5 → "2"）もそのまま数として足す
        Assert.Equal({"20", "1,002", "7", "2", "1"}, fncTexts(doc, "GrpFDENP", "lblSUM_SUB_KOSU"))
        Assert.Equal({"1,950", "10,450", "560", "400", "80"}, fncTexts(doc, "GrpFDENP", "lblSUM_SUB_DKEI"))
        Assert.Equal({"2,800", "15,600", "840", "600", "120"}, fncTexts(doc, "GrpFDENP", "lblSUM_SUB_UKEI"))
        ' Each store total sums its own subtotals: for store 1, 20 + 1,002 = 1,022 and 1,950 +
        ' 10,450 = 12,400; for store 2, 7 + 2 = 9; store 3's single subtotal carries over
        ' unchanged.
        Assert.Equal({"1,022", "9", "1"}, fncTexts(doc, "GrpFTENPO", "lblSUM_GRAND_KOSU"))
        Assert.Equal({"12,400", "960", "80"}, fncTexts(doc, "GrpFTENPO", "lblSUM_GRAND_DKEI"))
        Assert.Equal({"18,400", "1,440", "120"}, fncTexts(doc, "GrpFTENPO", "lblSUM_GRAND_UKEI"))
        ' The first printed section of page 1 carries the report title and the program ID.
        Assert.Equal({"棚卸明細リスト", "MT0709A"}, {doc.Pages(0)(0).Controls("txtHead"), doc.Pages(0)(0).Controls("txtPGMID")})
    End Sub

    <Theory>
    <InlineData(1, "棚番:", "10,20,10,30,10")>
    <InlineData(2, "部門:", "11,12,13,11,14,11")>
    <InlineData(3, "メーカー:", "100,200,300,100,400,100")>
    <InlineData(4, "HT番号:", "1,2,3,4")>
    Public Sub 小計のタイトルとキーは選んだ小計に従う(ByVal intRbn As Integer, ByVal strTitle As String, ByVal strKeys As String)
        ' Controls.Find searches nested containers, and indexing (0) fails the test if no rdo小計
        ' button with that number exists.
        Dim doc = fncPrint(Sub(frm) CType(frm.Controls.Find("rdo小計" & intRbn, True)(0), RadioButton).Checked = True)

        Assert.All(fncTexts(doc, "GrpFDENP", "lblSUB_TOTAL"), Sub(t) Assert.Equal(strTitle, t))
        ' The number of subtotal footers differs by key: five for 棚番, six for 部門 and メーカー, and
        ' four for HT番号.
        Assert.Equal(strKeys, String.Join(",", fncTexts(doc, "GrpFDENP", "lblSUB_CD")))
        ' The first bookmark's second level starts with the same title, so the table of contents
        ' follows the chosen subtotal too.
        Assert.StartsWith("(店舗：1)本店\(" & strTitle, doc.Bookmarks(0).Text)
    End Sub

    <Theory>
    <InlineData(0, "3,3,3", "1,2,3")>
    <InlineData(1, "1,2,3", "")>
    Public Sub 頁番号は設定で頁と総頁か頁だけ(ByVal intTotalPage As Integer, ByVal strTotal As String, ByVal strPage As String)
        ' gintIniTotalPage is shared global state; with 0 every txtTotalPage holds 3 and txtPage
        ' numbers the pages, while with 1 txtTotalPage holds the page number and no header has
        ' txtPage.
        gintIniTotalPage = intTotalPage
        Dim doc = fncPrint()

        Assert.Equal(strTotal, String.Join(",", fncSections(doc, "PageHeader").Select(Function(s) s.Controls("txtTotalPage"))))
        ' The ContainsKey filter keeps headers without txtPage from throwing, so an empty join
        ' means no header printed it.
        Assert.Equal(strPage, String.Join(",", fncSections(doc, "PageHeader").Where(Function(s) s.Controls.ContainsKey("txtPage")).Select(Function(s) s.Controls("txtPage"))))
    End Sub

    <Fact>
    Public Sub 目次は明細ごとに店舗と小計と日付と伝票の階層で印字頁を持つ()
        Dim doc = fncPrint()

        ' The eight bookmarks match the eight detail rows: five on page 1, two on page 2 and one
        ' on page 3.
        Assert.Equal(8, doc.Bookmarks.Count)
        ' Levels are separated by backslashes, so Split yields the store, the subtotal key, the
        ' count date and the slip number.
        Assert.Equal({"(店舗：1)本店", "(棚番:10)", "(棚卸日付：2026/12/01)", "(伝票番号：1001)"}, doc.Bookmarks(0).Text.Split("\"c))
        Assert.Equal({1, 1, 1, 1, 1, 2, 2, 3}, doc.Bookmarks.Select(Function(b) b.Page))
    End Sub

    <Fact>
    Public Sub 行の色は小計ごとに白から交互()
        Dim doc = fncPrint()
        ' Subtotal footers become "|" markers, so the points where the alternating color restarts
        ' show up in one string.
        Dim lst = doc.Pages(0).Where(Function(s) s.Name = "Detail" OrElse s.Name = "GrpFDENP").Select(Function(s) If(s.Name = "Detail", s.BackColor.Name, "|"))

        ' Page 1 has three rows and a footer, then two rows and a footer; each group restarts at
        ' White.
        Assert.Equal("White,WhiteSmoke,White,|,White,WhiteSmoke,|", String.Join(",", lst))
    End Sub

    <Fact>
    Public Sub 該当なしでも見出しと0の合計が出る()
        ' The store range 9 to 9 selects no rows.
        Dim doc = fncPrint(Sub(frm) subInput(frm, "店舗", "9", "9"))

        Assert.Single(doc.Pages)
        Assert.Empty(fncSections(doc, "Detail"))
        ' With no rows, a single page still carries the store header, plus one subtotal footer and
        ' one store footer whose totals print as 0.
        Assert.Equal("棚卸日付", fncTexts(doc, "GrpHTENPO", "lblH1").Single)
        Assert.Equal({"0", "0", "0"}, {"KOSU", "DKEI", "UKEI"}.Select(Function(n) fncTexts(doc, "GrpFDENP", "lblSUM_SUB_" & n).Single))
        Assert.Equal({"0", "0", "0"}, {"KOSU", "DKEI", "UKEI"}.Select(Function(n) fncTexts(doc, "GrpFTENPO", "lblSUM_GRAND_" & n).Single))
    End Sub

End Class
