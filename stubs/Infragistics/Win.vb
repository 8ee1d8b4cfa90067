' Stands in for the shared part of the Infragistics Windows Forms controls (namespace
' Infragistics.Win): appearances, value lists, the UI elements the grid code asks about, and the
' enums the designers set. Only what 011, 012 and 015 use.
Imports System.Drawing
Imports System.Drawing.Imaging

Namespace Infragistics.Win

    Public Enum DropDownStyle
        DropDown
        DropDownList
    End Enum

    Public Enum GradientStyle
        Vertical
        VerticalBump
        HorizontalBump
    End Enum

    Public Enum UIElementBorderStyle
        None
    End Enum

    Public Enum HAlign
        Left
        Center
        Right
    End Enum

    Public Enum VAlign
        Middle
    End Enum

    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum Alpha
        Transparent
    End Enum

    ' Font settings of an appearance, as the designers write them.
    Public Class FontData
        Public Property Name As String
        Public Property SizeInPoints As Single
        Public Property BoldAsString As String
    End Class

    ' Colours, alignment and font of a part of a control. The grid applies BackColor, ForeColor and
    ' TextHAlign to its cells; the rest is kept.
    Public Class Appearance
        Public Property BackColor As Color = Color.Empty
        Public Property BackColor2 As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property BackGradientStyle As GradientStyle
        Public Property TextHAlign As HAlign
            Get
                Return m_hAlign.GetValueOrDefault(HAlign.Left)
            End Get
            Set(ByVal value As HAlign)
                m_hAlign = value
            End Set
        End Property
        Private m_hAlign As HAlign?
        Public Property TextVAlign As VAlign
        Public Property ThemedElementAlpha As Alpha
        Public Property BorderAlpha As Alpha
        Public ReadOnly Property FontData As New FontData

        Friend ReadOnly Property HasTextHAlign As Boolean
            Get
                Return m_hAlign.HasValue
            End Get
        End Property
    End Class

    Public Class ValueListItem
        Public Sub New(ByVal dataValue As Object, ByVal displayText As String)
            Me.DataValue = dataValue
            Me.DisplayText = displayText
        End Sub
        Public Property DataValue As Object
        Public Property DisplayText As String
        Public Overrides Function ToString() As String
            Return DisplayText
        End Function
    End Class

    Public Class ValueListItemsCollection
        Inherits System.Collections.ObjectModel.Collection(Of ValueListItem)
        Public Overloads Function Add(ByVal dataValue As Object) As ValueListItem
            Dim item As New ValueListItem(dataValue, Convert.ToString(dataValue))
            MyBase.Add(item)
            Return item
        End Function
    End Class

    ' The choices a grid cell offers in its drop-down list.
    Public Class ValueList
        Public Sub New()
        End Sub
        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub
        Public Property Key As String
        Public ReadOnly Property ValueListItems As New ValueListItemsCollection
        Public ReadOnly Property Appearance As New Appearance
    End Class

    Public Class ValueListsCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, ValueList)
        Protected Overrides Function GetKeyForItem(ByVal item As ValueList) As String
            Return item.Key
        End Function
        Public Overloads Function Add(ByVal key As String) As ValueList
            Dim list As New ValueList(key)
            MyBase.Add(list)
            Return list
        End Function
        Public Function Exists(ByVal key As String) As Boolean
            Return Contains(key)
        End Function
    End Class

    Public Delegate Sub UIElementEventHandler(ByVal sender As Object, ByVal e As UIElementEventArgs)

    Public Class UIElementEventArgs
        Inherits EventArgs
        Public Sub New(ByVal element As UIElement)
            Me.Element = element
        End Sub
        Public ReadOnly Property Element As UIElement
    End Class

    Public Interface IUIElementCreationFilter
        Function BeforeCreateChildElements(ByVal parent As UIElement) As Boolean
        Sub AfterCreateChildElements(ByVal parent As UIElement)
    End Interface

    ' A part of a control at a place on the screen, and the objects (cell, row) it shows. The grid
    ' answers ElementFromPoint with one of these.
    Public Class UIElement
        Implements IDisposable

        Private ReadOnly m_contexts As Object()
        Private ReadOnly m_finder As Func(Of Point, UIElement)

        Public Sub New(ByVal parent As UIElement)
            Me.Parent = parent
        End Sub

        Friend Sub New(ByVal parent As UIElement, ByVal finder As Func(Of Point, UIElement), ByVal ParamArray contexts As Object())
            Me.Parent = parent
            m_finder = finder
            m_contexts = contexts
        End Sub

        Public ReadOnly Property Parent As UIElement
        Public ReadOnly Property ChildElements As New List(Of UIElement)
        Public Property Rect As Rectangle
        Public ReadOnly Property RectInsideBorders As Rectangle
            Get
                Return Rect
            End Get
        End Property

        ' The innermost element at the point, Nothing outside the control.
        Public Function ElementFromPoint(ByVal point As Point) As UIElement
            If m_finder Is Nothing Then Return Nothing
            Return m_finder(point)
        End Function

        ' The object of the type asked for that this element or one of its parents shows.
        Public Function GetContext(ByVal type As Type) As Object
            If m_contexts IsNot Nothing Then
                For Each c As Object In m_contexts
                    If c IsNot Nothing AndAlso type.IsInstanceOfType(c) Then Return c
                Next
            End If
            If Parent IsNot Nothing Then Return Parent.GetContext(type)
            Return Nothing
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ChildElements.Clear()
        End Sub
    End Class

    Public Class ImageUIElement
        Inherits UIElement
        Public Sub New(ByVal parent As UIElement, ByVal image As Image)
            MyBase.New(parent)
            Me.Image = image
        End Sub
        Public Property Image As Image
        Public Property ColorMaps As ColorMap()
    End Class

    Public Class ButtonUIElement
        Inherits UIElement
        Public Sub New(ByVal parent As UIElement)
            MyBase.New(parent)
        End Sub
        Public Property Appearance As Appearance
        Public Property Text As String
        Public Event ElementClick As UIElementEventHandler
    End Class

End Namespace
