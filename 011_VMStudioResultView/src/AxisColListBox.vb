' Defines a list box subclass that stores a ListAttribute value: StrOnly, NumOnly, Both or None.
' Its RefreshItem and SetItemsCore overrides are empty and do not call MyBase, so the base class
' steps are not run.
Option Strict Off
Option Explicit On 

Imports VMStudio.Base
Imports System.Collections


Public Class AxisColListBox

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    Public Enum ListAttribute
        StrOnly
        NumOnly
        Both
        None
    End Enum

    Private m_listAttr As ListAttribute
    Public Property listAttr() As ListAttribute
        Get
            Return m_listAttr
        End Get
        Set(ByVal Value As ListAttribute)
            m_listAttr = Value
        End Set
    End Property

    Protected Overrides Sub RefreshItem(ByVal index As Integer)

    End Sub

    Protected Overrides Sub SetItemsCore(ByVal items As System.Collections.IList)

    End Sub

End Class
