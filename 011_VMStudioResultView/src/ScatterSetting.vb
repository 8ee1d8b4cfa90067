' Holds scatter chart settings: a flag for whether X values are used, stored in the layer's
' propList under Key_ScatterUseXVal. It also converts between PointType values and Japanese
' display strings, and defines three shared color tables. WritePropertyToLayer and
' FillPropertyFromLayer each handle the base settings first and then the flag. The point-type
' conversions are two mirrored if-chains, so a new PointType must be added to both chains and
' given a constant to round-trip.
Imports SurfaceMesher.ChartParamContainer

''' <summary>
'''    散布図の設定項目を保持します
''' </summary>
Public Class ScatterSetting
  Inherits LayerSetting

  ''' <summary>
  ''' No scatter-specific defaults are set, so m_useXVal starts as False, the Boolean default.
  ''' </summary>
  Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
    MyBase.New(idx, groupIdx)
  End Sub

#Region "散布図X軸の有無"
  Protected m_useXVal As Boolean
  Public Const Key_ScatterUseXVal As String = "ScatterUseXVal"
  Public Property scatterUseXVal() As Boolean
    Get
      Return m_useXVal
    End Get
    Set(ByVal value As Boolean)
      m_useXVal = value
    End Set
  End Property
#End Region

#Region "レイヤープロパティの書込み"
  ''' <summary>
  ''' The flag is stored as a boxed Boolean, which is the only type FillPropertyFromLayer accepts
  ''' back.
  ''' </summary>
  Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
    MyBase.WritePropertyToLayer(layer)

    Dim hTable As Hashtable = layer.propList

    hTable.Item(Key_ScatterUseXVal) = m_useXVal

    Return True

  End Function
#End Region

#Region "レイヤープロパティの読込み"
  '' <summary>
  '' プロパティリストからプロパティを読み込みます
  '' </summary>
  Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean

    'ベースの設定を読み込みます
    If MyBase.FillPropertyFromLayer(layer) = False Then Return False

    '自身の設定を読込みます
    Dim obj As Object
    Dim hTable As Hashtable = layer.propList

    obj = hTable.Item(Key_ScatterUseXVal)
    ' Unlike the polar and radar readers, a missing or non-Boolean entry resets the flag to False
    ' instead of keeping the current value. A layer without the key therefore always reads back as
    ' False.
    If obj Is Nothing Or TypeOf (obj) Is Boolean = False Then
      m_useXVal = False
    Else
      m_useXVal = obj
    End If

    Return True

  End Function
#End Region

#Region "ポイントタイプの定数宣言"
  ''' <summary>
  ''' These tables are shared by every instance and visible to derived classes. HighColorTable and
  ''' LowColorTable hold five colors each and PointFillColorTable holds seven, so indexes into them
  ''' must stay within those sizes.
  ''' </summary>
  Protected Shared HighColorTable() As Color = { _
    Color.Blue, _
    Color.DodgerBlue, _
    Color.LimeGreen, _
    Color.Yellow, _
    Color.Green _
  }

  Protected Shared LowColorTable() As Color = { _
    Color.Red, _
    Color.Purple, _
    Color.Orange, _
    Color.Pink, _
    Color.Goldenrod _
  }

  Protected Shared PointFillColorTable() As Color = { _
    Color.FromArgb(174, 87, 0), _
    Color.FromArgb(0, 108, 54), _
    Color.Purple, _
    Color.Firebrick, _
    Color.OrangeRed, _
    Color.DarkGoldenrod, _
    Color.Gray _
  }

#End Region

#Region "ポイントタイプの文字列取得"
  ''' <summary>
  ''' Text matches no branch, such as an empty string or an unknown label, returns Bar. The sphere
  ''' branch compares against the literal "球" rather than point_type_sphere, so changing that
  ''' constant alone would not change what this method accepts.
  ''' </summary>
  Public Function GetPointTypeEnum(ByVal str As String) As PointType
    Dim type As PointType = PointType.Bar

    If str = point_type_bar Then
      type = PointType.Bar
    ElseIf str = point_type_cylinder Then
      type = PointType.Cylinder
    ElseIf str = point_type_cone Then
      type = PointType.Cone
    ElseIf str = point_type_inverted_cone Then
      type = PointType.InvertedCone
    ElseIf str = point_type_pyramid Then
      type = PointType.Pyramid
    ElseIf str = point_type_inverted_pyramid Then
      type = PointType.InvertedPyramid
    ElseIf str = "球" Then
      type = PointType.Sphere
    ElseIf str = point_type_ellipse Then
      type = PointType.Ellipse
    ElseIf str = point_type_cross Then
      type = PointType.Cross
    ElseIf str = point_type_diagonal_cross Then
      type = PointType.DiagonalCross
    ElseIf str = point_type_star Then
      type = PointType.Star
    End If

    Return type
  End Function

  ''' <summary>
  ''' Any PointType not listed here yields the bar text. Sphere returns the literal "球", which
  ''' matches point_type_sphere only while the two texts stay identical.
  ''' </summary>
  Public Function GetPointTypeStr(ByVal pt As PointType) As String
    Dim str As String = point_type_bar

    If pt = PointType.Bar Then
      str = point_type_bar
    ElseIf pt = PointType.Cylinder Then
      str = point_type_cylinder
    ElseIf pt = PointType.Cone Then
      str = point_type_cone
    ElseIf pt = PointType.InvertedCone Then
      str = point_type_inverted_cone
    ElseIf pt = PointType.Pyramid Then
      str = point_type_pyramid
    ElseIf pt = PointType.InvertedPyramid Then
      str = point_type_inverted_pyramid
    ElseIf pt = PointType.Sphere Then
      str = "球"
    ElseIf pt = PointType.Ellipse Then
      str = point_type_ellipse
    ElseIf pt = PointType.Cross Then
      str = point_type_cross
    ElseIf pt = PointType.DiagonalCross Then
      str = point_type_diagonal_cross
    ElseIf pt = PointType.Star Then
      str = point_type_star
    End If

    Return str
  End Function

  ''' <summary>
  ''' These labels are both the display texts and the lookup keys for GetPointTypeEnum, so they must
  ''' stay distinct from one another.
  ''' </summary>
  Public Const point_type_bar As String = "バー"
  Public Const point_type_cylinder As String = "シリンダー"
  Public Const point_type_cone As String = "コーン"
  Public Const point_type_inverted_cone As String = "逆さコーン"
  Public Const point_type_pyramid As String = "ピラミッド"
  Public Const point_type_inverted_pyramid As String = "逆さピラミッド"
  Public Const point_type_sphere As String = "球"
  Public Const point_type_ellipse As String = "楕円"
  Public Const point_type_cross As String = "十字"
  Public Const point_type_diagonal_cross As String = "バツ印"
  Public Const point_type_star As String = "アスタリスク"

#End Region

End Class
