''' <summary>
'''    レーダーチャートの設定項目を保持します
''' </summary>
Public Class RadarSetting
  Inherits LayerSetting

  ''' <summary>
  ''' Sets the chart type to Radar and defaults to the filled style, unlike PolarSetting, which
  ''' starts with Line. The fill color comes from getColor(FillColorTable).
  ''' </summary>
  Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
    MyBase.New(idx, groupIdx)

    m_chartType = ChartType.Radar
    m_radarType = RadarType.FilledArea
    m_radarAreaColor = getColor(FillColorTable)
  End Sub


  Protected m_radarType As RadarType
  Protected m_radarAreaColor As Color

  ''' <summary>
  ''' 表示方法の取得/設定
  ''' </summary>
  Public Property radarType() As RadarType
    Get
      Return m_radarType
    End Get
    Set(ByVal value As RadarType)
      m_radarType = value
    End Set
  End Property

  ''' <summary>
  ''' 塗りつぶし色の取得/設定
  ''' </summary>
  Public Property radarAreaColor() As Color
    Get
      Return m_radarAreaColor
    End Get
    Set(ByVal value As Color)
      m_radarAreaColor = value
    End Set
  End Property

  ' レイヤープロパティの読込み書込み

#Region " レイヤープロパティの書込み"
  ''' <summary>
  ''' After the base entries are written, stores the type and fill color in propList under
  ''' Key_RadarType and Key_RadarAreaColor. Assigning through Item overwrites earlier values. The
  ''' function returns True.
  ''' </summary>
  Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
    MyBase.WritePropertyToLayer(layer)

    Dim hTable As Hashtable = layer.propList

    hTable.Item(Key_RadarType) = m_radarType
    hTable.Item(Key_RadarAreaColor) = m_radarAreaColor

    Return True
  End Function
#End Region

#Region " レイヤープロパティの読込み"
  Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean
    ' Returns False at once when the base read fails, leaving both radar fields unchanged.
    If MyBase.FillPropertyFromLayer(layer) = False Then Return False

    ' ハッシュテーブルから該当するキーの値を取得する
    Dim obj As Object
    Dim hTable As Hashtable = layer.propList

    obj = hTable.Item(Key_RadarType)
    ' A missing key or a value that is not a RadarType leaves the current value, such as the
    ' constructor's FilledArea, in place. Matching values are assigned through the properties
    ' rather than the fields.
    If obj IsNot Nothing And TypeOf (obj) Is RadarType Then
      Me.radarType = obj
    End If
    obj = hTable.Item(Key_RadarAreaColor)
    If obj IsNot Nothing And TypeOf (obj) Is Color Then
      Me.radarAreaColor = obj
    End If

    Return True
  End Function
#End Region

  Public Const Key_RadarType As String = "RadarType"
  Public Const Key_RadarAreaColor As String = "RadarAreaColor"

  ''' <summary>
  ''' These texts match PolarSetting's texts exactly. They feed the property page's combo and are
  ''' the only strings GetRadarTypeEnum recognises.
  ''' </summary>
  Public Const radar_type_line As String = "ラインのみ"
  Public Const radar_type_filled_area As String = "塗りつぶし"

#Region " レーダータイプの文字列取得 "

  ''' <summary>
  ''' Unrecognised text, including an empty string, returns Line even though new settings default to
  ''' FilledArea.
  ''' </summary>
  Public Function GetRadarTypeEnum(ByVal str As String) As RadarType
    Dim type As RadarType = RadarType.Line

    If str = radar_type_line Then
      type = RadarType.Line
    ElseIf str = radar_type_filled_area Then
      type = RadarType.FilledArea
    End If

    Return type
  End Function

  ''' <summary>
  ''' Any RadarType other than Line or FilledArea falls back to the line text.
  ''' </summary>
  Public Function GetRadarTypeStr(ByVal rt As RadarType) As String
    Dim str As String = radar_type_line

    If rt = RadarType.Line Then
      str = radar_type_line
    ElseIf rt = RadarType.FilledArea Then
      str = radar_type_filled_area
    End If

    Return str
  End Function

#End Region

End Class
