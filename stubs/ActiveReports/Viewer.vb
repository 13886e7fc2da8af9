' ActiveReports エンジンのスタンドイン（代替品）：プレビュー。目次(しおり)の木と、選んだページの文字だけを表示する。
Imports DOC = DataDynamics.ActiveReports.Document

Namespace Viewer

    Public Class Viewer
        Inherits UserControl

        Private WithEvents trvToc As New TreeView With {.Dock = DockStyle.Left, .Width = 360}
        Private txtPage As New System.Windows.Forms.TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False}
        Private mdoc As DOC.Document

        Public Sub New()
            Controls.Add(txtPage)
            Controls.Add(trvToc)
        End Sub

        ''' <summary>表示する印刷結果。目次を "\" で階層に分けて木にし、1頁目を表示する</summary>
        Public Property Document As DOC.Document
            Get
                Return mdoc
            End Get
            Set(ByVal value As DOC.Document)
                mdoc = value
                trvToc.Nodes.Clear()
                For Each bmk In mdoc.Bookmarks
                    Dim nds = trvToc.Nodes
                    For Each strLevel In bmk.Text.Split("\"c)
                        Dim nod = nds.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = strLevel)
                        If nod Is Nothing Then
                            nod = nds.Add(strLevel)
                            nod.Tag = bmk.Page
                        End If
                        nds = nod.Nodes
                    Next
                Next
                subPage(1)
            End Set
        End Property

        Private Sub trvToc_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles trvToc.AfterSelect
            subPage(CInt(e.Node.Tag))
        End Sub

        '指定ページの印字文字を行ごとに表示
        Private Sub subPage(ByVal intPage As Integer)
            If intPage < 1 OrElse intPage > mdoc.Pages.Count Then
                txtPage.Text = ""
                Return
            End If
            ' Shows a page as plain text, one line per section, unlike the ActiveReports viewer,
            ' which renders the page's drawn layout.
            txtPage.Text = String.Join(vbCrLf, mdoc.Pages(intPage - 1).Select(Function(s) String.Join("  ", s.Controls.Values.Where(Function(t) t <> ""))))
        End Sub
    End Class

End Namespace
