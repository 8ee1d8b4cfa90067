' Stand-in for the Nevron chart library, namespace Nevron.GraphicsCore: the types and members
' 011_VMStudioResultView uses, holding what the code sets. No rendering.
Namespace Global.Nevron.GraphicsCore

    ' A value: ChartViewer uses its NVector fields without creating them.
    Public Structure NVector
        Public X As Single
        Public Y As Single
        Public Z As Single
    End Structure

    Public Class NLineProperties
        Public Property Color As Color = Color.Black
        Public Property Width As Single = 1
        Public Property Pattern As LinePattern
    End Class

    ' The numbers OptionDialog offers (none, soft, shiny, metallic, several lights), named so the
    ' settings XML can hold each; SoftTopLeft is ChartBlock's default.
    Public Enum LightScheme
        None = 0
        SoftTopLeft = 1
        ShinyTopRight = 4
        MetallicLustre = 7
        MultipleLights = 8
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
