' ActiveReports エンジンのスタンドイン（代替品）：レポート上のコントロール。描画はせず、位置と文字を持つだけ。

''' <summary>集計の累計範囲</summary>
Public Enum SummaryRunning
    ''' <summary>
    ''' This enum has no Group member, which ActiveReports' SummaryRunning also offers.
    ''' </summary>
    None
    All
End Enum

''' <summary>集計の種類（SubTotal：グループ小計、PageCount：頁番号）</summary>
Public Enum SummaryType
    None
    SubTotal
    PageCount
End Enum

''' <summary>コントロール共通（単位はインチ）</summary>
Public MustInherit Class ARControl
    Public Property Name As String = ""
    Public Property Left As Single
    Public Property Top As Single
    Public Property Width As Single
    Public Property Height As Single
    Public Property Visible As Boolean = True
    Public Property Text As String = ""
    Public Property DataField As String = ""
End Class

Public Class Label
    Inherits ARControl
End Class

Public Class Line
    Inherits ARControl
End Class

Public Class TextBox
    Inherits ARControl
    Public Property OutputFormat As String = ""
    Public Property SummaryType As SummaryType
    Public Property SummaryGroup As String = ""
    Public Property SummaryRunning As SummaryRunning

    Friend mdblSum As Double        '小計の累計
End Class
