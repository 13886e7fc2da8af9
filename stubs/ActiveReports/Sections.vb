' ActiveReports エンジンのスタンドイン（代替品）：レポートのセクション。

''' <summary>改頁の指定</summary>
Public Enum NewPage
    ''' <summary>
    ''' This enum lacks After and BeforeAfter, which ActiveReports' NewPage also offers.
    ''' </summary>
    None
    Before
End Enum

''' <summary>セクション共通：コントロールを持ち、印字の直前に Format を発生させる</summary>
Public MustInherit Class Section
    Public Event Format As EventHandler

    Public Property Name As String = ""
    Public Property Height As Single
    Public Property Visible As Boolean = True
    Public Property BackColor As Color = Color.Transparent
    Public ReadOnly Property Controls As New List(Of ARControl)

    Friend mrpt As ActiveReport

    Friend Sub subFormat()
        RaiseEvent Format(Me, EventArgs.Empty)
    End Sub
End Class

Public Class PageHeader
    Inherits Section
End Class

Public Class PageFooter
    Inherits Section
End Class

Public Class GroupHeader
    Inherits Section
    Public Property DataField As String = ""
    Public Property NewPage As NewPage
End Class

Public Class GroupFooter
    Inherits Section
End Class

Public Class Detail
    Inherits Section

    '目次(しおり)を追加する。ページは今印字しているページ
    Public Sub AddBookmark(ByVal strText As String)
        mrpt.Document.Bookmarks.Add(New Document.Bookmark(strText, mrpt.Document.Pages.Count))
    End Sub
End Class
