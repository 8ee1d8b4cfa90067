' Stand-in for the Nevron chart library, namespace Nevron.Standard: the types and members
' 011_VMStudioResultView uses, holding what the code sets. No rendering.
Imports Nevron.GraphicsCore

Namespace Global.Nevron.Standard

    Public Class NFilter
    End Class

    Public Class NFillEffect
        Public Property Color As Color = Color.White
        Public Property TransparencyPercent As Single
        Public ReadOnly Property ImageFiltersCollection As New List(Of NFilter)
        Public Sub SetTransparencyPercent(ByVal percent As Single)
            TransparencyPercent = percent
        End Sub
        Public Sub SetSolidColor(ByVal c As Color)
            Color = c
        End Sub
    End Class

    ' Fill effects per data point: reading point i gives its effect, made when first asked for.
    Public Class NFillEffectCollection
        Inherits List(Of NFillEffect)
        Default Public Shadows Property Item(ByVal index As Integer) As NFillEffect
            Get
                While Count <= index
                    Add(New NFillEffect)
                End While
                Return MyBase.Item(index)
            End Get
            Set(ByVal value As NFillEffect)
                While Count <= index
                    Add(New NFillEffect)
                End While
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    Public Class NTextProperties
        Public Property Font As Font = New Font("Arial", 12) ' the project's SimpleFont default
        Public Property HorzAlign As HorzAlign
        Public Property VertAlign As VertAlign
        Public Property Offset As PointF
        Public Property Orientation As Single
        Public ReadOnly Property FillEffect As New NFillEffect
        Public ReadOnly Property Backplane As New NBackplane
    End Class

    Public Class NBackplane
        Public Property Visible As Boolean = True
        Public ReadOnly Property FillEffect As New NFillEffect
    End Class

    Public Class NView
        Public Property Elevation As Single
        Public Property PerspectiveAngle As Single
        Public Property Projection As ProjectionType
        Public Property Rotation As Single
        Public Property ViewerRotation As Single
        Public Property XDepth As Single
        Public Property YDepth As Single
        Public Property Zoom As Single = 100
        Public Property PredefinedProjection As PredefinedProjection
        Public Sub SetPredefinedProjection(ByVal p As PredefinedProjection)
            PredefinedProjection = p
        End Sub
    End Class

    Public Class NLabel
        Public Property Text As String = ""
        Public Property HorizontalMargin As Single
        Public Property VerticalMargin As Single
        Public ReadOnly Property TextProps As New NTextProperties
    End Class

    Public Class NLabelCollection
        Inherits List(Of NLabel)
    End Class

    Public Class NStandardFrame
        Public ReadOnly Property Border As New NLineProperties
    End Class

End Namespace
