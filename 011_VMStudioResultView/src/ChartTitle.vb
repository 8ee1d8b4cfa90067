' A chart title label that, on Redraw, copies its caption, margins, alignment, orientation and
' font onto an attached Nevron label.
Imports System.ComponentModel

Public Class ChartTitle
	Inherits ChartLabel
	Public Sub New()
		_HorizontalMargin = 50
		_VerticalMargin = 3
		_visible = False
	End Sub


	Private m_isHorizontal As Boolean = True
	<DefaultValue(True)> _
	Public Property isHorizontal() As Boolean
		Get
			Return m_isHorizontal
		End Get
		Set(ByVal Value As Boolean)
			m_isHorizontal = Value
		End Set
	End Property

	Public Overrides Sub Redraw()
		' Nothing is written until a label is attached and something has changed, and the flag is
		' cleared so repeated calls do nothing.
		If Not IsNothing(Me._nevronLabel) And Me._changed Then
			Me._changed = False
			' The two characters backslash and n become real line breaks, since Visual Basic
			' strings do not interpret escapes.
			Dim temp As String = Me._caption.Replace("\n", vbCrLf)
			Me._nevronLabel.Text = temp
			Me._nevronLabel.TextProps.Backplane.Visible = False

			Me._nevronLabel.VerticalMargin = Me._VerticalMargin
			Me._nevronLabel.HorizontalMargin = Me._HorizontalMargin
			Me._nevronLabel.TextProps.HorzAlign = Nevron.GraphicsCore.HorzAlign.Left
			Me._nevronLabel.TextProps.VertAlign = Nevron.GraphicsCore.VertAlign.Top
			If Me.m_isHorizontal = True Then
				Me._nevronLabel.TextProps.Orientation = 0
			Else
				Me._nevronLabel.TextProps.Orientation = 90
			End If

			Me._nevronLabel.TextProps.Font = Me._font.RealFont

		End If
	End Sub
End Class
