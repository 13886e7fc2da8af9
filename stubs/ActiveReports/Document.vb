' ActiveReports エンジンのスタンドイン（代替品）：印刷結果の記録。ページごとに印字されたセクションと目次だけを持つ。

Namespace Document

    ''' <summary>印刷結果：ページ（印字セクションの並び）と目次</summary>
    Public Class Document
        ''' <summary>
        ''' Pages keep only section names, colors and visible text here; ActiveReports pages hold
        ''' drawn output instead.
        ''' </summary>
        Public ReadOnly Property Pages As New List(Of List(Of PrintedSection))
        Public ReadOnly Property Bookmarks As New List(Of Bookmark)
    End Class

    ''' <summary>印字された1セクション：名前、背景色、表示コントロールの名前と文字</summary>
    Public Class PrintedSection
        Public ReadOnly Property Name As String
        Public ReadOnly Property BackColor As Color
        Public ReadOnly Property Controls As New Dictionary(Of String, String)

        Friend Sub New(ByVal sec As Section)
            Name = sec.Name
            BackColor = sec.BackColor
            For Each ctl In sec.Controls.Where(Function(c) c.Visible)
                Controls(ctl.Name) = ctl.Text
            Next
        End Sub
    End Class

    ''' <summary>目次の1項目（"\" で階層を区切る）と、そのページ</summary>
    Public Class Bookmark
        Public ReadOnly Property Text As String
        Public ReadOnly Property Page As Integer

        Friend Sub New(ByVal strText As String, ByVal intPage As Integer)
            Text = strText
            Page = intPage
        End Sub
    End Class

End Namespace
