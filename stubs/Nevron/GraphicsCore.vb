' Stand-in for the Nevron chart library, namespace Nevron.GraphicsCore: the types and members
' 011_VMStudioResultView uses, holding what the code sets. No rendering.
Namespace Global.Nevron.GraphicsCore

    Public Class NVector
        Public Property X As Single
        Public Property Y As Single
        Public Property Z As Single
        Public Sub New()
        End Sub
        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
    End Class

    Public Class NLineProperties
        Public Property Color As Color = Color.Black
        Public Property Width As Single = 1
        Public Property Pattern As LinePattern
    End Class

    ' Numbers as the project's OptionDialog casts them; SoftTopLeft is ChartBlock's default.
    Public Enum LightScheme
        None = 0
        SoftTopLeft = 1
    End Enum

    Public Enum HorzAlign
        Left
        Near
    End Enum

    Public Enum VertAlign
        Top
        Center
        Bottom
        Near
    End Enum

    Public Enum ProjectionType
        Perspective
        Orthogonal
    End Enum

    Public Enum PredefinedProjection
        Planar
        UserDefined
    End Enum

    Public Enum MarginMode
        OuterVisible
    End Enum

    Public Enum LinePattern
        Solid
        Dot
        Dash
        DashDot
        DashDotDot
    End Enum

End Namespace
