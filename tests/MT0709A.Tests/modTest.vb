Imports MT0709A

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' テスト共通：プログラムと同じ起動処理の後、プリント範囲画面を表示して入力し、印刷ボタンを押す
''' </summary>
Public Module modTest

    '画面で入力して印刷し、開いたプレビューの印刷結果を返す
    Public Function fncPrint(Optional ByVal subInput As Action(Of Frmプリント範囲) = Nothing) As Document
        Dim frmPreview As Form
        Dim doc As Document
        ' The shared form is reused by every call, and hiding it afterwards lets the next test
        ' show it again.
        gFrmプリント範囲.Show()
        ' The callback sets conditions on the form before printing; without it, the form's current
        ' values are used.
        If subInput IsNot Nothing Then subInput(gFrmプリント範囲)
        CType(gFrmプリント範囲.Controls.Find("btnPrint", True)(0), Button).PerformClick()
        ' The preview is taken as the most recently opened form, which holds only while tests run
        ' one at a time.
        frmPreview = Application.OpenForms.Cast(Of Form).Last
        ' The viewer must be the preview's first control, and its Document is taken before the
        ' form is closed.
        doc = CType(frmPreview.Controls(0), DataDynamics.ActiveReports.Viewer.Viewer).Document
        frmPreview.Close()
        gFrmプリント範囲.Hide()
        Return doc
    End Function

    '印字されたセクション（名前で、全頁）
    Public Function fncSections(ByVal doc As Document, ByVal strName As String) As List(Of PrintedSection)
        ' Pages are flattened in print order, so results list sections from page 1 onward.
        Return doc.Pages.SelectMany(Function(p) p).Where(Function(s) s.Name = strName).ToList
    End Function

    '印字されたセクションのある項目の文字（順に）
    Public Function fncTexts(ByVal doc As Document, ByVal strSection As String, ByVal strControl As String) As String()
        Return fncSections(doc, strSection).Select(Function(s) s.Controls(strControl)).ToArray
    End Function

    '条件行の自～至を入れる（txt + 項目名 + From/To）
    Public Sub subInput(ByVal frm As Frmプリント範囲, ByVal strItem As String, ByVal strFrom As String, ByVal strTo As String)
        ' The field name is built from the item, e.g. 店舗 gives txt店舗From and txt店舗To, and each
        ' field is read by reflection.
        CType(GetType(Frmプリント範囲).GetField("txt" & strItem & "From").GetValue(frm), TextBox).Text = strFrom
        CType(GetType(Frmプリント範囲).GetField("txt" & strItem & "To").GetValue(frm), TextBox).Text = strTo
    End Sub

End Module
