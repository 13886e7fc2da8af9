''' <summary>
''' 進捗バー
''' </summary>
Public Class cntFP
    Inherits UserControl

    Public mcntFPintPbar(1) As Integer      '0:最大値 1:現在値

    Private pbrFP As New ProgressBar With {.Dock = DockStyle.Fill}
    Private lblFP As New Label With {.Dock = DockStyle.Right, .Width = 100, .TextAlign = ContentAlignment.MiddleRight}

    Public Sub New()
        Controls.Add(pbrFP)
        Controls.Add(lblFP)
        Height = 22
    End Sub

    '現在値／最大値を表示
    Public Sub cntsubFP_Disp(ByVal intKbn As Integer)
        ' Maximum is set before Value because ProgressBar throws ArgumentOutOfRangeException when
        ' Value lies outside Minimum to Maximum. Refresh repaints at once, so the bar updates
        ' inside a busy loop.
        pbrFP.Maximum = mcntFPintPbar(0)
        pbrFP.Value = mcntFPintPbar(1)
        lblFP.Text = mcntFPintPbar(1) & " / " & mcntFPintPbar(0)
        Refresh()
    End Sub

End Class
