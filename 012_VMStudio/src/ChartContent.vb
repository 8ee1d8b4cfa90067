''' <summary>
''' UI Viewer側管理用クラス
''' </summary>
''' <remarks></remarks>
Public Class ChartContent

    ''' <summary>
    ''' Stored and returned unchanged by isPopuped; nothing in this class acts on the flag.
    ''' </summary>
    Private m_isPopuped As Boolean      ' ポップアップ表示されているかどうか
    ''' <summary>
    ''' Held only by reference through dummyObj; this class neither creates nor replaces it by
    ''' itself.
    ''' </summary>
    Private m_dummyObj As Control		' チャート及びデータシート非表示時に表示するコントロールを保持する
    ''' <summary>
    ''' Starts as True, so isNevron reads True until a caller sets it otherwise.
    ''' </summary>
    Private m_isNevron As Boolean = True 'Nevron使用するか否か

    ''' <summary>
    '''  ポップアップ表示されているかどうかを設定・取得する
    ''' </summary>
    ''' <remarks></remarks>
    Public Property isPopuped() As Boolean
        Get
            Return m_isPopuped
        End Get
        Set(ByVal Value As Boolean)
            m_isPopuped = Value
        End Set
    End Property

    ''' <summary>
    '''  チャート及びデータシート非表示時に表示するコントロールを設定・取得する
    ''' </summary>
    ''' <remarks></remarks>
    Public Property dummyObj() As Control
        Get
            Return m_dummyObj
        End Get
        Set(ByVal Value As Control)
            m_dummyObj = Value
        End Set
    End Property

    ''' <summary>
    '''  Nevron使用するか否かを設定・取得する
    ''' </summary>
    ''' <remarks></remarks>
    Public Property isNevron() As Boolean
        Get
            Return m_isNevron
        End Get
        Set(ByVal Value As Boolean)
            m_isNevron = Value
        End Set
    End Property
End Class
