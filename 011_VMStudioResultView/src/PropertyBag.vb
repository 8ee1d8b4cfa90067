''' <summary>
''' Holds named settings in a Hashtable and serializes them through HashItems, since Hash is
''' excluded from XML. Reading HashItems turns each entry into a key, text and type name; writing it
''' rebuilds the table with every value kept as text. GetProperty converts a stored value to the
''' default's type and writes the result back, so restored text becomes typed on its first typed
''' read.
''' </summary>
Public Class PropertyBag
    Private _hash As New Hashtable()

#Region "Public method & property"

    <Xml.Serialization.XmlIgnore()> _
    Public Property Hash() As Hashtable
        Get
            Return Me._hash
        End Get
        Set(ByVal Value As Hashtable)
            Me._hash = Value
        End Set

    End Property

    ''' <summary>Hashの配列化</summary>
    ''' <returns>HashItems As HashItem()</returns>
    ''' <remarks>
    '''   Binds the Hashtable value to the nested items array.
    '''</remarks>
    Public Property HashItems() As HashItem()
        Get
            ' An empty table yields a zero-length array, since the array bounds become -1.
            If IsNothing(Me._hash) Then Return Nothing
            Return HashToArray(Me._hash)
        End Get
        Set(ByVal value As HashItem())
            Me._hash = ArrayToHash(value)
        End Set
    End Property

#End Region

#Region "Private method"

    ''' <summary>文字列化</summary>
    ''' <param name="value">基データ</param>
    ''' <returns>String</returns>
    Private Function ExportValue(ByVal value As Object) As String
        'exports a value to a string value which can be imported by ImportValue method

        If value.GetType().Name = "Color" Then
            Dim conv As New ColorConverter

            Dim s As String = conv.ConvertToString(value)
            Return s
        Else
            If value.GetType().IsEnum Then
                Return System.Enum.GetName(value.GetType(), value)
            Else
                Return value.ToString
            End If
        End If

    End Function

    ''' <summary>値取得</summary>
    ''' <param name="value">値</param>
    ''' <param name="tp">型</param>
    ''' <returns>Object</returns>
    Private Function ImportValue(ByVal value As String, ByVal tp As Type) As Object
        'imports a value from a string value (exported by ExportValue method)

        Select Case tp.Name
            Case "Color"
                Dim conv As ColorConverter = New ColorConverter

                Dim objColor As Color
                objColor = DirectCast(conv.ConvertFromString(value), Color)
                Return objColor
            Case "String"
                Return value
            Case Else
                If tp.IsEnum Then
                    Dim enumValue As [Enum]
                    Try
                        ' An unknown name makes Parse throw, and the result becomes Nothing.
                        enumValue = [Enum].Parse(tp, value)
                    Catch ex As Exception
                        enumValue = Nothing
                    End Try
                    Return enumValue
                Else
                    Select Case tp.Name
                        Case "Int32"
                            ' Val reads the leading number, so "12px" gives 12 and "abc" gives 0;
                            ' CInt rounds half to even, so "2.5" gives 2.
                            Return CInt(Val(value))
                        Case Else
                            Dim mtp As Reflection.MethodInfo = tp.GetMethod("Parse", New Type() {GetType(String)})
                            If IsNothing(mtp) Then
                                Return Nothing
                            End If
                            ' An exception inside Parse reaches the caller wrapped in
                            ' TargetInvocationException.
                            Return mtp.Invoke(mtp, New Object() {value})
                    End Select
                End If
        End Select
    End Function

    ''' <summary>文字列変換</summary>
    ''' <param name="hash">Hashtable</param>
    ''' <returns>HashItem()</returns>
    Private Function HashToArray(ByVal hash As Hashtable) As HashItem()
        Dim hashArray(hash.Count - 1) As HashItem
        Dim values(hash.Count - 1) As Object
        Dim keys(hash.Count - 1) As String

        ' Hashtable enumerates Keys and Values in matching order, so index i pairs each key with
        ' its value.
        hash.Values.CopyTo(values, 0)
        hash.Keys.CopyTo(keys, 0)

        Dim i As Integer

        For i = 0 To hash.Count - 1
            hashArray(i).Key = keys(i)

            If IsNothing(values(i)) Then
                hashArray(i).Value = ""
                hashArray(i).Type = "String"
            Else

                hashArray(i).Value = ExportValue(values(i))
                hashArray(i).Type = values(i).GetType.Name
            End If
        Next

        Return hashArray
    End Function

    ''' <summary>Hashへの変換</summary>
    ''' <param name="ary">HashItem()</param>
    ''' <returns>Hashtable</returns>
    ''' <remarks>
    '''   Converts the hash array to a hash table
    '''</remarks>
    Private Function ArrayToHash(ByVal ary() As HashItem) As Hashtable
        Dim hash As New Hashtable()
        Dim i As Integer


        For i = 0 To ary.Length - 1
            ' Every value is imported as String whatever its Type field says, and a repeated key
            ' keeps its last value.
            hash(ary(i).Key) = ImportValue(ary(i).Value, GetType(String))
        Next

        Return hash
    End Function

#End Region

#Region "Common property set or get"

    ''' <summary>変数のセットメソッド</summary>
    ''' <param name="key">検索文字</param>
    ''' <param name="value">設定値</param>
    ''' <param name="defval">デフォルト値</param>
    Public Sub SetProperty(ByVal key As String, ByVal value As Object, ByVal defval As Object)
        ' Overwrites any existing entry; storing Nothing makes GetProperty return the default.
        Me._hash.Item(key) = value
    End Sub
    ''' <summary>変数のゲットメソッド</summary>
    ''' <param name="key">検索文字</param>
    ''' <param name="defval">デフォルト値</param>
    ''' <returns>Object</returns>
    ''' <remarks>
    ''' 型の違い、検索キーの存在をチェック
    ''' </remarks>
    Public Function GetProperty(ByVal key As String, ByVal defval As Object) As Object

        Dim objValue As Object = Me._hash.Item(key)

        If IsNothing(objValue) Then
            Return defval
        End If

        ' Types are compared by short name only. A stored "12" with defval 0 exports as "12",
        ' imports as Int32 12, and 12 then replaces the text.
        If objValue.GetType.Name <> defval.GetType.Name Then
            Dim rtnvalue As Object
            rtnvalue = Me.ImportValue(Me.ExportValue(objValue), defval.GetType)
            ' A failed conversion falls back to defval, which is then stored over the original
            ' value.
            If IsNothing(rtnvalue) Then
                rtnvalue = defval
            End If
            Me._hash.Item(key) = rtnvalue
            Return rtnvalue
        Else
            Return objValue
        End If

    End Function

#End Region

End Class
