''' <summary>
''' 商品マスタ検索
''' </summary>
Public Class clsSyohn

    Public mudtSYOHN() As udtSYOHN

    ''' <summary>
    ''' mudtSYOHN(0) の会社・店舗・JAN で商品を探し、商品名を入れる。見つかれば True
    ''' </summary>
    Public Function fnc商品_get() As Boolean
        Dim dtb As DataTable
        With mudtSYOHN(0)
            dtb = gobjCommDB.FncSelect("SELECT SYOHNNM FROM MSYOHN WHERE KAISYA = @KAISYA AND TENPO = @TENPO AND JAN = @JAN", "@KAISYA", .mintKAISYA, "@TENPO", .mintTENPO, "@JAN", .mlngCD)
            ' Only element 0 is read. When there is no match the function returns False and leaves
            ' .mstrNM unchanged, so a caller reusing element 0 has to clear the name itself.
            If dtb.Rows.Count = 0 Then Return False
            .mstrNM = CStr(dtb.Rows(0)!SYOHNNM)
        End With
        Return True
    End Function

End Class
