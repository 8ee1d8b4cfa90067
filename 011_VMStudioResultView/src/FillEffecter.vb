' Holds one NFillEffect and rewrites its image filters from an EffectType, returning the same
' object; ChangeEffect yields Nothing until the property is set.
Imports Nevron.NChart
Imports Nevron.GraphicsCore
Imports Nevron.Utility
Imports Nevron.Standard

Public Class FillEffecter

    Private m_fillEffect As NFillEffect

    Public Property fillEffect() As NFillEffect
        Get
            Return m_fillEffect
        End Get
        Set(ByVal Value As NFillEffect)
            m_fillEffect = Value
        End Set
    End Property


    Public Function ChangeEffect(ByVal et As EffectType) As NFillEffect

        If IsNothing(m_fillEffect) Then
            Return Nothing
        End If

        ' Clearing first means None leaves no filters and repeated Metallic calls never stack
        ' filters.
        m_fillEffect.ImageFiltersCollection.Clear()

        If et = EffectType.Metallic Then
            Dim filter As New NFilter
            m_fillEffect.ImageFiltersCollection.Add(filter)
        End If

        Return m_fillEffect
    End Function

    Public Enum EffectType
        None
        Metallic
    End Enum

End Class
