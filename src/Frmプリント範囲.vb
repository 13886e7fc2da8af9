''' <summary>
''' プリント範囲：条件（店舗・日付・部門・メーカー・棚番・HT番号）と小計を指定して印刷する
''' </summary>
Public Class Frmプリント範囲
    Inherits Form

    ''' <summary>
    ''' Indexed by the item number passed to subRow (1 store, 3 date, 6 department, 8 maker, 13
    ''' shelf, 14 HT number). The other slots of 0 to 28 keep their default values, so their
    ''' mintFlag stays 0.
    ''' </summary>
    Public gudt項目Data(28) As udt項目

    '条件行の見出し（帳票の小計タイトルにも使う）
    Public lbl委託 As New Label
    Public lbl部門 As New Label
    Public lblメーカー As New Label
    Public lblレポート As New Label
    Public lbl年月 As New Label With {.Visible = False}

    '条件行の自～至（MT0709A で表示するのは店舗・日付・部門・メーカー・委託・レポート）
    Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To, txt大分類From, txt大分類To,
           txt分類From, txt分類To, txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo,
           txt商品From, txt商品To, txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo,
           txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo, txt品番From, txt品番to,
           txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo, txt季節From, txt季節To, txt年月日From, txt年月日To,
           txt年月日２From, txt年月日２To, txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To, txt店舗１From, txt店舗１To As New TextBox

    Private grb小計 As New GroupBox With {.Text = "小計"}
    Private WithEvents btnPrint As New Button With {.Name = "btnPrint", .Text = "印刷"}
    ''' <summary>
    ''' Counts the condition rows placed so far. Each row takes 30 pixels from y = 15, so after the
    ''' six rows it is 6, the group box lands at 15 + 6 * 30 = 195 and the print button at 75 + 180
    ''' = 255.
    ''' </summary>
    Private mintRow As Integer

    Public Sub New()
        Text = gHeaderTitle
        ClientSize = New Size(420, 320)

        ' Rows stack in call order, so this sequence fixes their order on screen. The first
        ' argument is only the index into gudt項目Data, not a screen position.
        subRow(1, New Label, "店舗", txt店舗From, txt店舗To)
        subRow(3, New Label, "日付", txt日付From, txt日付To)
        subRow(6, lbl部門, "部門", txt部門From, txt部門To)
        subRow(8, lblメーカー, "メーカー", txtメーカーFrom, txtメーカーTo)
        subRow(13, lbl委託, "棚番", txt委託From, txt委託To)
        subRow(14, lblレポート, "HT番号", txtレポートFrom, txtレポートTo)

        '処理店舗が固定なら店舗は変えられない（至なし）
        If gintIni処理店舗 <> 99999 Then
            ' Setting Text here raises the TextChanged handler that subRow attached above, so the
            ' store row's mintFlag becomes 1 without any user input.
            txt店舗From.Text = CStr(gintIni処理店舗)
            txt店舗From.Enabled = False
            ' ListGetSyori then uses gintIni処理店舗 itself, so text left in the hidden To box never
            ' reaches the query.
            txt店舗To.Visible = False
        End If

        '小計
        With gudtラジオボックス項目Data(1)
            .mintFlag = 1
            .mstrGbxNm = grb小計.Text
            .mstrchkNm1 = "棚番"
            .mstrchkNm2 = "部門"
            .mstrchkNm3 = "メーカー"
            .mstrchkNm4 = "HT番号"
            ' Tags 1 to 4 follow the column order TANA, BUMON, MAKER, HTNO that ListGetSyori picks
            ' with Choose. The buttons sit at x = 10, 105, 200 and 295.
            For intI = 1 To 4
                Dim rdo As New RadioButton With {.Name = "rdo小計" & intI, .Tag = intI, .Checked = (intI = 1), .Bounds = New Rectangle(10 + (intI - 1) * 95, 20, 90, 20)}
                rdo.Text = Choose(intI, .mstrchkNm1, .mstrchkNm2, .mstrchkNm3, .mstrchkNm4)
                AddHandler rdo.CheckedChanged, AddressOf rdo小計_CheckedChanged
                grb小計.Controls.Add(rdo)
            Next
        End With
        ' The first button is checked before its handler is attached, so no event fires for it.
        ' This line sets the global to match; otherwise it would keep a value left by an earlier
        ' form.
        gintRbn1_Type = 1
        grb小計.Bounds = New Rectangle(15, 15 + mintRow * 30, 390, 50)
        btnPrint.Bounds = New Rectangle(305, 75 + mintRow * 30, 100, 28)

        gcntFP = New cntFP With {.Dock = DockStyle.Bottom}
        Controls.AddRange({grb小計, btnPrint, gcntFP})
    End Sub

    '条件行を置き、その行の項目データを入れる。自か至が入力されている間だけ条件ありにする
    Private Sub subRow(ByVal intNo As Integer, ByVal lbl As Label, ByVal strName As String, ByVal txtFrom As TextBox, ByVal txtTo As TextBox)
        Dim intY As Integer = 15 + mintRow * 30
        mintRow += 1
        lbl.Text = strName
        lbl.Bounds = New Rectangle(15, intY + 3, 80, 20)
        txtFrom.Bounds = New Rectangle(100, intY, 130, 20)
        txtTo.Bounds = New Rectangle(270, intY, 130, 20)
        Controls.AddRange({lbl, txtFrom, New Label With {.Text = "～", .Bounds = New Rectangle(240, intY + 3, 25, 20)}, txtTo})
        With gudt項目Data(intNo)
            .mintPosY = intY
            .mstrName = strName
            .mintToTxtFlag = 1
        End With
        ' The lambda captures this row's index and boxes. The flag is 1 while either box holds
        ' text and 0 once both are empty, and it changes only when the text changes.
        Dim subFlag As EventHandler = Sub() gudt項目Data(intNo).mintFlag = If(txtFrom.Text & txtTo.Text = "", 0, 1)
        AddHandler txtFrom.TextChanged, subFlag
        AddHandler txtTo.TextChanged, subFlag
    End Sub

    Private Sub rdo小計_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Only the button that becomes checked writes the global and the unchecked one's event is
        ' ignored, so each switch writes once, with a Tag value of 1 to 4.
        If CType(sender, RadioButton).Checked Then gintRbn1_Type = CInt(CType(sender, RadioButton).Tag)
    End Sub

    '印刷：データ取得、帳票作成、プレビュー
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        Dim rpt As RptMT0709A_Out
        Dim frmPreview As New Form With {.Text = gHeaderTitle, .Size = New Size(1000, 700)}

        ' This must run before the report does, because it fills gDBTableM, the column titles and
        ' the print log SEQ. Each click adds a print log row and opens a separate, non-modal
        ' preview window.
        Call ListGetSyori()
        rpt = New RptMT0709A_Out
        rpt.Run()
        frmPreview.Controls.Add(New DataDynamics.ActiveReports.Viewer.Viewer With {.Dock = DockStyle.Fill, .Document = rpt.Document})
        frmPreview.Show()
    End Sub

End Class
