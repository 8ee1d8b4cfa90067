''' <summary>
''' A NumericUpDown whose shown text can come from a function the caller supplies, which receives
''' Value's string; without one, the normal NumericUpDown formatting is used.
''' </summary>
Public Class ViewChangeableNumericUpdown
    Inherits NumericUpDown

    Private m_formatFun As Func(Of String, String) = Nothing

    Public Property displayFun() As Func(Of String, String)
        Get
            Return m_formatFun

        End Get
        Set(ByVal value As Func(Of String, String))
            m_formatFun = value

        End Set
    End Property

    Private m_canEditFun As Func(Of Decimal, Boolean) = Nothing

    Public Property canEditFun() As Func(Of Decimal, Boolean)
        Get
            Return m_canEditFun

        End Get
        Set(ByVal value As Func(Of Decimal, Boolean))
            m_canEditFun = value
        End Set
    End Property

    ''' <summary>
    ''' Runs each time the control refreshes its text; for example, a function returning s &amp; "
    ''' kg" makes a Value of 5 show as "5 kg".
    ''' </summary>
    Protected Overrides Sub UpdateEditText()
        Dim formatFun As Func(Of String, String) = Me.displayFun

        ' Read on every refresh, so setting displayFun back to Nothing restores the base
        ' formatting.
        If formatFun IsNot Nothing Then
            MyBase.Text = formatFun(Me.Value.ToString())
        Else
            MyBase.UpdateEditText()
        End If
    End Sub

End Class
