' ActiveReports エンジンのスタンドイン（代替品）：レポート本体。描画はせず、レポートのコードを動かして
' 印字されるはずのセクションと文字を Document に記録する。
Imports System.Globalization
Imports DOC = DataDynamics.ActiveReports.Document

''' <summary>レポートの基底クラス</summary>
Public Class ActiveReport
    Public Event DataInitialize As EventHandler
    Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

    ''' <summary>FetchData の引数。EOF を True のままにするとデータ終了</summary>
    Public Class FetchEventArgs
        Inherits EventArgs
        Public Property EOF As Boolean = True
    End Class

    ''' <summary>非連結フィールド</summary>
    Public Class Field
        Public Property Value As Object
    End Class

    ''' <summary>フィールドの集まり（名前で引く）</summary>
    Public Class FieldCollection
        Inherits Dictionary(Of String, Field)
        Public Overloads Sub Add(ByVal strName As String)
            Me(strName) = New Field
        End Sub
    End Class

    ''' <summary>セクションの集まり（名前で引く）</summary>
    Public Class SectionCollection
        Inherits List(Of Section)
        Default Public Overloads ReadOnly Property Item(ByVal strName As String) As Section
            Get
                Return Find(Function(s) s.Name = strName)
            End Get
        End Property
    End Class

    Public ReadOnly Property Fields As New FieldCollection
    Public ReadOnly Property Sections As New SectionCollection
    Public ReadOnly Property Document As DOC.Document
        Get
            Return mdoc
        End Get
    End Property
    Public Property PageHeight As Single = 11

    Private mdoc As DOC.Document                         '印刷結果
    Private mlstPage As List(Of DOC.PrintedSection)     '印字中のページ
    Private msngUsed As Single                           '印字中のページで使った高さ
    Private mintBody As Integer                          '印字中のページの本文セクション数

    ''' <summary>埋め込みリソースのレイアウト(rpx)からセクションとコントロールを作る</summary>
    Public Sub LoadLayout(ByVal typ As Type, ByVal strResource As String)
        Dim xdc As XDocument
        Using stm = typ.Assembly.GetManifestResourceStream(strResource)
            xdc = XDocument.Load(stm)
        End Using
        subSetProps(Me, xdc.Root)
        For Each xsec In xdc.Root.Elements("Section")
            Dim sec = CType(fncCreate(xsec), Section)
            sec.mrpt = Me
            For Each xctl In xsec.Elements("Control")
                sec.Controls.Add(CType(fncCreate(xctl), ARControl))
            Next
            Sections.Add(sec)
        Next
    End Sub

    '要素の Type の型を作り、属性を同名のプロパティに設定する
    Private Shared Function fncCreate(ByVal xel As XElement) As Object
        Dim obj = Activator.CreateInstance(GetType(Section).Assembly.GetType(GetType(Section).Namespace & "." & xel.@Type, True))
        subSetProps(obj, xel)
        Return obj
    End Function

    Private Shared Sub subSetProps(ByVal obj As Object, ByVal xel As XElement)
        For Each xat In xel.Attributes
            Dim prp = obj.GetType.GetProperty(xat.Name.LocalName)
            If prp Is Nothing OrElse Not prp.CanWrite Then Continue For
            If prp.PropertyType.IsEnum Then
                prp.SetValue(obj, [Enum].Parse(prp.PropertyType, xat.Value))
            Else
                prp.SetValue(obj, Convert.ChangeType(xat.Value, prp.PropertyType, CultureInfo.InvariantCulture))
            End If
        Next
    End Sub

    ''' <summary>
    ''' DataInitialize の後、EOF まで FetchData を呼ぶ。グループヘッダーの DataField の値が変わると、
    ''' 前のレコードの値で開いているフッターを内側から印字し、続けてヘッダーを印字してから明細を印字する。
    ''' </summary>
    Public Sub Run()
        Dim lstHead = Sections.OfType(Of GroupHeader).ToList
        Dim lstFoot = Sections.OfType(Of GroupFooter).Reverse.ToList     'lstFoot(k) が lstHead(k) を閉じる
        Dim lstSum = Sections.SelectMany(Function(s) s.Controls).OfType(Of TextBox).Where(Function(t) t.SummaryType = SummaryType.SubTotal).ToList
        Dim dicPrev As Dictionary(Of String, Object) = Nothing
        Dim dicCur As Dictionary(Of String, Object)
        Dim intLvl As Integer

        mdoc = New DOC.Document
        mlstPage = Nothing
        RaiseEvent DataInitialize(Me, EventArgs.Empty)
        Do
            Dim eArgs As New FetchEventArgs
            RaiseEvent FetchData(Me, eArgs)
            If eArgs.EOF Then Exit Do
            dicCur = Fields.ToDictionary(Function(f) f.Key, Function(f) f.Value.Value)
            intLvl = 0
            If dicPrev IsNot Nothing Then
                intLvl = lstHead.FindIndex(Function(h) Not Equals(dicPrev(h.DataField), dicCur(h.DataField)))
                If intLvl >= 0 Then subFooters(lstFoot, intLvl, dicPrev)
            End If
            If intLvl >= 0 Then subHeaders(lstHead, intLvl, dicCur, lstSum)
            For Each txt In lstSum
                If IsNumeric(dicCur(txt.DataField)) Then txt.mdblSum += CDbl(dicCur(txt.DataField))
            Next
            subPrint(Sections.OfType(Of Detail).First, dicCur)
            dicPrev = dicCur
        Loop
        'データなし：ヘッダーとフッターを一度だけ（集計は0）
        If dicPrev Is Nothing Then
            dicPrev = Fields.ToDictionary(Function(f) f.Key, Function(f) f.Value.Value)
            subHeaders(lstHead, 0, dicPrev, lstSum)
        End If
        subFooters(lstFoot, 0, dicPrev)
        subEndPage(dicPrev)

        '総頁数（PageCount で累計なし）は最後に埋める
        For Each txt In Sections.SelectMany(Function(s) s.Controls).OfType(Of TextBox).Where(Function(t) t.SummaryType = SummaryType.PageCount AndAlso t.SummaryRunning = SummaryRunning.None)
            For Each psec In Document.Pages.SelectMany(Function(p) p).Where(Function(s) s.Controls.ContainsKey(txt.Name))
                psec.Controls(txt.Name) = CStr(Document.Pages.Count)
            Next
        Next
    End Sub

    Private Sub subHeaders(ByVal lstHead As List(Of GroupHeader), ByVal intLvl As Integer, ByVal dicVal As Dictionary(Of String, Object), ByVal lstSum As List(Of TextBox))
        For Each hed In lstHead.Skip(intLvl)
            For Each txt In lstSum.Where(Function(t) t.SummaryGroup = hed.Name)
                ' SubTotal boxes tied to this group are zeroed here whatever their SummaryRunning
                ' is. ActiveReports instead keeps adding across groups when SummaryRunning is All.
                txt.mdblSum = 0
            Next
            subPrint(hed, dicVal)
        Next
    End Sub

    Private Sub subFooters(ByVal lstFoot As List(Of GroupFooter), ByVal intLvl As Integer, ByVal dicVal As Dictionary(Of String, Object))
        For intK = lstFoot.Count - 1 To intLvl Step -1
            subPrint(lstFoot(intK), dicVal)
        Next
    End Sub

    '連結コントロールに値を入れ、Format を発生させ、表示なら今のページに置く（入らなければ改頁）
    Private Sub subPrint(ByVal sec As Section, ByVal dicVal As Dictionary(Of String, Object))
        If Not (TypeOf sec Is PageHeader OrElse TypeOf sec Is PageFooter) Then
            Dim hed = TryCast(sec, GroupHeader)
            If mlstPage Is Nothing OrElse msngUsed + sec.Height > PageHeight - fncFooterHeight() OrElse
               (hed IsNot Nothing AndAlso hed.NewPage = NewPage.Before AndAlso mintBody > 0) Then
                subNewPage(dicVal)
            End If
            mintBody += 1
        End If
        For Each ctl In sec.Controls
            Dim txt = TryCast(ctl, TextBox)
            If txt IsNot Nothing AndAlso txt.SummaryType = SummaryType.SubTotal Then
                txt.Text = fncFormat(txt.mdblSum, txt.OutputFormat)
            ElseIf txt IsNot Nothing AndAlso txt.SummaryType = SummaryType.PageCount Then
                txt.Text = CStr(Document.Pages.Count)
            ElseIf ctl.DataField <> "" AndAlso dicVal.ContainsKey(ctl.DataField) Then
                ctl.Text = fncFormat(dicVal(ctl.DataField), If(txt Is Nothing, "", txt.OutputFormat))
            End If
        Next
        sec.subFormat()
        If sec.Visible Then
            mlstPage.Add(New DOC.PrintedSection(sec))
            msngUsed += sec.Height
        End If
    End Sub

    Private Sub subNewPage(ByVal dicVal As Dictionary(Of String, Object))
        If mlstPage IsNot Nothing Then subEndPage(dicVal)
        mlstPage = New List(Of DOC.PrintedSection)
        Document.Pages.Add(mlstPage)
        msngUsed = 0
        mintBody = 0
        Dim hed = Sections.OfType(Of PageHeader).FirstOrDefault
        If hed IsNot Nothing Then subPrint(hed, dicVal)
    End Sub

    Private Sub subEndPage(ByVal dicVal As Dictionary(Of String, Object))
        Dim fot = Sections.OfType(Of PageFooter).FirstOrDefault
        If fot IsNot Nothing Then subPrint(fot, dicVal)
    End Sub

    Private Function fncFooterHeight() As Single
        Dim fot = Sections.OfType(Of PageFooter).FirstOrDefault
        Return If(fot Is Nothing, 0, fot.Height)
    End Function

    '書式（数値のときだけ OutputFormat を当てる）
    Private Shared Function fncFormat(ByVal objVal As Object, ByVal strFmt As String) As String
        If objVal Is Nothing OrElse IsDBNull(objVal) Then Return ""
        If strFmt <> "" AndAlso IsNumeric(objVal) Then Return Format(CDbl(objVal), strFmt)
        Return CStr(objVal)
    End Function
End Class
