' A modal form edits the settings of a Nevron NPrintManager and then prints with it. ShowDialog
' stores the manager, and InitParameter copies its printers, orientation, margins and quality
' options into the controls. When the form closes with any result other than Cancel,
' ApplyParameter writes the controls back to the manager and Print is called. Choosing a printer
' refills the paper size and source lists for that printer's index, so the manager has to be set
' before the controls are filled.
Imports Nevron.NChart
Imports System.Drawing.Printing
Imports System.IO

Public Class PrintImageDialog
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        InitIcon()
    End Sub

#End Region

    Private _manager As NPrintManager

    ''' <summary>
    ''' The icon is loaded from the application's startup folder only when the file exists;
    ''' otherwise the form keeps its default icon.
    ''' </summary>
    Private Sub InitIcon()
        Dim iconfile As String = Application.StartupPath + "\Viewer.ico"
        If File.Exists(iconfile) Then
            Me.Icon = New Drawing.Icon(iconfile)
        End If
    End Sub
    ''' <summary>
    ''' Replaces all items and selects the first one. The list needs at least one entry, and each
    ''' entry is read as a String.
    ''' </summary>
    Private Sub RegistToCombo(ByVal combo As ComboBox, ByVal list As IList)
        combo.Items.Clear()
        Dim item As String
        For Each item In list
            combo.Items.Add(item)
        Next
        combo.SelectedIndex = 0
    End Sub
    Private Sub InitParameter()
        'printer
        Dim printers As New ArrayList
        _manager.EnumerateInstalledPrinters(printers)
        ' Setting index 0 here raises ComboPrinter_SelectedIndexChanged, which fills the size and
        ' source lists for the first printer.
        RegistToCombo(Me.ComboPrinter, printers)

        'orientation
        Me.RegistToCombo(Me.ComboOrientation, New String() {"縦", "横"})
        ' Index 1 is 横 (landscape) and index 0 is 縦 (portrait), matching the order of the array
        ' above.
        If _manager.Landscape Then
            Me.ComboOrientation.SelectedIndex = 1
        Else
            Me.ComboOrientation.SelectedIndex = 0
        End If

        'margin
        If IsNothing(_manager.Margins) Then
            ' A manager with no margins gets zero margins, so the numeric fields and
            ' ApplyParameter always have a Margins object to use.
            _manager.Margins = New Margins
            With _manager.Margins
                .Top = 0
                .Bottom = 0
                .Left = 0
                .Right = 0
            End With
        End If
        Me.MarginTop.Value = _manager.Margins.Top
        Me.MarginBottom.Value = _manager.Margins.Bottom
        Me.MarginLeft.Value = _manager.Margins.Left
        Me.MarginRight.Value = _manager.Margins.Right


        Me.CheckGray.Checked = _manager.PrintGrayScale
        Me.CheckFrame.Checked = _manager.PrintBackgroundFrame
        Me.CheckQuality.Checked = _manager.AutomaticQualityScale
        Me.NumQuality.Value = _manager.QualityScale
        Me.NumScale.Value = _manager.Scale2DObjects

        ' Sets whether the quality field is enabled to match the checkbox value just loaded.
        Me.QualityEnableCheck()

    End Sub
    Private Sub ApplyParameter()
        Const PORTRAIT As String = "縦"
        Const LANDSCAPE As String = "横"
        With _manager
            .PrinterName = Me.ComboPrinter.SelectedItem
            Dim orientation As Object = Me.ComboOrientation.SelectedItem
            ' If the selection matches neither label, Landscape keeps its previous value.
            If orientation = PORTRAIT Then
                .Landscape = False
            ElseIf orientation = LANDSCAPE Then
                .Landscape = True
            End If
            .PaperSize = Me.ComboSize.SelectedItem
            .PaperSource = Me.ComboSource.SelectedItem
            ' Convert.ToInt32 rounds the decimal values to the nearest integer, with ties going to
            ' even, so 2.5 becomes 2.
            .Margins.Top = Convert.ToInt32(MarginTop.Value)
            .Margins.Bottom = Convert.ToInt32(MarginBottom.Value)
            .Margins.Right = Convert.ToInt32(MarginRight.Value)
            .Margins.Left = Convert.ToInt32(MarginLeft.Value)

            .PrintGrayScale = Me.CheckGray.Checked
            .PrintBackgroundFrame = CheckFrame.Checked
            .AutomaticQualityScale = CheckQuality.Checked
            .QualityScale = Convert.ToSingle(NumQuality.Value)
            .Scale2DObjects = Convert.ToSingle(NumScale.Value)
        End With
    End Sub

    Public Overloads Function ShowDialog(ByVal manager As NPrintManager, Optional ByVal parent As Object = Nothing) As System.Windows.Forms.DialogResult
        _manager = manager
        InitParameter()

        Dim ret As System.Windows.Forms.DialogResult
        If IsNothing(parent) Then
            ret = MyBase.ShowDialog()
        Else
            ret = MyBase.ShowDialog(parent)
        End If


        ' Only Cancel skips printing. Any other result applies the settings, prints, and returns
        ' OK.
        If ret = System.Windows.Forms.DialogResult.Cancel Then
            Return ret
        End If

        ApplyParameter()
        _manager.Print()
        Return System.Windows.Forms.DialogResult.OK
    End Function

    Private Sub ComboPrinter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboPrinter.SelectedIndexChanged
        'サイズ設定
        Dim index As Integer = ComboPrinter.SelectedIndex
        Dim sizes As New ArrayList
        ' The combo index is passed as the printer index, so the combo has to keep the order in
        ' which EnumerateInstalledPrinters returned the printers.
        _manager.EnumeratePaperSizes(index, sizes)
        Me.RegistToCombo(Me.ComboSize, sizes)
        'If there contains "A4" in sizes,
        If ComboSize.Items.Contains("A4") Then
            'set ComboSize.SelectedIndex to "A4"
            ComboSize.SelectedIndex = ComboSize.Items.IndexOf("A4")
        End If
        'かみのみなもと
        Dim sources As New ArrayList
        _manager.EnumeratePaperSources(index, sources)
        Me.RegistToCombo(Me.ComboSource, sources)

    End Sub

    Private Sub QualityEnableCheck()
        ' While automatic quality scaling is checked, the manual quality value can't be edited.
        If Me.CheckQuality.Checked Then
            Me.NumQuality.Enabled = False
        Else
            Me.NumQuality.Enabled = True
        End If
    End Sub

    Private Sub CheckQuality_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckQuality.Click
        QualityEnableCheck()
    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        ' Setting DialogResult closes the modal form, so MyBase.ShowDialog returns OK.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
