''' <summary>
''' 棚卸明細リスト（MT0709A）の共通変数、起動処理、印刷データ取得
''' </summary>
Public Module modMT0709A

    '帳票ヘッダー項目（列タイトル）
    Public Structure udt帳票ヘッダー項目
        ''' <summary>
        ''' Column titles 1 to 17 in print order are filled by ListGetSyori. Number 18 is the
        ''' optional EOS code title.
        ''' </summary>
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
    End Structure

    'ラジオボックス項目（グループ名と選択肢名）
    Public Structure udtラジオボックス項目
        Dim mintFlag As Integer
        Dim mstrGbxNm As String
        Dim mstrchkNm1 As String
        Dim mstrchkNm2 As String
        Dim mstrchkNm3 As String
        Dim mstrchkNm4 As String
        Dim mstrchkNm5 As String
        Dim mstrchkNm6 As String
        Dim mstrchkNm7 As String
        Dim mstrchkNm8 As String
    End Structure

    'プリント範囲の条件行
    Public Structure udt項目
        Dim mintFlag As Integer         '1:条件あり
        Dim mintPosY As Integer         '画面上のY座標
        Dim mstrName As String          '項目名
        Dim mintToTxtFlag As Integer    '1:至あり
    End Structure

    '商品検索（キー：会社・店舗・JAN）
    Public Structure udtSYOHN
        Dim mintKAISYA As Integer
        Dim mintTENPO As Integer
        Dim mlngCD As Long
        Dim mstrNM As String
    End Structure

    'App.config の設定
    Public gintIniTotalPage As Integer
    ''' <summary>
    ''' subInit reads each setting with CInt. A missing key converts Nothing to 0, and non-numeric
    ''' text throws InvalidCastException.
    ''' </summary>
    Public gintEOSCD As Integer
    Public gintInITanaErrPrint As Integer
    Public gintIni下代表示 As Integer
    Public gintDecimalPoint As Integer
    Public gintIni会社 As Integer
    ''' <summary>
    ''' 99999 means no fixed store. Any other value fixes the store row on the form and the TENPO
    ''' condition in ListGetSyori.
    ''' </summary>
    Public gintIni処理店舗 As Integer

    Public gHeaderTitle As String = "棚卸明細リスト"
    Public gstrPGMID As String
    Public gstrVER As String

    '小計の選択（1:棚番 2:部門 3:メーカー 4:HT番号）
    Public gintRbnFlag As Integer
    ''' <summary>
    ''' Written by the subtotal radio buttons with a value of 1 to 4, and copied into gintRbnFlag at
    ''' print time.
    ''' </summary>
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    ''' <summary>
    ''' Only element 1 is filled, by the print range form.
    ''' </summary>
    Public gudtラジオボックス項目Data(3) As udtラジオボックス項目
    Public gudt帳票ヘッダー項目Data(1) As udt帳票ヘッダー項目

    ''' <summary>
    ''' Replaced on each ListGetSyori call with the rows of the latest print.
    ''' </summary>
    Public gDBTableM As DataTable
    Public gFrmプリント範囲 As Frmプリント範囲
    Public gobjCommDB As clsCommDB
    Public gcntFP As cntFP
    Public gobjSyohn As clsSyohn

    Public Sub Main()
        ' subInit must come first, because it creates the form and that form's constructor already
        ' reads gintIni処理店舗 and gHeaderTitle.
        Call subInit()
        Application.Run(gFrmプリント範囲)
    End Sub

    '設定読込、DB接続、オブジェクト生成
    Public Sub subInit()
        With ConfigurationManager.AppSettings
            gintIniTotalPage = CInt(.Item("TotalPage"))
            gintEOSCD = CInt(.Item("EOSCD"))
            gintInITanaErrPrint = CInt(.Item("TanaErrPrint"))
            gintIni下代表示 = CInt(.Item("下代表示"))
            gintDecimalPoint = CInt(.Item("DecimalPoint"))
            gintIni会社 = CInt(.Item("会社"))
            gintIni処理店舗 = CInt(.Item("処理店舗"))
        End With
        ' The settings are read before the form is built, and the connection opens before any
        ' window appears, so a connection failure shows at startup.
        gobjCommDB = New clsCommDB
        gobjSyohn = New clsSyohn
        gFrmプリント範囲 = New Frmプリント範囲
    End Sub

    ''' <summary>
    ''' 印刷データ取得：プリント範囲の条件で MT0707 を gDBTableM に読み、印刷ログの SEQ を取る
    ''' </summary>
    Public Sub ListGetSyori()
        ' "1 = 1" lets every condition be appended the same way, starting with " AND".
        Dim strSQL As String = "SELECT * FROM MT0707 WHERE 1 = 1"
        Dim lstPrm As New List(Of Object)

        gstrPGMID = "MT0709A"
        gstrVER = My.Application.Info.Version.ToString
        ' ORDER BY uses this snapshot, so the subtotal choice at the moment of printing decides
        ' the row order.
        gintRbnFlag = gintRbn1_Type

        With gudt帳票ヘッダー項目Data(1)
            .mstrHeaderNm1 = "棚卸日付"
            .mstrHeaderNm2 = "伝票番号"
            .mstrHeaderNm3 = "行"
            .mstrHeaderNm4 = "棚番"
            .mstrHeaderNm5 = "HT番号"
            .mstrHeaderNm6 = "JANコード"
            .mstrHeaderNm7 = "商品名"
            .mstrHeaderNm8 = "部門"
            .mstrHeaderNm9 = "メーカー"
            .mstrHeaderNm10 = "数量"
            .mstrHeaderNm11 = "原単価"
            .mstrHeaderNm12 = "原価金額"
            .mstrHeaderNm13 = "売単価"
            .mstrHeaderNm14 = "売価金額"
            .mstrHeaderNm15 = "入力区分"
            .mstrHeaderNm16 = "エラー"
            .mstrHeaderNm17 = "担当者"
            'EOSコード欄は商品名の前（設定でありの時だけ）
            .mstrHeaderNm18 = If(gintEOSCD = 1, "EOSコード", "")
        End With

        '条件（空欄は指定なし）
        With gFrmプリント範囲
            If gintIni処理店舗 <> 99999 Then
                ' Both bounds equal the fixed store, whatever the form's boxes say. For example, 2
                ' gives TENPO >= 2 AND TENPO <= 2.
                strSQL &= fnc範囲条件("TENPO", CStr(gintIni処理店舗), CStr(gintIni処理店舗), lstPrm)
            Else
                strSQL &= fnc範囲条件("TENPO", .txt店舗From.Text, .txt店舗To.Text, lstPrm)
            End If
            ' Slashes are stripped, so "2026/12/02" becomes 20261202. Input typed without slashes
            ' passes through unchanged.
            strSQL &= fnc範囲条件("SDATE", Replace(.txt日付From.Text, "/", ""), Replace(.txt日付To.Text, "/", ""), lstPrm)
            strSQL &= fnc範囲条件("BUMON", .txt部門From.Text, .txt部門To.Text, lstPrm)
            strSQL &= fnc範囲条件("MAKER", .txtメーカーFrom.Text, .txtメーカーTo.Text, lstPrm)
            ' The 委託 boxes carry the shelf number and the レポート boxes carry the HT number, matching
            ' the labels subRow gave them.
            strSQL &= fnc範囲条件("TANA", .txt委託From.Text, .txt委託To.Text, lstPrm)
            strSQL &= fnc範囲条件("HTNO", .txtレポートFrom.Text, .txtレポートTo.Text, lstPrm)
        End With
        ' gintRbnFlag must be 1 to 4. For example, 2 orders by TENPO, BUMON, SDATE, DENP, GYO,
        ' which keeps each subtotal group together within a store.
        strSQL &= " ORDER BY TENPO, " & Choose(gintRbnFlag, "TANA", "BUMON", "MAKER", "HTNO") & ", SDATE, DENP, GYO"
        ' lstPrm holds alternating names and values, the pair layout that FncSelect reads.
        gDBTableM = gobjCommDB.FncSelect(strSQL, lstPrm.ToArray)

        '印刷ログ
        gobjCommDB.mintPrintSEQ_999 = CInt(gobjCommDB.FncSelect("INSERT INTO PRINTLOG (PGMID, PRINTDATE) VALUES (@PGMID, CURRENT_TIMESTAMP) RETURNING SEQ", "@PGMID", gstrPGMID).Rows(0)!SEQ)
    End Sub

    '自～至の条件文とパラメータ
    Private Function fnc範囲条件(ByVal strCol As String, ByVal strFrom As String, ByVal strTo As String, ByVal lstPrm As List(Of Object)) As String
        Dim strWhere As String = ""
        ' An empty bound adds nothing, so one filled box gives an open range. For example, MAKER
        ' "300" alone gives " AND MAKER >= @MAKER_FROM" with the value 300. CInt throws
        ' InvalidCastException on non-numeric input, and the caller's list is extended in place.
        If strFrom <> "" Then
            strWhere &= " AND " & strCol & " >= @" & strCol & "_FROM"
            lstPrm.AddRange({"@" & strCol & "_FROM", CInt(strFrom)})
        End If
        If strTo <> "" Then
            strWhere &= " AND " & strCol & " <= @" & strCol & "_TO"
            lstPrm.AddRange({"@" & strCol & "_TO", CInt(strTo)})
        End If
        Return strWhere
    End Function

    '店舗名（なければ空）
    Public Function FncTenpo_Nm_Get(ByVal intTenpo As Integer) As String
        Dim dtb As DataTable = gobjCommDB.FncSelect("SELECT TENPONM FROM MTENPO WHERE TENPO = @TENPO", "@TENPO", intTenpo)
        ' An unknown store gives "" rather than an error.
        If dtb.Rows.Count = 0 Then Return ""
        Return CStr(dtb.Rows(0)!TENPONM)
    End Function

    'EOSコード（なければ0）
    Public Function FncEOSCD_Get(ByVal intTenpo As Integer, ByVal lngJAN As Long) As Long
        ' Uses the configured company gintIni会社, while clsSyohn takes the company from its own
        ' record. No matching row gives 0.
        Dim dtb As DataTable = gobjCommDB.FncSelect("SELECT EOSCD FROM MSYOHN WHERE KAISYA = @KAISYA AND TENPO = @TENPO AND JAN = @JAN", "@KAISYA", gintIni会社, "@TENPO", intTenpo, "@JAN", lngJAN)
        If dtb.Rows.Count = 0 Then Return 0
        Return CLng(dtb.Rows(0)!EOSCD)
    End Function

End Module
