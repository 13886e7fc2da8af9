Option Strict Off
Option Explicit On

Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports.Toc
Imports DataDynamics.ActiveReports.Export.Pdf

Public Class RptMT0709A_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Index of the next gDBTableM row that FetchData copies. It starts at 0 and rises by one for
    ''' each delivered record. It is compared with mintDetailMax to end the data, and it is also the
    ''' count written to the progress bar.
    ''' </summary>
    Dim mintI As Integer = 0        'GROUP用　LOOPカウンタ
    ''' <summary>
    ''' Row banding counter read by Detail_Format. Even values give a White row and odd values give
    ''' WhiteSmoke. It is set back to 0 in DataInitialize and after each subtotal footer, so it only
    ''' counts rows within the current group.
    ''' </summary>
    Dim i As Integer = 1
    Dim mintGyo As Integer

    Dim mintDataMax As Integer     'データ件数用変数
    ''' <summary>
    ''' Row count of gDBTableM, captured once in the constructor. FetchData ends the data when mintI
    ''' passes mintDetailMax - 1, and DataInitialize hands this count to the progress bar as the
    ''' total.
    ''' </summary>
    Dim mintDetailMax As Integer   '明細数
    Dim mintMaxPage As Integer
    Dim mintPage As Integer
    Dim mbln1LinePrint As Boolean
    Dim mintInitFlag As Integer
    Dim mintDenp As Integer
    Dim strlblSubTotal As String

    ''' <summary>
    ''' Runs once before the first FetchData. It sets the layout switches, fills the condition
    ''' heading, registers the unbound fields and stamps the page header values.
    ''' </summary>
    Private Sub RptMT0709A_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        'ページ数項目の集計方法を変更する
        If gintIniTotalPage = 1 Then
            ' With gintIniTotalPage at 1, the page number box and its label are hidden and Label6
            ' is moved. txtTotalPage also switches to a running summary over the whole report
            ' instead of one per group. Any other value leaves the layout's page area unchanged.
            Me.Label6.Left = 9.66
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            Me.txtPage.Visible = False
            Me.Label5.Visible = False
        End If

        'JANコードのかぶり文字を調整
        If gintEOSCD = 1 Then
            ' Moving lblH7 together with lblSYOHNNM keeps the heading over its detail column. The
            ' name label ends at 1.535 + 1.654 = 3.189 in this branch and at 0.75 + 2.402 = 3.152
            ' in the other. So its right edge barely moves, while its left edge either makes room
            ' for the EOS column or takes that room back.
            Me.lblH7.Left = 1.535
            Me.lblEOSCD.Visible = True
            Me.lblSYOHNNM.Left = 1.535
            Me.lblSYOHNNM.Width = 1.654
        Else
            Me.lblH7.Left = 0.75
            Me.lblEOSCD.Visible = False
            Me.lblSYOHNNM.Left = 0.75
            Me.lblSYOHNNM.Width = 2.402
        End If

        ' Must run before the header is printed, because it sets the visibility and text of the
        ' condition and header labels in GrpHTENPO.
        Call sub検索条件設定処理()

        'ﾀﾅｴﾗｰ印字ON
        If gintInITanaErrPrint = 1 Then
            ' When gintInITanaErrPrint is anything but 1, neither label is touched here, so the
            ' error heading and column keep the layout's visibility. FetchData fills ERR in every
            ' case.
            Me.lblH16.Visible = True
            Me.lblERR.Visible = True
        End If

        'ラジオボタンの項目別に集計をとるテキストボックスのタイトル変更
        With gFrmプリント範囲
            ' The same gintRbnFlag picks the SUB source column in FetchData and the grouping label
            ' in the Detail_Format bookmark. The subtotal title, the grouping value and the
            ' bookmark therefore all follow one choice. For a flag outside 1 to 4, lblSUB_TOTAL
            ' keeps its layout text.
            Select Case gintRbnFlag
                Case 1
                    ' Half-width spaces, asterisks and colons are stripped from the form label,
                    ' then one colon is appended. For example "* 部門 :" becomes "部門:".
                    Me.lblSUB_TOTAL.Text = Replace(Replace(Replace(.lbl委託.Text, " ", ""), "*", ""), ":", "") & ":"
                ' Cases 2 to 4 apply the same cleanup to the lbl部門, lblメーカー and lblレポート labels of
                ' the print range form. The footer title therefore always ends in exactly one
                ' colon, whatever the form label held.
                Case 2
                    Me.lblSUB_TOTAL.Text = Replace(Replace(Replace(.lbl部門.Text, " ", ""), "*", ""), ":", "") & ":"
                Case 3
                    Me.lblSUB_TOTAL.Text = Replace(Replace(Replace(.lblメーカー.Text, " ", ""), "*", ""), ":", "") & ":"
                Case 4
                    Me.lblSUB_TOTAL.Text = Replace(Replace(Replace(.lblレポート.Text, " ", ""), "*", ""), ":", "") & ":"
            End Select
        End With

        ' Both footers are forced visible on every run, so the subtotal and the store total print
        ' whatever the section settings in the rpx say.
        Me.GrpFDENP.Visible = True
        Me.GrpFTENPO.Visible = True

        '下代表示が「しない」なら下代項目は非表示にする
        If gintIni下代表示 = 0 Then
            ' FetchData still fills DKIN and DKEI for every row. This switch only hides the
            ' headings, the detail labels and the DKEI total boxes from print. Any value other
            ' than 0 keeps the layout's visibility.
            Me.lblH11.Visible = False
            Me.lblH12.Visible = False
            Me.lblDKIN.Visible = False
            Me.lblDKEI.Visible = False
            Me.lblSUM_SUB_DKEI.Visible = False
            Me.lblSUM_GRAND_DKEI.Visible = False
        End If

        ' These are unbound fields fed by FetchData. They must all exist before the first
        ' FetchData, and their names must match the DataField names in the layout.
        Fields.Add("PGMID")
        Fields.Add("VER")
        Fields.Add("SEQ")                       'Log SEQ
        Fields.Add("DATE")
        Fields.Add("TITLE")
        Fields.Add("SUB")
        Fields.Add("MT0707_SEQ")
        ' The TENPO, MAKER and HTNO columns each feed more than one field. TENPO is also formatted
        ' into TENPOCD, and MAKER and HTNO also supply the Integer grouping value SUB for flags 3
        ' and 4.
        Fields.Add("TENPO")                     '疑似キー 店舗
        Fields.Add("MAKER")                     '疑似キー メーカー
        Fields.Add("HTNO")                      '疑似キー HT
        Fields.Add("TENPOCD")                   '店舗コード
        Fields.Add("TENPONM")                   '店舗名
        Fields.Add("SDATE")
        Fields.Add("DENP")
        Fields.Add("GYO")
        Fields.Add("TANA")
        Fields.Add("BUMON")
        Fields.Add("JAN")
        Fields.Add("SYOHNNM")
        Fields.Add("KOSU")
        Fields.Add("DKIN")
        Fields.Add("DKEI")
        Fields.Add("UKIN")
        Fields.Add("UKEI")
        Fields.Add("NOTE")
        Fields.Add("ERR")
        Fields.Add("TANTO")
        Fields.Add("EOSCD")

        ' i is reset to 0 so the first detail row gets the White band, whatever value the field
        ' initializer gave it.
        i = 0
        mintPage = 0

        mintGyo = 0
        mbln1LinePrint = True

        ' The header values are set once here. FetchData never assigns them, so every record
        ' carries the same title, program id, version, sequence and print time.
        Fields("TITLE").Value = gHeaderTitle
        Fields("PGMID").Value = gstrPGMID               'ListGetSyori内で設定
        Fields("VER").Value = gstrVER                   'ListGetSyori内で設定
        ' "#######0" prints the sequence without separators, and 0 still prints as "0".
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' The Japanese text in the pattern is not a format specifier, so it passes through as a
        ' prefix before the date and time.
        Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        '小数点以下使用する？
        If gintDecimalPoint = 0 Then
            ' A total of 1234.56 prints as "1,235" when gintDecimalPoint is 0, and as "1,234.56"
            ' otherwise.
            Me.lblSUM_SUB_KOSU.OutputFormat = "#,##0"
            Me.lblSUM_GRAND_KOSU.OutputFormat = "#,##0"
        Else
            Me.lblSUM_SUB_KOSU.OutputFormat = "#,##0.00"
            Me.lblSUM_GRAND_KOSU.OutputFormat = "#,##0.00"
        End If

        'バー設定
        gcntFP.mcntFPintPbar(0) = mintDetailMax

    End Sub

    ''' <summary>
    ''' Supplies one row of gDBTableM per call, in table order, until mintI reaches the row count
    ''' captured in the constructor.
    ''' </summary>
    Private Sub RptMT0709A_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData

        ' dtrwTable refers to the current row object inside gDBTableM, so the values below are
        ' read straight from the table's current contents.
        Dim dtrwTable As DataRow

        ' With an empty table the first call already ends the data, so only headers and zero
        ' totals can print.
        If mintI > mintDetailMax - 1 Then
            ' For three rows, the calls with mintI at 0, 1 and 2 deliver records. The fourth call
            ' finds 3 > 2, sets EOF and returns without touching any field.
            eArgs.EOF = True
            Exit Sub
        End If

        ' TENPONM is cleared before the row is read, so a failing name lookup below does not show
        ' the previous row's store name.
        Fields("TENPONM").Value = ""

        ' Rows are read by position, so records reach the engine in the table's current row order.
        ' Nothing here sorts or filters them, and any group breaks follow that order.
        dtrwTable = gDBTableM.Rows(mintI)

        With dtrwTable

            ' SUB is the grouping value for the subtotal footer. Its source column follows the
            ' same gintRbnFlag choice as the footer title in DataInitialize. For any other flag
            ' SUB is not assigned in this call.
            Select Case gintRbnFlag
                Case 1
                    ' CType to Integer throws on DBNull or non-numeric text, so the chosen
                    ' grouping column must hold a number in every row.
                    Fields("SUB").Value = CType(!TANA, Integer)
                ' Flags 2 to 4 convert BUMON, MAKER and HTNO in the same way. The same rule
                ' applies: the chosen column must hold a number in every row.
                Case 2
                    Fields("SUB").Value = CType(!BUMON, Integer)
                Case 3
                    Fields("SUB").Value = CType(!MAKER, Integer)
                Case 4
                    Fields("SUB").Value = CType(!HTNO, Integer)
            End Select

            ' MT0707_SEQ carries the row's SEQ column. The field named SEQ holds the print log
            ' sequence set in DataInitialize.
            Fields("MT0707_SEQ").Value = .Item("SEQ")
            ' TENPO keeps the column's own value, while TENPOCD is the same column passed through
            ' "####0". That pattern prints 12 as "12" and 0 as "0", with no padding.
            Fields("TENPO").Value = .Item("TENPO")
            ' MAKER, HTNO and, further down, TANA are stored as formatted strings, while SUB for
            ' flags 3, 4 and 1 holds the Integer form of the same columns. The grouping value and
            ' the printed text therefore come from one column in two forms.
            Fields("MAKER").Value = Format(.Item("MAKER"), "#####0")
            Fields("HTNO").Value = Format(.Item("HTNO"), "###0")
            Fields("TENPOCD").Value = Format(.Item("TENPO"), "####0")
            Fields("TENPONM").Value = FncTenpo_Nm_Get(!TENPO)
            ' This assumes SDATE is an eight-digit number. For example 12345678 prints as
            ' "1234/56/78".
            Fields("SDATE").Value = Format(.Item("SDATE"), "0000/00/00")
            ' The "#" positions neither pad nor cap the length. DENP 5 prints as "5", and
            ' 123456789 still prints all nine digits under "#######0". GYO, TANA, BUMON and TANTO
            ' follow the same rule with their own patterns.
            Fields("DENP").Value = Format(.Item("DENP"), "#######0")
            Fields("GYO").Value = Format(.Item("GYO"), "##0")
            Fields("TANA").Value = Format(.Item("TANA"), "#######0")
            ' "############0" prints the JAN as plain digits with no separators, and 0 prints as
            ' "0".
            Fields("JAN").Value = Format(.Item("JAN"), "############0")
            ' EOSCD is only looked up when the EOS column is shown. The "#" pattern prints an
            ' empty string for 0.
            If gintEOSCD = 1 Then
                ' This lookup is skipped when gintEOSCD is not 1. In that case no call assigns
                ' EOSCD, and DataInitialize hides lblEOSCD.
                Fields("EOSCD").Value = Format(FncEOSCD_Get(!TENPO, !JAN), "#")
            End If

            ' ReDim without Preserve discards the previous lookup, so slot 0 starts empty for this
            ' row's product query.
            ReDim gobjSyohn.mudtSYOHN(0)

            ' Inside this nested With, a bare !TENPO would be read from gobjSyohn's element rather
            ' than from the data row. That is why the row is named explicitly as dtrwTable.
            With gobjSyohn
                With .mudtSYOHN(0)
                    ' Slot 0 is the lookup key: company, store and JAN. CType throws if TENPO or
                    ' JAN is DBNull.
                    .mintKAISYA = gintIni会社
                    .mintTENPO = CType(dtrwTable!TENPO, Integer)
                    .mlngCD = CType(dtrwTable!JAN, Long)

                End With
                ' The lookup is driven by the key written into slot 0. On True, the name is read
                ' back from the same slot's mstrNM.
                If .fnc商品_get() = True Then
                    ' SYOHNNM therefore shows the result of the product lookup, not any column of
                    ' the data row.
                    Fields("SYOHNNM").Value = .mudtSYOHN(0).mstrNM
                Else
                    'Errチェック
                    With gobjCommDB
                        ' SYOHNNM is only written when this call returns True. Otherwise this
                        ' fetch leaves the field as it was.
                        If .FncGET_MSG(87, 87) = True Then
                            Fields("SYOHNNM").Value = ""
                        End If
                    End With
                End If
            End With
            Fields("BUMON").Value = Format(.Item("BUMON"), "###0")
            ' The quantity format follows the same gintDecimalPoint rule as the subtotal and total
            ' boxes, so detail and totals show the same precision.
            If gintDecimalPoint = 0 Then
                ' The detail pattern "###,##0" and the total pattern "#,##0" give the same text,
                ' because the extra "#" before the group separator adds nothing. For example,
                ' 1234.56 prints as "1,235" under either pattern, or as "1,234.56" in the decimal
                ' branch.
                Fields("KOSU").Value = Format(.Item("KOSU"), "###,##0")
            Else
                Fields("KOSU").Value = Format(.Item("KOSU"), "#,##0.00")
            End If
            ' "###,##0" adds thousands separators. For example 1234567 prints as "1,234,567", and
            ' 0 prints as "0".
            Fields("DKIN").Value = Format(.Item("DKIN"), "###,##0")
            ' UKIN, DKEI and UKEI use the same pattern, so a negative amount such as -1500 prints
            ' as "-1,500".
            Fields("UKIN").Value = Format(.Item("UKIN"), "###,##0")
            Fields("DKEI").Value = Format(.Item("DKEI"), "###,##0")
            Fields("UKEI").Value = Format(.Item("UKEI"), "###,##0")

            ' SKUBN maps 0 to slip entry, 1 to HT entry and 2 to the count sheet. Any other number
            ' prints as other. CInt throws on DBNull.
            Select Case CInt(.Item("SKUBN"))
                Case 0
                    ' The Case values are compared after CInt, so a SKUBN stored as the text "1"
                    ' still matches Case 1.
                    Fields("NOTE").Value = "伝票入力"
                Case 1
                    Fields("NOTE").Value = "ＨＴ入力"
                Case 2
                    Fields("NOTE").Value = "棚卸記入表"
                Case Else
                    Fields("NOTE").Value = "その他"
            End Select

            ' TNAERR 0 prints nothing, 1 prints no product, 2 prints no store, and any other value
            ' prints other.
            Select Case CInt(.Item("TNAERR"))
                Case 0
                    Fields("ERR").Value = ""
                Case 1
                    ' ERR and SYOHNNM come from different sources. ERR comes from the row's TNAERR
                    ' column, while SYOHNNM comes from the product lookup above, so the two can
                    ' disagree.
                    Fields("ERR").Value = "商品なし"
                Case 2
                    Fields("ERR").Value = "店舗なし"
                Case Else
                    Fields("ERR").Value = "その他"
            End Select

            ' TANTO prints as plain digits, so 7 prints as "7" and 0 prints as "0".
            Fields("TANTO").Value = Format(.Item("TANTO"), "#####0")

        End With

        ' The index is advanced only after the row is fully copied, so the next call reads the
        ' following row.
        mintI = mintI + 1

        'バー設定
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)

        ' Setting EOF to False tells the engine this call delivered a record.
        eArgs.EOF = False

    End Sub


    ''' <summary>
    ''' Adds a table of contents entry per detail row and sets the alternating row color.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

        ' For a gintRbnFlag outside 1 to 4, no bookmark is added and detail rows get no table of
        ' contents entry, though the color banding below still runs. lblTENPOCD and lblTENPONM are
        ' store header controls, and the text they hold when this detail formats supplies the
        ' first level.
        Select Case gintRbnFlag
            Case 1
                ' The backslashes split the bookmark into levels: store, then grouping value, then
                ' count date, then slip number. "計" is removed from the subtotal title so it reads
                ' as a key name rather than a total.
                Detail.AddBookmark("(店舗：" & Me.lblTENPOCD.Text & ")" & Me.lblTENPONM.Text & "\(" & Replace(Me.lblSUB_TOTAL.Text, "計", "") & Me.lblTANA.Text & ")\(棚卸日付：" & Me.lblSDATE.Text & ")\(伝票番号：" & Me.lblDENP.Text & ")")

            ' Cases 2 to 4 differ only in the grouping label (lblBUMON, lblMaker or lblHTNO),
            ' which matches the column FetchData puts in SUB for the same flag. For example, take
            ' flag 2 with footer title "部門:", store 12 named A and BUMON 5. The first two levels
            ' then read "(店舗：12)A" and "(部門:5)".
            Case 2
                Detail.AddBookmark("(店舗：" & Me.lblTENPOCD.Text & ")" & Me.lblTENPONM.Text & "\(" & Replace(Me.lblSUB_TOTAL.Text, "計", "") & Me.lblBUMON.Text & ")\(棚卸日付：" & Me.lblSDATE.Text & ")\(伝票番号：" & Me.lblDENP.Text & ")")

            Case 3
                Detail.AddBookmark("(店舗：" & Me.lblTENPOCD.Text & ")" & Me.lblTENPONM.Text & "\(" & Replace(Me.lblSUB_TOTAL.Text, "計", "") & Me.lblMaker.Text & ")\(棚卸日付：" & Me.lblSDATE.Text & ")\(伝票番号：" & Me.lblDENP.Text & ")")

            Case 4
                Detail.AddBookmark("(店舗：" & Me.lblTENPOCD.Text & ")" & Me.lblTENPONM.Text & "\(" & Replace(Me.lblSUB_TOTAL.Text, "計", "") & Me.lblHTNO.Text & ")\(棚卸日付：" & Me.lblSDATE.Text & ")\(伝票番号：" & Me.lblDENP.Text & ")")

        End Select

        ' The rows alternate White and WhiteSmoke. Because i is reset at each subtotal footer and
        ' in DataInitialize, every group starts with a White row.
        If i Mod (2) = 0 Then
            Me.Detail.BackColor = Color.White
        Else
            Me.Detail.BackColor = Color.WhiteSmoke
        End If

        ' Counting up after the color choice means a freshly reset i of 0 gives White to the
        ' group's first row. The next value, 1, gives WhiteSmoke to the second row, and so on.
        i = i + 1

    End Sub

    ''' <summary>
    ''' Handles Format of the subtotal footer section. This handler and DataInitialize are the only
    ''' places that write i back to its start value.
    ''' </summary>
    Private Sub GrpFDENP_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFDENP.Format

        ' Restarts the banding counter after each subtotal, so the next group's first row is
        ' White.
        i = 0

    End Sub

    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format

    End Sub


    ''' <summary>
    ''' Runs before DataInitialize, which reads mintDetailMax for the progress bar.
    ''' </summary>
    Public Sub New()
        ' gDBTableM must already hold its rows when the report is created, because the count is
        ' read right after the base constructor and before any report event.
        MyBase.New()

        ' The row count is fixed here. FetchData reads gDBTableM by index up to this count, so the
        ' table must not shrink before the report finishes.
        mintDetailMax = gDBTableM.Rows.Count

        'GroupHeader と GroupFooter の変数を Nothing に初期化します。
        PageHeader = Nothing
        ' The section fields are WithEvents. When InitializeReport assigns the loaded sections to
        ' them, the Handles clauses for Detail, GrpFDENP and PageHeader attach to those sections.
        GrpHTENPO = Nothing
        GrpHDENP = Nothing
        Detail = Nothing
        GrpFDENP = Nothing
        GrpFTENPO = Nothing
        PageFooter = Nothing

        'レポートパラメータは、連続する GroupHeader、GroupFooter
        'の FooterMarging、HeaderMarging、ForceNewPage などの
        'プロパティを設定することで、所定の動作が得られるよう設定してください。

        InitializeReport()
    End Sub
    ''' <summary>
    ''' The public PageHeader and the six private sections are bound by name in InitializeReport,
    ''' while the control fields after them are bound by position.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GrpHDENP As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents GrpFDENP As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    ''' <summary>
    ''' The control fields below stay Nothing until InitializeReport runs. The event handlers and
    ''' condition routines that use them all run after the constructor has called it.
    ''' </summary>
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Label19 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' lblTENPOCD and lblTENPONM sit in the store header, and their text is read for the first
    ''' bookmark level in Detail_Format.
    ''' </summary>
    Private lblTENPOCD As DataDynamics.ActiveReports.Label
    Private lblTENPONM As DataDynamics.ActiveReports.Label
    Private lblH1 As DataDynamics.ActiveReports.Label
    Private lblH2 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private lblH5 As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private lblH7 As DataDynamics.ActiveReports.Label
    Private lblH8 As DataDynamics.ActiveReports.Label
    Private lblH9 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lblH15 As DataDynamics.ActiveReports.Label
    Private lblH16 As DataDynamics.ActiveReports.Label
    Private lblH17 As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' The Kara, From and To labels form ten condition slots. Slot n uses lbln, lblnFrom, lblnKara
    ''' and lblnTo, and Sub検索条件設定 fills the slots by row index.
    ''' </summary>
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private lblH18 As DataDynamics.ActiveReports.Label
    Private lblSDATE As DataDynamics.ActiveReports.Label
    Private lblDENP As DataDynamics.ActiveReports.Label
    Private lblJAN As DataDynamics.ActiveReports.Label
    Private lblBUMON As DataDynamics.ActiveReports.Label
    Private lblSYOHNNM As DataDynamics.ActiveReports.Label
    Private lblKOSU As DataDynamics.ActiveReports.Label
    Private lblDKIN As DataDynamics.ActiveReports.Label
    Private lblDKEI As DataDynamics.ActiveReports.Label
    Private lblUKIN As DataDynamics.ActiveReports.Label
    Private lblUKEI As DataDynamics.ActiveReports.Label
    Private lblMT0707_SEQ As DataDynamics.ActiveReports.Label
    Private lblBUMONNM As DataDynamics.ActiveReports.Label
    Private lblGYO As DataDynamics.ActiveReports.Label
    Private lblLINE As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' lblTANA, lblHTNO and lblMaker, together with lblBUMON, supply the grouping value in the
    ''' bookmark for flags 1, 4, 3 and 2.
    ''' </summary>
    Private lblTANA As DataDynamics.ActiveReports.Label
    Private lblHTNO As DataDynamics.ActiveReports.Label
    Private lblTENPO As DataDynamics.ActiveReports.Label
    Private lblMaker As DataDynamics.ActiveReports.Label
    Private lblNOTE As DataDynamics.ActiveReports.Label
    Private lblERR As DataDynamics.ActiveReports.Label
    Private lblTANTO As DataDynamics.ActiveReports.Label
    Private Label As DataDynamics.ActiveReports.Label
    Private lblEOSCD As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Despite the lbl prefix, these subtotal controls are TextBoxes. DataInitialize sets the KOSU
    ''' box's OutputFormat and may hide the DKEI box.
    ''' </summary>
    Private lblSUM_SUB_KOSU As DataDynamics.ActiveReports.TextBox
    Private lblSUB_TOTAL As DataDynamics.ActiveReports.Label
    Private lblSUM_SUB_DKEI As DataDynamics.ActiveReports.TextBox
    Private lblSUM_SUB_UKEI As DataDynamics.ActiveReports.TextBox
    Private Line As DataDynamics.ActiveReports.Line
    Private lblSUB_CD As DataDynamics.ActiveReports.Label
    Private Label7 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' The grand total boxes in GrpFTENPO get the same format and visibility rules as the subtotal
    ''' boxes.
    ''' </summary>
    Private lblSUM_GRAND_KOSU As DataDynamics.ActiveReports.TextBox
    Private Label2 As DataDynamics.ActiveReports.Label
    Private lblSUM_GRAND_DKEI As DataDynamics.ActiveReports.TextBox
    Private lblSUM_GRAND_UKEI As DataDynamics.ActiveReports.TextBox
    Private Line2 As DataDynamics.ActiveReports.Line

    ''' <summary>
    ''' Loads the embedded layout and binds each section and control by name or index.
    ''' </summary>
    Public Sub InitializeReport()
        ' The resource name must match the embedded rpx, including the MT0709A namespace prefix.
        Me.LoadLayout(Me.GetType, "MT0709A.RptMT0709A_Out.rpx")
        ' Sections are looked up by their names in the rpx, so a section renamed there must be
        ' renamed here too.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHTENPO = CType(Me.Sections("GrpHTENPO"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHDENP = CType(Me.Sections("GrpHDENP"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFDENP = CType(Me.Sections("GrpFDENP"), DataDynamics.ActiveReports.GroupFooter)
        Me.GrpFTENPO = CType(Me.Sections("GrpFTENPO"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        ' The controls are taken by position within each section. Reordering controls in the
        ' layout shifts every index below and either breaks the casts or binds the wrong control.
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.txtPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        ' GrpHTENPO is bound from index 0 to 65, so its layout needs at least 66 controls in
        ' exactly this order. They hold the condition slots, the eighteen headings, the three
        ' radio lines and two lines.
        Me.Line1 = CType(Me.GrpHTENPO.Controls(0), DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.GrpHTENPO.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblTENPOCD = CType(Me.GrpHTENPO.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblTENPONM = CType(Me.GrpHTENPO.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblH1 = CType(Me.GrpHTENPO.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHTENPO.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHTENPO.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GrpHTENPO.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblH5 = CType(Me.GrpHTENPO.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHTENPO.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHTENPO.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblH8 = CType(Me.GrpHTENPO.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblH9 = CType(Me.GrpHTENPO.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHTENPO.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHTENPO.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHTENPO.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHTENPO.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHTENPO.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.GrpHTENPO.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.GrpHTENPO.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.GrpHTENPO.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHTENPO.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHTENPO.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHTENPO.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHTENPO.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHTENPO.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHTENPO.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHTENPO.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHTENPO.Controls(28), DataDynamics.ActiveReports.Label)
        ' The position order here is not the slot order: lbl4Kara comes before lbl3Kara, and
        ' lbl4From comes before lbl3To. Each field is tied to its control by index alone, not by
        ' its slot number.
        Me.lbl4Kara = CType(Me.GrpHTENPO.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHTENPO.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHTENPO.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHTENPO.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHTENPO.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHTENPO.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHTENPO.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHTENPO.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHTENPO.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHTENPO.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHTENPO.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHTENPO.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHTENPO.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHTENPO.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHTENPO.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHTENPO.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHTENPO.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHTENPO.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHTENPO.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHTENPO.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHTENPO.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHTENPO.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHTENPO.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHTENPO.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHTENPO.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHTENPO.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHTENPO.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHTENPO.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHTENPO.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHTENPO.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHTENPO.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHTENPO.Controls(60), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHTENPO.Controls(61), DataDynamics.ActiveReports.Line)
        Me.lbl11 = CType(Me.GrpHTENPO.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lbl12 = CType(Me.GrpHTENPO.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.GrpHTENPO.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GrpHTENPO.Controls(65), DataDynamics.ActiveReports.Label)
        ' Detail is bound from index 0 to 22, and the two footers from 0 to 6 and from 0 to 4. A
        ' control added to any section must come after these indexes, or every later binding
        ' moves.
        Me.lblSDATE = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblDENP = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblJAN = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblBUMON = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblSYOHNNM = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblKOSU = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblDKIN = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblDKEI = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblUKIN = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblUKEI = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblMT0707_SEQ = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblBUMONNM = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblGYO = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblLINE = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblTANA = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblHTNO = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblTENPO = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblMaker = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblNOTE = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblERR = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lblTANTO = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.Label)
        Me.Label = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lblEOSCD = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lblSUM_SUB_KOSU = CType(Me.GrpFDENP.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.lblSUB_TOTAL = CType(Me.GrpFDENP.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblSUM_SUB_DKEI = CType(Me.GrpFDENP.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.lblSUM_SUB_UKEI = CType(Me.GrpFDENP.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.Line = CType(Me.GrpFDENP.Controls(4), DataDynamics.ActiveReports.Line)
        Me.lblSUB_CD = CType(Me.GrpFDENP.Controls(5), DataDynamics.ActiveReports.Label)
        Me.Label7 = CType(Me.GrpFDENP.Controls(6), DataDynamics.ActiveReports.Label)
        ' GrpFTENPO's five bound controls are three total boxes, one label and one line.
        Me.lblSUM_GRAND_KOSU = CType(Me.GrpFTENPO.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label2 = CType(Me.GrpFTENPO.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblSUM_GRAND_DKEI = CType(Me.GrpFTENPO.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.lblSUM_GRAND_UKEI = CType(Me.GrpFTENPO.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.Line2 = CType(Me.GrpFTENPO.Controls(4), DataDynamics.ActiveReports.Line)
    End Sub


    ''' <summary>
    ''' Builds the print condition block in the store header. Selected conditions are sorted by
    ''' their Y position on the print range form and placed into at most ten label slots. The radio
    ''' options go into lbl11 to lbl13 and the column titles into lblH1 to lblH18.
    ''' </summary>
    Private Sub sub検索条件設定処理()

        ' dtbTitle collects one row per printed condition. intMax starts at -1, so after Sub検索条件格納
        ' adds three rows it stands at 2, the last row index that Sub検索条件設定 fills.
        Dim dtbTitle As New DataTable
        Dim intMax As Integer
        Dim dtbSortTitle As DataTable
        ' DataView.Sort ignores the surrounding spaces. Without a direction, POSY sorts ascending,
        ' so conditions print in the order they appear down the form.
        Dim strSortKey As String = " POSY "

        'タイトル数分指定
        Call subdtbTitle_New_Set(dtbTitle)
        'タイトルテーブル作成
        intMax = -1
        ' intMax is passed ByRef and only grows by one per added row, so it ends equal to
        ' Rows.Count - 1. With no selected item it stays at -1 and no slot is filled.
        Call Sub検索条件格納(dtbTitle, intMax)

        'ソート
        With dtbTitle.DefaultView
            ' Setting Sort on DefaultView does not reorder Rows. The rows are copied in view order
            ' into a clone with the same columns, because Sub検索条件設定 reads Rows by index.
            dtbSortTitle = dtbTitle.Clone
            .Sort = strSortKey
            For Each dr As DataRowView In dtbTitle.DefaultView
                dtbSortTitle.ImportRow(dr.Row)
            Next
        End With
        ' The clone holds the same rows in POSY order, so intMax still matches its last index
        ' after the reference is swapped. Clearing first empties the unsorted table before it is
        ' dropped.
        dtbTitle.Clear()
        dtbTitle = dtbSortTitle

        'Max数設定
        Call Sub検索条件設定(dtbTitle, intMax)
        ' Once the slots are filled, the condition data lives only in the label texts.
        dtbTitle = Nothing

        'ラジオボックス項目
        With gudtラジオボックス項目Data(2)
            ' A type outside 1 to 8 leaves the label visible but with its layout text.
            If .mintFlag = 1 Then
                ' The text is the group box name, two spaces, then the name of the chosen option.
                ' For example, with type 3, group name G and option name O, lbl11 reads "G  O". A
                ' mintFlag other than 1 leaves lbl11 untouched.
                Me.lbl11.Visible = True
                Select Case gintRbn2_Type
                    Case 1
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                    Case 2
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                    Case 3
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                    Case 4
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                    Case 5
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm5
                    Case 6
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm6
                    Case 7
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm7
                    Case 8
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm8
                End Select
            End If
        End With

        With gudtラジオボックス項目Data(1)
            If .mintFlag = 1 Then
                ' The label numbers do not follow the element numbers. lbl11 takes element 2 with
                ' gintRbn2_Type, lbl12 takes element 1 with gintRbn1_Type, and lbl13 takes element
                ' 3 with gintRbn3_Type.
                Me.lbl12.Visible = True
                Select Case gintRbn1_Type
                    Case 1
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                    Case 2
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                    Case 3
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                    Case 4
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                    Case 5
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm5
                    Case 6
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm6
                    Case 7
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm7
                    Case 8
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm8
                End Select
            End If
        End With

        With gudtラジオボックス項目Data(3)
            If .mintFlag = 1 Then
                ' The same rule as the other two applies: only mintFlag 1 shows the label, and a
                ' type from 1 to 8 picks one of the eight option names.
                Me.lbl13.Visible = True
                Select Case gintRbn3_Type
                    Case 1
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                    Case 2
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                    Case 3
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                    Case 4
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                    Case 5
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm5
                    Case 6
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm6
                    Case 7
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm7
                    Case 8
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm8
                End Select
            End If
        End With

        '帳票ヘッダー項目
        With gudt帳票ヘッダー項目Data(1)
            ' Only the Text of the headings is set here. DataInitialize changes the position of
            ' lblH7 and the visibility of lblH11, lblH12 and lblH16, which are other properties,
            ' so those changes hold whichever runs first.
            Me.lblH1.Text = .mstrHeaderNm1
            Me.lblH2.Text = .mstrHeaderNm2
            Me.lblH3.Text = .mstrHeaderNm3
            Me.lblH4.Text = .mstrHeaderNm4
            Me.lblH5.Text = .mstrHeaderNm5
            Me.lblH6.Text = .mstrHeaderNm6
            Me.lblH7.Text = .mstrHeaderNm7
            Me.lblH8.Text = .mstrHeaderNm8
            Me.lblH9.Text = .mstrHeaderNm9
            Me.lblH10.Text = .mstrHeaderNm10
            Me.lblH11.Text = .mstrHeaderNm11
            Me.lblH12.Text = .mstrHeaderNm12
            Me.lblH13.Text = .mstrHeaderNm13
            Me.lblH14.Text = .mstrHeaderNm14
            Me.lblH15.Text = .mstrHeaderNm15
            Me.lblH16.Text = .mstrHeaderNm16
            Me.lblH17.Text = .mstrHeaderNm17
            Me.lblH18.Text = .mstrHeaderNm18
        End With

    End Sub

    ''' <summary>
    ''' Gives an empty table the five columns used for condition rows. Calling it again on the same
    ''' table would fail, because the columns would already exist.
    ''' </summary>
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)

        ' Clear only removes rows. The table passed in is new, so at this point it has neither
        ' rows nor columns.
        dtbtitle.Clear()
        dtbtitle.Columns.Add("NAME", GetType(System.String))        '項目名
        ' POSY is Int32, so the sort is numeric. Positions 30 and 120 sort as 30 then 120, whereas
        ' a string column would put "120" first.
        dtbtitle.Columns.Add("POSY", GetType(System.Int32))         'Y座標(ソート用)
        dtbtitle.Columns.Add("FROM", GetType(System.String))        '指定(自)
        dtbtitle.Columns.Add("To", GetType(System.String))          '指定(至)
        ' TOFLAG 1 means the condition has a To value and prints the separator and To label. The
        ' default 0 prints the From value only.
        dtbtitle.Columns.Add("TOFLAG", GetType(System.Int32))         'Fromだけの場合、0 : Fromと至がある場合、1

        ' The defaults keep a row's unset text columns as empty strings rather than DBNull, so
        ' assigning them to label Text works when a branch skips To.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Adds one row per print range item that is selected on gFrmプリント範囲, and adds 1 to intJ per
    ''' added row. Items 24 to 26 and 28 have no branch and are never added.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)

        Dim dtrwTable As DataRow
        Dim intI As Integer


        ' Items are visited in index order from 1 to 28, and each added row lands at the end, so
        ' before sorting the table is in item order. The later POSY sort decides the print order.
        For intI = 1 To 28
            With gFrmプリント範囲
                Select Case intI
                    Case 1  '店舗
                        '店舗項目がプリント設定されている時
                        If (.gudt項目Data(intI).mintFlag = 1) Or (gintIni処理店舗 <> 99999) Then
                            ' intJ is raised before the row is built. This keeps it equal to the
                            ' number of rows added minus one, the value Sub検索条件設定 uses as its last
                            ' index.
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            ' POSY copies the item's Y position from the form data, and it is the
                            ' only key the later sort uses.
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            ' Asterisks are stripped from the item name, so a name written as
                            ' "*店舗" prints as "店舗".
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            ' The From text is copied from the form's text box as typed, with no
                            ' trimming or formatting.
                            dtrwTable("FROM") = gFrmプリント範囲.txt店舗From.Text

                            'gintIni処理店舗が可変なら表示する
                            If gintIni処理店舗 = 99999 Then
                                ' "TO" resolves to the "To" column, because DataTable column
                                ' lookup ignores case when the name is unique.
                                dtrwTable("TO") = gFrmプリント範囲.txt店舗To.Text
                                ' TOFLAG takes the item's mintToTxtFlag only in this branch. With
                                ' any other gintIni処理店舗, the default of 0 stands.
                                dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            End If

                            dtbTitle.Rows.Add(dtrwTable)
                        End If
                        '2013.11.11  メーカー選択項目追加 start ++++++++++++++++++++++++
                        '自由選択の時
                        If (.gudt項目Data(intI).mintFlag = 10) Or (.gudt項目Data(intI).mintFlag = 11) Then
                            intJ = intJ + 1
                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            ' For a free selection, the row shows the fixed text "自由選択" with no To
                            ' part.
                            dtrwTable("FROM") = "自由選択"
                            dtrwTable("TO") = ""
                            dtrwTable("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrwTable)
                        End If
                        '2013.11.11  メーカー選択項目追加 end   ++++++++++++++++++++++++

                        '2014.02.27  年月選択項目追加 start +++++++++++++++++++++++++++++++++++
                    Case 2  '年月
                        '年月項目が表示されている時
                        If gFrmプリント範囲.lbl年月.Visible = True Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrwTable("FROM") = gFrmプリント範囲.txt年月From.Text

                            dtrwTable("TO") = gFrmプリント範囲.txt年月To.Text
                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If
                        '2014.02.27  年月選択項目追加 end +++++++++++++++++++++++++++++++++++

                    Case 3  '売上(仕入)日
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' The date's To value and TOFLAG are only taken when the To box is
                            ' visible. Otherwise TOFLAG stays 0 and only the From date prints.
                            If gFrmプリント範囲.txt日付To.Visible = True Then
                                dtrwTable("TO") = gFrmプリント範囲.txt日付To.Text

                                dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            End If

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 4  '大分類
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            ' From item 4 onward, each row copies both From and To. Whether the To
                            ' part prints depends only on the item's mintToTxtFlag, which is
                            ' copied into TOFLAG.
                            dtrwTable("FROM") = gFrmプリント範囲.txt大分類From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt大分類To.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 5  '分類
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txt分類From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt分類To.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 6  '部門
                        '2013.09.10  部門選択機能追加 ++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If (.gudt項目Data(intI).mintFlag = 1) Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txt部門From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt部門To.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)


                            '自由選択の時
                        ElseIf (.gudt項目Data(intI).mintFlag = 10) Or (.gudt項目Data(intI).mintFlag = 11) Then
                            intJ = intJ + 1
                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrwTable("FROM") = "自由選択"
                            dtrwTable("TO") = ""
                            dtrwTable("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrwTable)
                        End If
                        '2013.09.10  部門選択機能追加 ----------------------------------------------------------------------------

                    Case 7  '仕入先
                        '2013.09.02  仕入先選択機能追加 ++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If (.gudt項目Data(intI).mintFlag = 1) Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt仕入先To.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)


                            '自由選択の時
                        ElseIf (.gudt項目Data(intI).mintFlag = 10) Or (.gudt項目Data(intI).mintFlag = 11) Then
                            intJ = intJ + 1
                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrwTable("FROM") = "自由選択"
                            dtrwTable("TO") = ""
                            dtrwTable("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrwTable)
                        End If
                        '2013.09.02  仕入先選択機能追加 ----------------------------------------------------------------------------

                    Case 8  'メーカー
                        '2013.09.05  メーカー選択機能追加 ++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If (.gudt項目Data(intI).mintFlag = 1) Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            dtrwTable("TO") = gFrmプリント範囲.txtメーカーTo.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)


                            '自由選択の時
                        ElseIf (.gudt項目Data(intI).mintFlag = 10) Or (.gudt項目Data(intI).mintFlag = 11) Then
                            intJ = intJ + 1
                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrwTable("FROM") = "自由選択"
                            dtrwTable("TO") = ""
                            dtrwTable("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrwTable)
                        End If
                        '2013.09.05  メーカー選択機能追加 ----------------------------------------------------------------------------

                    Case 9  '商品
                        ' Items 9 to 18 follow the plain pattern: only flag 1 adds a row, and each
                        ' item has its own pair of From and To boxes on the form.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txt商品From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt商品To.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 10 '得意先
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txt得意先From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt得意先To.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 11 '担当者
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txt担当者From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt担当者To.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 12 'クラス
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            dtrwTable("TO") = gFrmプリント範囲.txtクラスTo.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 13 '委託
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txt委託From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt委託To.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 14 'レポート
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            dtrwTable("TO") = gFrmプリント範囲.txtレポートTo.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 15 'レジ
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            dtrwTable("TO") = gFrmプリント範囲.txtレジTo.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 16 '品番
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txt品番From.Text
                            ' VB resolves identifiers without regard to case, so txt品番to refers to
                            ' the form's control whatever casing its declaration uses.
                            dtrwTable("TO") = gFrmプリント範囲.txt品番to.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 17 'カラー
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            dtrwTable("TO") = gFrmプリント範囲.txtカラーTo.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 18 'サイズ
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1

                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            dtrwTable("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            dtrwTable("TO") = gFrmプリント範囲.txtサイズTo.Text

                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 19 '季節
                        '2013.09.24  季節選択機能追加 ++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrwTable("FROM") = gFrmプリント範囲.txt季節From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt季節To.Text
                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrwTable)
                            '自由選択の時
                        ElseIf (.gudt項目Data(intI).mintFlag = 10) Or (.gudt項目Data(intI).mintFlag = 11) Then
                            intJ = intJ + 1
                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrwTable("FROM") = "自由選択"
                            dtrwTable("TO") = ""
                            dtrwTable("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrwTable)
                        End If
                        '2013.09.24  季節選択機能追加 ----------------------------------------------------------------------------

                    Case 20 '年月日
                        ' Items 20 to 23 each read their own From and To date boxes, and a flag
                        ' other than 1 adds no row.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrwTable("FROM") = gFrmプリント範囲.txt年月日From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt年月日To.Text
                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 21 '年月日２
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrwTable("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt年月日２To.Text
                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 22 '年月日３
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrwTable("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt年月日３To.Text
                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    Case 23 '年月日４
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrwTable("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt年月日４To.Text
                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                    ' For this item, FROM and TO come from txt店舗１From and txt店舗１To.
                    Case 27 'データ作成日
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrwTable = dtbTitle.NewRow()
                            dtrwTable("POSY") = .gudt項目Data(intI).mintPosY
                            dtrwTable("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrwTable("FROM") = gFrmプリント範囲.txt店舗１From.Text
                            dtrwTable("TO") = gFrmプリント範囲.txt店舗１To.Text
                            dtrwTable("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrwTable)
                        End If

                End Select
            End With
        Next intI

    End Sub

    ''' <summary>
    ''' Copies rows 0 through intmax of the sorted table into the numbered label slots. There are
    ''' only ten slots, so rows after index 9 are not printed. With intmax at -1 nothing is shown.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)

        Dim intI As Integer
        Dim dtrwField As DataRow

        ' intmax comes in by value as the row count minus one, so the loop runs once per row of
        ' the sorted table.
        For intI = 0 To intmax
            ' Rows(intI) indexes the sorted copy, so slot 0 takes the smallest POSY. For example,
            ' three rows with POSY 40, 10 and 25 fill slots 0, 1 and 2 with the items at 10, 25
            ' and 40.
            dtrwField = dtbTitle.Rows(intI)
            Select Case intI
                Case 0
                    ' TOFLAG 1 shows the separator label and the To label. Otherwise only the name
                    ' and From value of the slot are made visible, and the others keep the
                    ' layout's visibility.
                    If CInt(dtrwField("TOFLAG")) = 1 Then
                        Me.lbl1Kara.Visible = True
                        Me.lbl1To.Visible = True
                        ' The row value is an Object and is converted to String on assignment,
                        ' which Option Strict Off allows.
                        Me.lbl1To.Text = dtrwField("TO")
                    End If
                    ' Slots whose index is past intmax are never visited, so all four of their
                    ' labels keep the layout's visibility and text.
                    Me.lbl1.Visible = True
                    Me.lbl1From.Visible = True
                    Me.lbl1.Text = dtrwField("NAME")
                    Me.lbl1From.Text = dtrwField("FROM")
                Case 1
                    If CInt(dtrwField("TOFLAG")) = 1 Then
                        Me.lbl2Kara.Visible = True
                        Me.lbl2To.Visible = True
                        Me.lbl2To.Text = dtrwField("TO")
                    End If
                    Me.lbl2.Visible = True
                    Me.lbl2From.Visible = True
                    Me.lbl2.Text = dtrwField("NAME")
                    Me.lbl2From.Text = dtrwField("FROM")
                ' Slots 3 to 10 repeat the first slot's steps with their own four labels; only the
                ' control names change.
                Case 2
                    If CInt(dtrwField("TOFLAG")) = 1 Then
                        Me.lbl3Kara.Visible = True
                        Me.lbl3To.Visible = True
                        Me.lbl3To.Text = dtrwField("TO")
                    End If
                    Me.lbl3.Visible = True
                    Me.lbl3From.Visible = True
                    Me.lbl3.Text = dtrwField("NAME")
                    Me.lbl3From.Text = dtrwField("FROM")
                Case 3
                    If CInt(dtrwField("TOFLAG")) = 1 Then
                        Me.lbl4Kara.Visible = True
                        Me.lbl4To.Visible = True
                        Me.lbl4To.Text = dtrwField("TO")
                    End If
                    Me.lbl4.Visible = True
                    Me.lbl4From.Visible = True
                    Me.lbl4.Text = dtrwField("NAME")
                    Me.lbl4From.Text = dtrwField("FROM")
                Case 4
                    If CInt(dtrwField("TOFLAG")) = 1 Then
                        Me.lbl5Kara.Visible = True
                        Me.lbl5To.Visible = True
                        Me.lbl5To.Text = dtrwField("TO")
                    End If
                    Me.lbl5.Visible = True
                    Me.lbl5From.Visible = True
                    Me.lbl5.Text = dtrwField("NAME")
                    Me.lbl5From.Text = dtrwField("FROM")
                Case 5
                    If CInt(dtrwField("TOFLAG")) = 1 Then
                        Me.lbl6Kara.Visible = True
                        Me.lbl6To.Visible = True
                        Me.lbl6To.Text = dtrwField("TO")
                    End If
                    Me.lbl6.Visible = True
                    Me.lbl6From.Visible = True
                    Me.lbl6.Text = dtrwField("NAME")
                    Me.lbl6From.Text = dtrwField("FROM")
                ' Slots 7 to 10 are set the same way, and all ten slots are controls of GrpHTENPO.
                Case 6
                    If CInt(dtrwField("TOFLAG")) = 1 Then
                        Me.lbl7Kara.Visible = True
                        Me.lbl7To.Visible = True
                        Me.lbl7To.Text = dtrwField("TO")
                    End If
                    Me.lbl7.Visible = True
                    Me.lbl7From.Visible = True
                    Me.lbl7.Text = dtrwField("NAME")
                    Me.lbl7From.Text = dtrwField("FROM")

                Case 7
                    If CInt(dtrwField("TOFLAG")) = 1 Then
                        Me.lbl8Kara.Visible = True
                        Me.lbl8To.Visible = True
                        Me.lbl8To.Text = dtrwField("TO")
                    End If
                    Me.lbl8.Visible = True
                    Me.lbl8From.Visible = True
                    Me.lbl8.Text = dtrwField("NAME")
                    Me.lbl8From.Text = dtrwField("FROM")

                Case 8
                    If CInt(dtrwField("TOFLAG")) = 1 Then
                        Me.lbl9Kara.Visible = True
                        Me.lbl9To.Visible = True
                        Me.lbl9To.Text = dtrwField("TO")
                    End If
                    Me.lbl9.Visible = True
                    Me.lbl9From.Visible = True
                    Me.lbl9.Text = dtrwField("NAME")
                    Me.lbl9From.Text = dtrwField("FROM")

                ' Index 9 is the last slot. With twelve rows the loop still runs to 11, but
                ' indexes 10 and 11 match no Case and print nothing.
                Case 9
                    If CInt(dtrwField("TOFLAG")) = 1 Then
                        Me.lbl10Kara.Visible = True
                        Me.lbl10To.Visible = True
                        Me.lbl10To.Text = dtrwField("TO")
                    End If
                    Me.lbl10.Visible = True
                    Me.lbl10From.Visible = True
                    Me.lbl10.Text = dtrwField("NAME")
                    Me.lbl10From.Text = dtrwField("FROM")

            End Select
        Next intI

    End Sub

End Class
