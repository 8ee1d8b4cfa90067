' Stands in for the Infragistics editor controls and button (namespaces
' Infragistics.Win.UltraWinEditors and Infragistics.Win.Misc). Each is the Windows Forms control
' that does its work (CheckBox, ComboBox, TextBox, Button), with the events the code handles and
' ISupportInitialize, which the designers call.

Namespace Infragistics.Win.Misc

    Public Class UltraButton
        Inherits Button
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinEditors

    Public Class UltraCheckEditor
        Inherits CheckBox
        Implements ISupportInitialize

        ' Raised whenever Checked changes, by the user or by code.
        Public Event CheckedValueChanged As EventHandler

        Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
            MyBase.OnCheckedChanged(e)
            RaiseEvent CheckedValueChanged(Me, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraComboEditor
        Inherits ComboBox
        Implements ISupportInitialize

        ' Raised whenever the text changes, by choosing an item, typing or code.
        Public Event ValueChanged As EventHandler

        Public Shadows Property DropDownStyle As Infragistics.Win.DropDownStyle
            Get
                Return If(MyBase.DropDownStyle = ComboBoxStyle.DropDownList, Infragistics.Win.DropDownStyle.DropDownList, Infragistics.Win.DropDownStyle.DropDown)
            End Get
            Set(ByVal value As Infragistics.Win.DropDownStyle)
                MyBase.DropDownStyle = If(value = Infragistics.Win.DropDownStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        Private m_value As String = ""

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            CheckValue()
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            CheckValue()
        End Sub

        Private Sub CheckValue()
            If Text = m_value Then Return
            m_value = Text
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraTextEditor
        Inherits TextBox
        Implements ISupportInitialize

        ' Raised whenever the text changes.
        Public Event ValueChanged As EventHandler

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
