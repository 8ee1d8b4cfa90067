''' <summary>
''' Wraps one Hashtable behind a read/write property; the getter returns the stored reference and
''' the setter replaces it exactly as given.
''' </summary>
Public Class BLayer
    Private _propList As System.Collections.Hashtable

    Public Property propList() As System.Collections.Hashtable
        Get
            Return _propList
        End Get
        Set(ByVal Value As System.Collections.Hashtable)
            _propList = Value
        End Set
    End Property

End Class
