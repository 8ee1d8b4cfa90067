' Collects chart export settings (output size, image format, pixel format, JPEG quality,
' grayscale) in a modal form, then copies the chart image to the clipboard or writes it to a file
' through the NImageExport object. The caller uses the ShowDialog overload below, which stores the
' export object and default size, resets the controls and shows the form. The two buttons record
' the destination in _clipBoardMode and _fileName and close the form by setting DialogResult.
' After the form closes, ApplyParamter copies the control values into fields and one export call
' is made.
Imports Nevron.NChart
Imports System.IO
Imports System.Windows.Forms.KeyEventArgs
Imports System.Drawing.Size
Imports System.Drawing
Imports System.Drawing.Imaging

''' <summary>
'''  グラフ画像を出力するダイアログクラス
''' </summary>
''' <remarks></remarks>
Public Class SaveImageDialog

#Region "private property"

    ''' <summary>メインオブジェクト</summary>
    Private _mainObj As NImageExport
    ''' <summary>デフォルトサイズ</summary>
    Private _defaultSize As Drawing.Size
    ''' <summary>サイズ</summary>
    Private _size As Drawing.Size
    ''' <summary>ファイル名</summary>
    Private _fileName As String
    ''' <summary>イメージフォーマット</summary>
    Private _format As ImageFormat
    ''' <summary>ピクセルフォーマット</summary>
    Private _pixel As PixelFormat
    ''' <summary>グレイスケール設定</summary>
    Private _gray As Boolean
    ''' <summary>画質設定</summary>
    Private _quality As Integer
    ''' <summary>クリップボードモード</summary>
    Private _clipBoardMode As Boolean = False
    ''' <summary>イメージフォーマット文字列</summary>
    Private imageFormatStrs() As String = {"BMP", "EMF", "EXIF", "GIF", "ICO", "JPG", "PNG", "TIF", "WMF"}
    ''' <summary>イメージフォーマット変数列</summary>
    Private imageFormats() As ImageFormat = {ImageFormat.Bmp, ImageFormat.Emf, ImageFormat.Exif, ImageFormat.Gif, ImageFormat.Icon, ImageFormat.Jpeg, ImageFormat.Png, ImageFormat.Tiff, ImageFormat.Wmf}
    ''' <summary>ピクセルフォーマット文字列</summary>
    Private pixelFormatStrs() As String = {"16 bpp", "24 bpp", "32 bpp"}
    ''' <summary>ピクセルフォーマット変数列</summary>
    Private pixelFormats() As PixelFormat = {PixelFormat.Format16bppRgb555, PixelFormat.Format24bppRgb, PixelFormat.Format32bppRgb}
#End Region

#Region "Constructor"

    ''' <summary>コンストラクタ</summary>
    ''' <remarks></remarks>
    Sub New()
        MyBase.New()

        'この呼び出しは,Windows フォーム デザイナで必要です.
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します.

        InitIcon()
    End Sub

#End Region

#Region "initialize"

    ''' <summary>
    '''  アイコンを初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitIcon()
        ' The icon is loaded only when Viewer.ico sits in the application's startup folder;
        ' otherwise the form keeps its default icon.
        Dim IconName As String = Application.StartupPath + "\Viewer.ico"
        If File.Exists(IconName) Then
            Me.Icon = New Icon(IconName)
        End If
    End Sub

    ''' <summary>
    '''  ファイルダイアログ用フィルターを作成
    ''' </summary>
    ''' <param name="ext">拡張子</param>
    ''' <returns>フィルター文字列</returns>
    ''' <remarks></remarks>
    Private Function GenerateFilter(ByVal ext As String) As String
        Dim extUpper As String = ext.ToUpper
        Dim extLower As String = ext.ToLower
        ' For example, "jpg" gives "JPG File (*.jpg)|*.jpg".
        Return extUpper + " File (*." + extLower + ")|*." + extLower
    End Function

    ''' <summary>
    ''' コンボボックスに要素を登録
    ''' </summary>
    ''' <param name="combo">コンボボックス</param>
    ''' <param name="list">要素リスト</param>
    ''' <remarks></remarks>
    Private Sub RegistToCombo(ByVal combo As ComboBox, ByVal list As IList)
        Dim str As String
        combo.Items.Clear()
        ' Each element is read as a String, so the list must hold strings.
        For Each str In list
            combo.Items.Add(str)
        Next
        ' An empty list makes index 0 invalid. For ComboFormat this assignment raises
        ' SelectedIndexChanged, which refreshes the quality control.
        combo.SelectedIndex = 0
    End Sub

    ''' <summary>
    '''  ダイアログ初期設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitParameter()
        ' The limits are set before any value is assigned, because SizeEnableCheck then writes the
        ' default size and a NumericUpDown rejects values outside its range. A default width or
        ' height below 1 or above 10000 would throw.
        NumCtlWidth.Minimum = 1
        NumCtlWidth.Maximum = 10000
        NumCtlHeight.Minimum = 1
        NumCtlHeight.Maximum = 10000
        NumCtlQuality.Minimum = 1
        NumCtlQuality.Maximum = 100

        CheckSize.Checked = False
        ' Called directly because assigning False when the box is already unchecked raises no
        ' CheckedChanged.
        SizeEnableCheck()
        RegistToCombo(ComboFormat, imageFormatStrs)
        RegistToCombo(ComboPixel, pixelFormatStrs)
        NumCtlQuality.Value = 100
        QualityEnableCheck()

        CheckGray.Checked = False
    End Sub

#End Region

#Region "public methods"

    ''' <summary>
    '''  現在のパラメータでサイズ、方法を変更する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyParamter()
        ' The NumericUpDown Decimal values are converted to Integer here.
        _size.Width = NumCtlWidth.Value
        _size.Height = NumCtlHeight.Value
        ' The selected index is used in the parallel arrays, so each string array must match its
        ' format array in order and length.
        _format = imageFormats(ComboFormat.SelectedIndex)
        _pixel = pixelFormats(ComboPixel.SelectedIndex)
        _quality = NumCtlQuality.Value
        _gray = CheckGray.Checked
    End Sub

    ''' <summary>
    '''  クラスをインスタンス化した後, +まず,このメソッドを呼び出す
    ''' </summary>
    ''' <param name="mainObj">メイン クラス オブジェクト</param>
    ''' <param name="defaultSize">デフォルトサイズ</param>
    ''' <remarks></remarks>
    Public Function ShowDialog(ByVal mainObj As NImageExport, ByVal defaultSize As Drawing.Size, Optional ByVal parent As Object = Nothing) As DialogResult
        _mainObj = mainObj
        ' Stored before InitParameter, which reads it through SizeEnableCheck.
        _defaultSize = defaultSize
        InitParameter()

        ' parent が空ならば MyBase.ShowDialog() を呼ぶ
        Dim returnVal As DialogResult
        If IsNothing(parent) Then
            returnVal = MyBase.ShowDialog()
        Else
            returnVal = MyBase.ShowDialog(parent)
        End If

        ' キャンセルならばそのまま終了
        If returnVal = DialogResult.Cancel Then
            Return DialogResult.Cancel
        End If

        ' OK だったらパラメータ設定
        ApplyParamter()

        ' クリップボードモードなら, クリップボードにコピー, ファイルなら, ファイルに書き込み
        If _clipBoardMode Then
            ' The clipboard path ignores the chosen image format and quality.
            _mainObj.CopyToClipboard(_size, _pixel, _gray)
            Return DialogResult.OK
        End If
        ' _fileName was set by ButtonFile_Click, the only path that leaves clipboard mode off with
        ' an OK result.
        _mainObj.SaveToImageFile(_fileName, _size, _pixel, _format, _quality, _gray)
        Return DialogResult.OK
    End Function

#End Region

#Region "UI control"

    ''' <summary>
    '''  check box に応じてサイズ設定の有効無効を変える
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SizeEnableCheck()
        NumCtlWidth.Enabled = CheckSize.Checked
        NumCtlHeight.Enabled = CheckSize.Checked
        ' When custom size is off, the fields are reset to the default size, so ApplyParamter
        ' exports at that size.
        If Not (CheckSize.Checked) Then
            NumCtlWidth.Value = _defaultSize.Width
            NumCtlHeight.Value = _defaultSize.Height
        End If
    End Sub
    ''' <summary>
    '''  画質設定の有効無効を変える
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub QualityEnableCheck()
        ' Only JPG uses the quality value. For example, choosing "PNG" disables the control, but
        ' its last value is still passed on.
        If ComboFormat.SelectedItem = "JPG" Then
            NumCtlQuality.Enabled = True
        Else
            NumCtlQuality.Enabled = False
        End If
    End Sub
#End Region

#Region "event handlers"

    Private Sub CheckSize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckSize.CheckedChanged
        SizeEnableCheck()
    End Sub

    Private Sub ComboFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFormat.SelectedIndexChanged
        QualityEnableCheck()
    End Sub

    Private Sub ButtonClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClipboard.Click
        ' Setting DialogResult on a modal form closes it, which returns control to ShowDialog.
        _clipBoardMode = True
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub ButtonFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFile.Click
        _clipBoardMode = False
        Dim dialog As New SaveFileDialog
        dialog.Filter = GenerateFilter(ComboFormat.SelectedItem)
        ' If the save dialog is cancelled, this form stays open and the user can choose again.
        If dialog.ShowDialog = DialogResult.OK Then
            _fileName = dialog.FileName
            Me.DialogResult = DialogResult.OK
        End If
        ' The SaveFileDialog is disposed on both outcomes.
        dialog.Dispose()
    End Sub

#End Region

End Class
