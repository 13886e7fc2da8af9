Imports MT0709A

''' <summary>
''' プリント範囲画面から印刷：条件欄、小計の行、列タイトル、進捗バー
''' </summary>
Public Class FormTests

    Public Sub New()
        ' A fresh subInit per test gives a new form, which resets gcntFP and sets gintRbn1_Type
        ' back to 1.
        subInit()
    End Sub

    <Fact>
    Public Sub 画面の条件と小計と列タイトルが帳票に出て進捗バーは行数で終わる()
        Dim doc = fncPrint(Sub(frm)
                               subInput(frm, "委託", "10", "")
                               subInput(frm, "店舗", "1", "2")
                               subInput(frm, "日付", "2026/12/01", "2026/12/03")
                               ' Checking the second button raises CheckedChanged, so
                               ' gintRbn1_Type becomes 2 and the subtotal title reads 部門.
                               CType(frm.Controls.Find("rdo小計2", True)(0), RadioButton).Checked = True
                           End Sub)
        Dim hed = fncSections(doc, "GrpHTENPO")(0).Controls

        Assert.Equal({"店舗", "1", "～", "2"}, {hed("lbl1"), hed("lbl1From"), hed("lbl1Kara"), hed("lbl1To")})
        Assert.Equal({"日付", "2026/12/01", "～", "2026/12/03"}, {hed("lbl2"), hed("lbl2From"), hed("lbl2Kara"), hed("lbl2To")})
        ' Shelf is entered first but is expected as the third line, after store and date, so line
        ' order follows the item order rather than the input order.
        Assert.Equal({"棚番", "10", ""}, {hed("lbl3"), hed("lbl3From"), hed("lbl3To")})
        Assert.False(hed.ContainsKey("lbl4"))
        Assert.Equal("小計  部門", hed("lbl12"))
        Assert.Equal("棚卸日付,伝票番号,行,棚番,HT番号,JANコード,商品名,部門,メーカー,数量,原単価,原価金額,売単価,売価金額,入力区分,エラー,担当者",
                     String.Join(",", Enumerable.Range(1, 17).Select(Function(n) hed("lblH" & n))))
        Assert.Equal(6, gcntFP.Controls.OfType(Of ProgressBar).Single.Value)
        Assert.Equal(6, gcntFP.Controls.OfType(Of ProgressBar).Single.Maximum)
    End Sub

    <Fact>
    Public Sub 条件を入れなければ条件欄は出ず自由選択なら自由選択と出る()
        Dim hed = fncSections(fncPrint(), "GrpHTENPO")(0).Controls

        Assert.False(hed.ContainsKey("lbl1"))
        Assert.Equal("小計  棚番", hed("lbl12"))

        '店舗が自由選択（11）なら「自由選択」の行が出る
        hed = fncSections(fncPrint(Sub(frm) frm.gudt項目Data(1).mintFlag = 11), "GrpHTENPO")(0).Controls
        Assert.Equal({"店舗", "自由選択"}, {hed("lbl1"), hed("lbl1From")})
    End Sub

End Class
