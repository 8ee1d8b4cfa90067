' Holds at most one chart control at a time and makes it fill the panel. SetChart replaces
' whatever children the panel had and records the chart in m_chart, which HasChart and GetChart
' read. ClearChart empties both the children and m_chart.
Option Strict On
Option Explicit On

Public Class OneChartPanelControl

    Public Sub New()
        MyBase.New()

        'この呼び出しはフォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    '*******************************************************************************************
    '*                                                                                       *
    '*            public method of OneChartPanelControl  definition                        *
    '*                                                                                       *
    '*******************************************************************************************
    'return true if succeeded, return false if failed.
    Public Function SetChart(ByVal chart As Windows.Forms.Control) As Boolean
        ' Clearing first leaves the new chart as the panel's only child. SetChart has no failure
        ' path and always returns True.
        If Me.Controls.Count > 0 Then
            Me.Controls.Clear()
        End If
        chart.Dock = Windows.Forms.DockStyle.Fill

        Me.Controls.Add(chart)
        m_chart = chart

        Return True
    End Function

    Public Function HasChart() As Boolean
        If (m_chart Is Nothing) Then
            Return False
        Else
            Return True
        End If
    End Function
    Public Function GetChart() As Windows.Forms.Control
        If Not HasChart() Then
            Return Nothing
        End If

        Return m_chart
    End Function

    Public Sub ClearChart()
        Me.Controls.Clear()
        m_chart = Nothing
    End Sub

    ''' <summary>
    ''' Set only by SetChart and ClearChart; Nothing means no chart is held.
    ''' </summary>
    Private m_chart As Windows.Forms.Control
End Class
