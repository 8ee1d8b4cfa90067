' Holds the settings for a point-style scatter layer and saves them to, or loads them from, a
' layer's property hashtable. The constructor sets point defaults on top of the base scatter
' settings. WritePropertyToLayer and FillPropertyFromLayer each run the base version first, then
' handle three extra keys. The point size is stored as a Single, but the pointSize property
' exposes it as an integer ten times larger.
Imports Nevron.GraphicsCore
Imports Nevron.Chart

Public Class PointSetting
    Inherits ScatterSetting

    Protected m_useZVal As Boolean
    Public Const Key_Use_Z_Val As String = "PointUseZVal"
    Protected m_pointType As PointType
    Public Const Key_PointType As String = "PointType"
    Protected m_pointSize As Single
    Public Const Key_PointSize As String = "PointSize"

    Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
        MyBase.New(idx, groupIdx)
        m_chartType = ChartType.Point
        m_pointType = PointType.Ellipse
        m_pointSize = 1.0F
        m_markerColor = getColor(ScatterSetting.PointFillColorTable)
        m_showDataLabel = True
        m_dataLabelFormat = DataLabelFormat.Label
    End Sub

    '点のZ値を利用するかどうか
    Public Property pointUseZVal() As Boolean
        Get
            Return m_useZVal
        End Get
        Set(ByVal Value As Boolean)
            m_useZVal = Value
        End Set
    End Property

    '点の種類
    Public Property pointType() As PointType
        Get
            Return m_pointType
        End Get
        Set(ByVal Value As PointType)
            m_pointType = Value
        End Set
    End Property

    '点の大きさ　1-100ですが一応0.0-10.0で扱う
    Public Property pointSize() As Integer
        Get
            ' For example, a stored size of 1.0 reads as 10, and 0.25 reads as 2, because CInt
            ' rounds the 2.5 to the even value.
            Return CInt(CSng(m_pointSize * 10))
        End Get
        Set(ByVal Value As Integer)
            ' Value / 10 is floating-point division, so 15 is stored as 1.5 rather than being
            ' truncated.
            m_pointSize = CSng(Value / 10)
        End Set
    End Property

    Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
        Dim rc As Boolean
        rc = MyBase.WritePropertyToLayer(layer)
        Dim ht As Hashtable = layer.propList
        ht(Key_Use_Z_Val) = pointUseZVal
        ht(Key_PointType) = m_pointType
        ' The raw Single is stored rather than the scaled integer, which matches the Single type
        ' check when the value is read back.
        ht(Key_PointSize) = m_pointSize
        Return rc
    End Function

    Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean
        ' If the base read fails, none of the point keys are read, and the fields keep their
        ' current values.
        If Not (MyBase.FillPropertyFromLayer(layer)) Then
            Return (False)
        End If

        Dim ht As Hashtable = layer.propList
        Dim obj As Object
        obj = ht(Key_Use_Z_Val)
        ' A missing or non-Boolean entry resets the flag to False, whereas the type and size below
        ' keep their current values in that case.
        If obj Is Nothing Or Not (TypeOf (obj) Is Boolean) Then
            m_useZVal = False
        Else
            m_useZVal = obj
        End If

        obj = ht(Key_PointType)
        If obj IsNot Nothing And TypeOf (obj) Is PointType Then
            m_pointType = obj
        End If

        obj = ht(Key_PointSize)
        ' Only a boxed Single is accepted, so a size saved as any other numeric type, such as
        ' Double, is ignored.
        If obj IsNot Nothing And TypeOf (obj) Is Single Then
            m_pointSize = obj
        End If

        Return (True)
    End Function
End Class
