Imports MT0709A

''' <summary>
''' 印刷データ：条件による抽出、マスタ参照、区分の文字、設定、印刷ログSEQ
''' </summary>
Public Class DataTests

    Public Sub New()
        ' xUnit builds a new instance per test, so subInit reloads the settings, the connection
        ' and the form each time. Globals changed by one test therefore do not carry over.
        subInit()
    End Sub

    Private Shared Function fncSeqs() As String
        ' Sorting the SEQ values numerically makes the check independent of the row order the
        ' query chose.
        Return String.Join(",", gDBTableM.Rows.Cast(Of DataRow).Select(Function(r) CInt(r!SEQ)).OrderBy(Function(n) n))
    End Function

    ''' <summary>
    ''' The cases cover both bounds, an open upper bound (メーカー "300" to empty) and an open lower
    ''' bound (委託 empty to 10). The date case mixes slash and plain input, and both read as 20261202
    ''' to 20261203.
    ''' </summary>
    <Theory>
    <InlineData("店舗", "2", "3", "6,7,8")>
    <InlineData("日付", "2026/12/02", "20261203", "3,4,5")>
    <InlineData("部門", "12", "13", "2,4")>
    <InlineData("メーカー", "300", "", "4,7")>
    <InlineData("委託", "", "10", "1,2,5,6,8")>
    <InlineData("レポート", "2", "2", "3,4,5")>
    Public Sub 条件の自至で行を選ぶ(ByVal strItem As String, ByVal strFrom As String, ByVal strTo As String, ByVal strSeqs As String)
        Dim doc = fncPrint(Sub(frm) subInput(frm, strItem, strFrom, strTo))

        Assert.Equal(strSeqs, fncSeqs())
        ' One Detail section is expected per fetched row.
        Assert.Equal(strSeqs.Split(","c).Length, fncSections(doc, "Detail").Count)
    End Sub

    <Fact>
    Public Sub 処理店舗が固定ならその店舗だけで至はない()
        gintIni処理店舗 = 2
        ' The form is rebuilt after setting the fixed store so that its constructor applies it.
        ' The "3" typed into the hidden To box must not widen the range beyond store 2.
        gFrmプリント範囲 = New Frmプリント範囲
        Dim doc = fncPrint(Sub(frm) frm.txt店舗To.Text = "3")
        Dim hed = fncSections(doc, "GrpHTENPO").Single.Controls

        Assert.Equal("6,7", fncSeqs())
        Assert.Equal({"店舗", "2"}, {hed("lbl1"), hed("lbl1From")})
        Assert.False(hed.ContainsKey("lbl1To"))
    End Sub

    <Fact>
    Public Sub 店舗名と商品名とEOSはマスタから_なければ空()
        ' Set after subInit, so it overrides App.config for this print only.
        gintEOSCD = 1
        Dim doc = fncPrint()

        Assert.Equal({"本店", "駅前店", ""}, fncTexts(doc, "GrpHTENPO", "lblTENPONM"))
        '前の行の商品名が残らない
        Assert.Equal({"りんごジュース", "みかん缶", "りんごジュース", "せんべい", "", "りんごジュース", "チョコレート", ""}, fncTexts(doc, "Detail", "lblSYOHNNM"))
        Assert.Equal({"123456", "", "123456", "234567", "", "345678", "456789", ""}, fncTexts(doc, "Detail", "lblEOSCD"))
        Assert.Equal("EOSコード", fncTexts(doc, "GrpHTENPO", "lblH18")(0))
    End Sub

    <Fact>
    Public Sub 入力区分とエラーは0から2の外をその他と印字する()
        Dim doc = fncPrint(Sub(frm) subInput(frm, "店舗", "1", "1"))

        Assert.Equal({"伝票入力", "ＨＴ入力", "ＨＴ入力", "棚卸記入表", "その他"}, fncTexts(doc, "Detail", "lblNOTE"))
        Assert.Equal({"", "", "その他", "商品なし", "店舗なし"}, fncTexts(doc, "Detail", "lblERR"))
    End Sub

    <Fact>
    Public Sub 設定で下代とエラー欄と小数と会社が変わる()
        gintIni下代表示 = 0
        gintInITanaErrPrint = 0
        gintDecimalPoint = 1
        gintIni会社 = 2
        Dim doc = fncPrint(Sub(frm) subInput(frm, "店舗", "1", "1"))
        Dim lstNm = doc.Pages.SelectMany(Function(p) p).SelectMany(Function(s) s.Controls.Keys).ToList

        Assert.DoesNotContain(lstNm, Function(n) {"lblH11", "lblH12", "lblDKIN", "lblDKEI", "lblSUM_SUB_DKEI", "lblSUM_GRAND_DKEI", "lblH16", "lblERR"}.Contains(n))
        Assert.Equal({"12.00", "5.00", "3.00", "1.50", "1,000.00"}, fncTexts(doc, "Detail", "lblKOSU"))
        Assert.Equal({"20.00", "1,001.50"}, fncTexts(doc, "GrpFDENP", "lblSUM_SUB_KOSU"))
        Assert.Equal({"アップルジュース", "", "アップルジュース", "", ""}, fncTexts(doc, "Detail", "lblSYOHNNM"))
    End Sub

    <Fact>
    Public Sub 印刷ごとに新しい印刷ログSEQ()
        ' Two prints in a row must differ by exactly one in the SEQ returned by the PRINTLOG
        ' insert.
        Dim intSeq = CInt(fncPrint().Pages(0)(0).Controls("txtSEQ"))

        Assert.Equal(CStr(intSeq + 1), fncPrint().Pages(0)(0).Controls("txtSEQ"))
    End Sub

End Class
