' Copies a fixed set of chart-wide display settings (style, lighting, legend visibility, border
' and grid, title visibility) from one chart block to another.
Imports Nevron.NChart

#Region " Public Class BlockUtil "
'***********************BlockUtil***********************************
Public Class BlockUtil

    Public Sub CopyBlockCommonProps(ByRef fromBlock As ChartBlock, ByRef toBlock As ChartBlock)

        ' Passing the same block as both arguments returns at once without touching it.
        If fromBlock Is toBlock Then Exit Sub


        toBlock.ChartStyle = fromBlock.ChartStyle

        toBlock.LightScheme = fromBlock.LightScheme

        toBlock.Legend.Visible = fromBlock.Legend.Visible

        toBlock.Legend.BorderWidth = fromBlock.Legend.BorderWidth

        toBlock.Legend.GridVisible = fromBlock.Legend.GridVisible

        toBlock.Legend.GridLineColor = fromBlock.Legend.GridLineColor

        toBlock.Title.Visible = fromBlock.Title.Visible

    End Sub

End Class
'**************************END BlockUtil****************************
#End Region
