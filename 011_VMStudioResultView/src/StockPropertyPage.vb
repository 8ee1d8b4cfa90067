' A user control that edits the stock-chart style held in the StockSetting passed to the
' constructor. FillData copies the setting's values into the controls, and
' WriteParamsToLayerSetting copies the control values back into that same setting, so edits reach
' it only when the latter is called. Event handlers keep the width track bar and text box in step,
' clamp typed widths to 0–100, enable the open and close checkboxes only for non-bar types, and
' show the chosen colors as swatches.
Option Explicit On

Public Class StockPropertyPage
    Inherits System.Windows.Forms.UserControl

#Region " Constructor "

    Public Sub New(ByVal layerSetting As StockSetting)
        MyBase.New()

        InitializeComponent()

        m_stockSetting = layerSetting

        ' This runs after InitializeComponent because StockTypeCombo is created there.
        Call initItems()
    End Sub

#End Region

    Dim m_stockSetting As StockSetting
    Const m_title As String = "スタイル"

    Public ReadOnly Property title() As String
        Get
            Return m_title
        End Get
    End Property

#Region "Methods"

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Adds the stock styles to StockTypeCombo.
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Private Sub initItems()
        StockTypeCombo.Items.Add("バー")
        StockTypeCombo.Items.Add("スティック")
    End Sub

    Public Function FillData() As Boolean
        ' Setting Text raises TextChanged, so the open and close checkbox enabling follows the
        ' loaded type.
        StockTypeCombo.Text = m_stockSetting.GetStockTypeStr(m_stockSetting.stockType)
        ' Setting Value raises ValueChanged, which copies the number into stockWidthText.
        stockWidthPercentTrack.Value = m_stockSetting.stockWidth
        upColorText.BackColor = m_stockSetting.stockUpColor
        ' The dialogs hold the working colors, so seeding them here means an untouched color is
        ' written back unchanged.
        upColorDialog.Color = m_stockSetting.stockUpColor
        downColorText.BackColor = m_stockSetting.stockDownColor
        downColorDialog.Color = m_stockSetting.stockDownColor
        highLowLineVisibleCheck.Checked = m_stockSetting.highLowLineVisible
        openValVisibleCheck.Checked = m_stockSetting.openValVisible
        closeValVisibleCheck.Checked = m_stockSetting.closeValVisible
        Return True
    End Function

    Overridable Function WriteParamsToLayerSetting() As Boolean
        ' The type is recovered from the combo text, the same form FillData put there with
        ' GetStockTypeStr.
        m_stockSetting.stockType = m_stockSetting.GetStockTypeEnum(StockTypeCombo.Text)
        m_stockSetting.stockWidth = stockWidthPercentTrack.Value
        m_stockSetting.stockUpColor = upColorDialog.Color
        m_stockSetting.stockDownColor = downColorDialog.Color
        m_stockSetting.highLowLineVisible = highLowLineVisibleCheck.Checked
        m_stockSetting.openValVisible = openValVisibleCheck.Checked
        ' The open and close flags are written even when their checkboxes are disabled.
        m_stockSetting.closeValVisible = closeValVisibleCheck.Checked
        Return True
    End Function
#End Region

#Region "Event Handlers"
    Private Sub StockTypeCombo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StockTypeCombo.TextChanged
        Dim str As String = StockTypeCombo.Text
        Dim enable As Boolean = False
        ' Bar disables the open and close checkboxes, and every other type enables them.
        If (m_stockSetting.GetStockTypeEnum(str) = StockType.Bar) Then
            enable = False
        Else
            enable = True
        End If

        openValVisibleCheck.Enabled = enable
        closeValVisibleCheck.Enabled = enable
    End Sub

    Private Sub stockWidthPercentTrack_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stockWidthPercentTrack.ValueChanged
        Dim str As String = stockWidthPercentTrack.Value.ToString
        stockWidthText.Text = str
    End Sub

    Private Sub stockWidthText_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stockWidthText.ValueChanged
        Dim text As String = stockWidthText.Text
        Dim value As Integer
        Try
            value = Convert.ToInt32(text)
        Catch
            MsgBox("入力データが正しくありません")
            stockWidthText.Text = stockWidthPercentTrack.Value.ToString
            value = stockWidthPercentTrack.Value.ToString
        End Try
        ' Out-of-range widths are clamped before reaching the track bar, e.g. 150 becomes 100 and
        ' -5 becomes 0.
        If value < 0 Then
            value = 0
        ElseIf 100 < value Then
            value = 100
        End If

        stockWidthPercentTrack.Value = value
    End Sub

    Private Sub upColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles upColorButton.Click
        upColorDialog.ShowDialog(Me.ParentForm)
        ' The swatch shows the dialog's color, and WriteParamsToLayerSetting later stores that
        ' color.
        upColorText.BackColor = upColorDialog.Color
    End Sub

    Private Sub downColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles downColorButton.Click
        downColorDialog.ShowDialog(Me.ParentForm)
        downColorText.BackColor = downColorDialog.Color
    End Sub
#End Region
End Class
