' Wraps a Font as separate size, name, bold and italic properties in a serializable class, each
' property with a DefaultValue. A Font cannot be changed in place, so every setter builds a new
' Font from the current one and replaces the field, keeping the other attributes.
Option Strict Off
Option Explicit On 

Imports System.ComponentModel

<Serializable()> Public Class SimpleFont
    Public Sub New()
        ' Matches the DefaultValue attributes: Arial, 12 points, not bold and not italic.
        Me._font = New Font("Arial", 12)
    End Sub

    Public Sub New(ByVal defaultFont As Font)
        Me._font = defaultFont
    End Sub

    Private _font As Font

    <DefaultValue(12.0R)> _
    Public Property Size() As Single
        Get
            Return Me._font.SizeInPoints
        End Get
        Set(ByVal Value As Single)
            If (Not IsNothing(Me._font)) Then
                Me._font = New Font(Me._font.FontFamily, Value, Me._font.Style)
            End If
        End Set
    End Property

    <DefaultValue("Arial")> _
    Public Property Name() As String
        Get
            Return Me._font.FontFamily.Name
        End Get
        Set(ByVal Value As String)
            Me._font = New Font(Value, Me._font.SizeInPoints, Me._font.Style)
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property Bold() As Boolean
        Get
            Return (Me._font.Style And FontStyle.Bold) <> 0
        End Get
        Set(ByVal Value As Boolean)
            ' Only the Bold bit changes, so a Bold Italic font set to not bold becomes Italic.
            Dim style As FontStyle = Me._font.Style
            If (Value = True) Then
                style = style Or FontStyle.Bold
            Else
                style = style And (Not FontStyle.Bold)
            End If
            Me._font = New Font(Me._font.FontFamily, Me._font.SizeInPoints, style)
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property Italic() As Boolean
        Get
            Return (Me._font.Style And FontStyle.Italic) <> 0
        End Get
        Set(ByVal Value As Boolean)
            Dim style As FontStyle = Me._font.Style
            If (Value = True) Then
                style = style Or FontStyle.Italic
            Else
                style = style And (Not FontStyle.Italic)
            End If
            Me._font = New Font(Me._font.FontFamily, Me._font.SizeInPoints, style)
        End Set
    End Property

    ''' <summary>
    ''' Exposes the wrapped Font itself within the assembly, so callers can read or replace it
    ''' without the rebuild the other setters do.
    ''' </summary>
    Friend Property RealFont() As Font
        Get
            Return Me._font
        End Get
        Set(ByVal Value As Font)
            Me._font = Value
        End Set
    End Property

End Class
