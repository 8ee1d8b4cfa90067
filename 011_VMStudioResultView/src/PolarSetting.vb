''' <summary>
'''    極座標チャートの設定項目を保持します
''' </summary>
Public Class PolarSetting
  Inherits LayerSetting


  ''' <summary>
  ''' Sets the chart type to Polar and fills in the defaults: line style, a fill color from
  ''' getColor(FillColorTable), data labels shown in label format, and a closed contour. These
  ''' values stay in place until FillPropertyFromLayer replaces them with entries found in the
  ''' layer.
  ''' </summary>
  Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
    MyBase.New(idx, groupIdx)

    Me.ChartType = ChartType.Polar
    m_polarType = PolarType.Line
    m_polarAreaColor = getColor(FillColorTable)

    m_showDataLabel = True
    m_dataLabelFormat = DataLabelFormat.Label
    m_closeContour = True
  End Sub

#Region "極座標タイプ"
  '// add 2009/11/06 極座標タイプ
  Protected m_polarType As PolarType
  ''' <summary>
  ''' This is the Hashtable key for polarType in the layer's propList. WritePropertyToLayer and
  ''' FillPropertyFromLayer must use the same key, or a saved value is never read back.
  ''' </summary>
  Public Const Key_PolarType As String = "PolarType"
  ''' <summary>
  ''' These display texts are the only inputs GetPolarTypeEnum recognises, and the exact outputs of
  ''' GetPolarTypeStr, so renaming one changes both directions of the mapping.
  ''' </summary>
  Public Const polar_type_line As String = "ラインのみ"
  Public Const polar_type_filled_area As String = "塗りつぶし"
  Public Property polarType() As PolarType
    Get
      Return m_polarType
    End Get
    Set(ByVal value As PolarType)
      m_polarType = value
    End Set
  End Property
#End Region

#Region "塗りつぶしの色"
  Protected m_polarAreaColor As Color
  Public Const Key_PolarAreaColor As String = "PolarAreaColor"
  Public Property polarAreaColor() As Color
    Get
      Return m_polarAreaColor
    End Get
    Set(ByVal value As Color)
      m_polarAreaColor = value
    End Set
  End Property
#End Region

#Region "周期"
  Protected m_closeContour As Boolean
  Public Const Key_PolarCloseContour As String = "PolarCloseContour"
  Public Property closeContour() As Boolean
    Get
      Return m_closeContour
    End Get
    Set(ByVal value As Boolean)
      m_closeContour = value
    End Set
  End Property
#End Region

#Region "レイヤープロパティの書込み"
  ''' <summary>
  ''' Lets the base class write its entries first, then sets the three polar entries through Item,
  ''' which replaces an existing key or adds a new one. The values are stored boxed as PolarType,
  ''' Color and Boolean, which are the types the reader checks for.
  ''' </summary>
  Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
    MyBase.WritePropertyToLayer(layer)

    Dim hTable As Hashtable = layer.propList

    '//-2009/11/06 極座標タイプ
    hTable.Item(Key_PolarType) = m_polarType
    hTable.Item(Key_PolarAreaColor) = m_polarAreaColor
    hTable.Item(Key_PolarCloseContour) = m_closeContour

    Return True

  End Function
#End Region

#Region "レイヤープロパティの読込み"
  '' <summary>
  '' プロパティリストからプロパティを読み込みます
  '' </summary>
  Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean

    'ベースの設定を読み込みます
    If MyBase.FillPropertyFromLayer(layer) = False Then
      ' If the base read fails, the polar fields keep their current values.
      Return False
    End If

    '自身の設定を読込みます
    Dim obj As Object
    Dim hTable As Hashtable = layer.propList

    '//-2009/11/06 極座標タイプ
    obj = hTable.Item(Key_PolarType)
    ' Hashtable.Item returns Nothing for a missing key, and a value of any type other than
    ' PolarType fails the TypeOf test. In either case the field keeps its current value, for
    ' example the constructor's Line.
    If obj IsNot Nothing And TypeOf (obj) Is PolarType Then
      m_polarType = obj
    End If

    obj = hTable.Item(Key_PolarAreaColor)
    If obj IsNot Nothing And TypeOf (obj) Is Color Then
      m_polarAreaColor = obj
    End If

    obj = hTable.Item(Key_PolarCloseContour)
    If obj IsNot Nothing And TypeOf (obj) Is Boolean Then
      m_closeContour = obj
    End If

    Return True

  End Function
#End Region

#Region " 極座標タイプの文字列取得 "
  ''' <summary>
  ''' Only exact matches count. "塗りつぶし" gives FilledArea, while "ラインのみ", an empty string or any
  ''' other text gives Line.
  ''' </summary>
  Public Function GetPolarTypeEnum(ByVal str As String) As PolarType
    Dim type As PolarType = PolarType.Line

    '// add 2009/11/06 極座標タイプ
    If str = polar_type_line Then
      type = PolarType.Line
    ElseIf str = polar_type_filled_area Then
      type = PolarType.FilledArea
    End If

    Return type
  End Function

  ''' <summary>
  ''' Any PolarType value other than Line or FilledArea also yields the line text.
  ''' </summary>
  Public Function GetPolarTypeStr(ByVal pt As PolarType) As String
    Dim str As String = polar_type_line

    '// add 2009/11/06 極座標タイプ
    If pt = PolarType.Line Then
      str = polar_type_line
    ElseIf pt = PolarType.FilledArea Then
      str = polar_type_filled_area
    End If

    Return str
  End Function
#End Region

End Class
