' Wraps a Nevron NLabel whose position is kept as percentage margins of a drawing region, pushing
' position, caption and font into the NLabel only when something has changed. The constructor
' applies each property's DefaultValue by reflection, then clears the change flag. Setters of
' margins, caption, font, region or NLabel set _changed, and Redraw converts the percentages to
' absolute coordinates and writes them out. A negative margin or empty caption counts as unset: it
' does not set _changed and its getter reports the NLabel's current value.
Imports System.Drawing

'Containing only non-shared members,
'it's OK to define ChartLabel as a serializable class,
'unless  we use a 3rd party library(Nevron in this case)
<Serializable()> Public Class ChartLabel
    Friend Property DrawRegion() As RectangleF
        Get
            Return _drawRegion
        End Get
        Set(ByVal Value As RectangleF)
            ' The absolute label position depends on the region, so moving the region requires a
            ' new push.
            _drawRegion = Value
            _changed = True
        End Set
    End Property
    Dim _drawRegion As RectangleF

    Friend Property NevronLabel() As Nevron.Standard.NLabel
        Get
            Return _nevronLabel
        End Get
        Set(ByVal Value As Nevron.Standard.NLabel)
            _nevronLabel = Value
            _changed = True
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(elementname:="X"), _
    System.ComponentModel.DefaultValue(50)> _
    Public Overloads Property HorizontalMargin() As Single
        Get
            ' Negative means unset: the getter reports the NLabel's own margin instead.
            If _HorizontalMargin < 0 And Not IsNothing(_nevronLabel) Then
                Return _nevronLabel.HorizontalMargin
            Else
                Return _HorizontalMargin
            End If
        End Get
        Set(ByVal Value As Single)
            _HorizontalMargin = Value
            If 0 <= Value Then _changed = True
        End Set
    End Property
    Protected _HorizontalMargin As Single

    <System.Xml.Serialization.XmlElementAttribute(elementname:="Y"), _
    System.ComponentModel.DefaultValue(3)> _
    Public Overloads Property VerticalMargin() As Single
        Get
            If _VerticalMargin < 0 And Not IsNothing(_nevronLabel) Then
                Return _nevronLabel.VerticalMargin
            Else
                Return _VerticalMargin
            End If
        End Get
        Set(ByVal Value As Single)
            _VerticalMargin = Value
            If 0 <= Value Then _changed = True
        End Set
    End Property
    Protected _VerticalMargin As Single

    <System.ComponentModel.DefaultValue(False)> _
    Public Overloads Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal Value As Boolean)
            _visible = Value
        End Set
    End Property
    Protected _visible As Boolean = False

    <System.ComponentModel.DefaultValue("")> _
    Public Overloads Property Caption() As String
        Get
            If _caption = "" And Not IsNothing(_nevronLabel) Then
                Return _nevronLabel.Text
            Else
                Return _caption
            End If
        End Get
        Set(ByVal Value As String)
            _caption = Value
            If Value <> "" Then _changed = True
        End Set
    End Property
    Protected _caption As String

    Public Property Font() As SimpleFont
        Get
            Return _font
        End Get
        Set(ByVal Value As SimpleFont)
            _font = Value
            _changed = True
        End Set
    End Property
    Protected _font As SimpleFont

    Protected _nevronLabel As Nevron.Standard.NLabel

    Protected _changed As Boolean = False

    Private Function ConvertMarginRelToAbs(ByVal pos As PointF) As PointF
        Dim result As New PointF
        ' Maps a percentage to region coordinates: with region X 10 and width 40, 50 gives
        ' 50/100*40+10 = 30.
        result.X = pos.X / 100 * _drawRegion.Width + _drawRegion.X
        result.Y = pos.Y / 100 * _drawRegion.Height + _drawRegion.Y
        Return result
    End Function

    ''' <summary>
    ''' Inverse of ConvertMarginRelToAbs, measured from the region's left-top corner: 30 in that
    ''' region gives (30-10)/40*100 = 50.
    ''' </summary>
    Private Function ConvertMarginAbsToRel(ByVal pos As PointF) As PointF
        Dim result As New PointF

        'left top version
        result.X = (pos.X - _drawRegion.X) / _drawRegion.Width * 100
        result.Y = (pos.Y - _drawRegion.Y) / _drawRegion.Height * 100
        Return result
    End Function

    Sub New()
        ' Only read-write properties with a DefaultValue attribute get one, e.g. HorizontalMargin
        ' 50 and VerticalMargin 3; Font has none and is built from the new NLabel's font below.
        Dim props() As Reflection.PropertyInfo = Me.GetType.GetProperties
        For Each prop As Reflection.PropertyInfo In props
            If prop.CanRead And prop.CanWrite Then
                Dim defaultVal As System.ComponentModel.DefaultValueAttribute = CType(CType(System.ComponentModel.TypeDescriptor.GetProperties(Me)(prop.Name), System.ComponentModel.MemberDescriptor).Attributes(GetType(System.ComponentModel.DefaultValueAttribute)), System.ComponentModel.DefaultValueAttribute)
                Dim propName As String = prop.Name
                If Not IsNothing(defaultVal) Then
                    prop.SetValue(Me, defaultVal.Value, Nothing)
                End If
            End If
        Next
        _nevronLabel = New Nevron.Standard.NLabel
        _font = New SimpleFont(_nevronLabel.TextProps.Font)
        ' Assigning defaults through the setters marked the label changed, so construction alone
        ' would otherwise count as a change.
        _changed = False
    End Sub

    ''' <summary>
    ''' Converts a point in region coordinates back to percentage margins; assigning through the
    ''' properties sets _changed for non-negative results.
    ''' </summary>
    Friend Sub SetPositionByAbsVal(ByVal pos As PointF)
        Dim relPos As PointF = ConvertMarginAbsToRel(pos)
        HorizontalMargin = relPos.X
        VerticalMargin = relPos.Y
    End Sub

    Public Overridable Sub Redraw()
        If Not IsNothing(_nevronLabel) And _changed Then
            _changed = False
            With Me
                ' Uses the stored fields, not the getters, so fallback values read from the NLabel
                ' are never written back.
                Dim ptOffset As PointF = New PointF(._HorizontalMargin, ._VerticalMargin)
                Dim absOffset As New PointF
                absOffset = .ConvertMarginRelToAbs(ptOffset)
                _nevronLabel.HorizontalMargin = absOffset.X
                _nevronLabel.VerticalMargin = absOffset.Y
                ' Turns the two-character sequence backslash-n typed in captions into real line
                ' breaks.
                Dim temp As String = ._caption.Replace("\n", vbCrLf)
                _nevronLabel.Text = temp
                _nevronLabel.TextProps.HorzAlign = Nevron.GraphicsCore.HorzAlign.Near
                _nevronLabel.TextProps.VertAlign = Nevron.GraphicsCore.VertAlign.Near
                _nevronLabel.TextProps.Font = ._font.RealFont
            End With
        End If
    End Sub
End Class
