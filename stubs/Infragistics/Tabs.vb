' Stands in for the Infragistics tab control (namespace Infragistics.Win.UltraWinTabControl): a
' Windows Forms TabControl whose pages are the designer's tab pages, in the order of Tabs.
Imports System.Collections.ObjectModel

Namespace Infragistics.Win.UltraWinTabControl

    ''' <summary>
    ''' Only Office2003 is defined in this stub, while the Infragistics enum offers several other
    ''' view styles.
    ''' </summary>
    Public Enum ViewStyle
        Office2003
    End Enum

    Public Class UltraTabPageControl
        Inherits TabPage
    End Class

    ' Holds controls shown on every tab; the designers leave it empty, so it is not shown.
    Public Class UltraTabSharedControlsPage
        Inherits UltraTabPageControl
    End Class

    ' One tab: its caption and the page it shows.
    Public Class UltraTab
        Friend Control As UltraTabControl
        Private m_page As UltraTabPageControl
        Private m_text As String = ""

        Public Property TabPage As UltraTabPageControl
            Get
                Return m_page
            End Get
            Set(ByVal value As UltraTabPageControl)
                m_page = value
                If m_page IsNot Nothing Then m_page.Text = m_text
            End Set
        End Property

        Public Property Text As String
            Get
                Return m_text
            End Get
            Set(ByVal value As String)
                m_text = value
                If m_page IsNot Nothing Then m_page.Text = value
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return Control IsNot Nothing AndAlso Control.SelectedTab Is Me
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso Control IsNot Nothing Then Control.SelectedTab = Me
            End Set
        End Property
    End Class

    Public Class UltraTabsCollection
        Inherits Collection(Of UltraTab)
        Private ReadOnly m_owner As UltraTabControl
        Friend Sub New(ByVal owner As UltraTabControl)
            m_owner = owner
        End Sub
        Public Sub AddRange(ByVal tabs As UltraTab())
            For Each t As UltraTab In tabs
                Add(t)
            Next
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As UltraTab)
            item.Control = m_owner
            MyBase.InsertItem(index, item)
            m_owner.ArrangePages()
        End Sub
    End Class

    Public Class ActiveTabChangedEventArgs
        Inherits EventArgs
        Public Sub New(ByVal tab As UltraTab)
            Me.Tab = tab
        End Sub
        Public ReadOnly Property Tab As UltraTab
    End Class

    Public Class UltraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        Public Sub New()
            Tabs = New UltraTabsCollection(Me)
        End Sub

        Public ReadOnly Property Tabs As UltraTabsCollection
        Public Property SharedControlsPage As UltraTabSharedControlsPage
        ''' <summary>
        ''' Appearance and ViewStyle are only stored in this stub and change nothing on screen,
        ''' unlike Infragistics, where they set how the tabs are drawn.
        ''' </summary>
        Public Shadows Property Appearance As Infragistics.Win.Appearance
        Public Property ViewStyle As ViewStyle

        Public Event ActiveTabChanged(ByVal sender As Object, ByVal e As ActiveTabChangedEventArgs)

        ' Shows the pages of Tabs, in that order, and no other page.
        Friend Sub ArrangePages()
            Dim pages As New List(Of TabPage)
            For Each t As UltraTab In Tabs
                If t.TabPage IsNot Nothing Then pages.Add(t.TabPage)
            Next
            TabPages.Clear()
            TabPages.AddRange(pages.ToArray())
        End Sub

        Public Shadows Property SelectedTab As UltraTab
            Get
                For Each t As UltraTab In Tabs
                    If t.TabPage IsNot Nothing AndAlso t.TabPage Is MyBase.SelectedTab Then Return t
                Next
                Return Nothing
            End Get
            Set(ByVal value As UltraTab)
                If value IsNot Nothing Then MyBase.SelectedTab = value.TabPage
            End Set
        End Property

        Private m_initializing As Boolean

        ' Not while the designer builds the tabs.
        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If Not m_initializing AndAlso SelectedTab IsNot Nothing Then RaiseEvent ActiveTabChanged(Me, New ActiveTabChangedEventArgs(SelectedTab))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_initializing = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_initializing = False
        End Sub
    End Class

End Namespace
