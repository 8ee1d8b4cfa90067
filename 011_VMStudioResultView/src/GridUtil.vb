' Interpolates scattered (x, y, z) samples onto a regular divNum by divNum grid. For each cell
' centre, GetMeshValue takes the three samples nearest in the xy plane from GetNearestKPoints and
' packs them into a 3×3 Matrix. GetZValue then solves for the plane through those three samples
' and reads z at the centre. Matrix supplies determinant, inverse and products for sizes 2 and 3
' only. Results come back as five parallel arrays indexed by cell.
Imports System.IO
Public Class GridUtil

#Region "Inner Class"
    ''' <summary>
    ''' Square matrix of side 2 or 3; _d mirrors the array side and bounds the loops.
    ''' </summary>
    Private Class Matrix
        Implements ICloneable
        Private _d As Integer
        Private _values(,) As Double

        ''' <summary>
        ''' _d is set from the array before the range check, so a 4×4 array leaves _d = 4 when the
        ''' exception is thrown; a non-square array throws before _d is touched.
        ''' </summary>
        Private Sub CheckDimension(ByVal values(,) As Double)
            If values.GetLength(0) <> values.GetLength(1) Then
                Throw New Exception("正方行列ではありません。")
            Else
                _d = values.GetLength(0)
            End If

            If _d < 2 Or 3 < _d Then
                Throw New Exception("2次元、3次元以外の行列は扱えません。")
            End If
        End Sub

        Public Sub New(ByVal values(,) As Double)
            CheckDimension(values)
            ' Keeps a copy, so later edits to the caller's array do not reach this matrix.
            Me._values = values.Clone
        End Sub

        ''' <summary>
        ''' Declared Shadows, so a call through an Object reference still gets Object.ToString.
        ''' </summary>
        Public Shadows Function ToString() As String
            Dim sw As New StringWriter

            For i As Integer = 0 To _d - 1
                For j As Integer = 0 To _d - 1
                    sw.Write(_values(i, j).ToString)
                    If j < _d - 1 Then
                        sw.Write(", ")
                    End If
                Next
                If i < _d - 1 Then
                    sw.WriteLine()
                End If
            Next

            Return sw.ToString
        End Function

        Public Sub New(Optional ByVal d As Integer = 3)
            If d < 2 Or 3 < d Then
                Throw New Exception("2次元、3次元以外の行列は扱えません。")
            End If
            ReDim _values(d - 1, d - 1)
            _d = d
        End Sub

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Double
            Get
                Return _values(row, col)
            End Get
            Set(ByVal value As Double)
                _values(row, col) = value
            End Set
        End Property

        Public ReadOnly Property Dimension() As Integer
            Get
                Return _d
            End Get
        End Property

        ''' <summary>
        ''' Builds the minor with row and col removed: the source indexes i2 and j2 run one ahead
        ''' once they pass the skipped row or column, so for _d = 3 and col = 1 the copied columns
        ''' are 0 and 2.
        ''' </summary>
        Public Function GetCofactorMatrix(ByVal row As Integer, ByVal col As Integer) As Matrix
            Dim mat As Matrix
            mat = New Matrix(_d - 1)

            Dim j2 As Integer = 0
            For j As Integer = 0 To _d - 2
                If j = col Then
                    j2 = j2 + 1
                End If
                Dim i2 As Integer = 0
                For i As Integer = 0 To _d - 2
                    If i = row Then
                        i2 = i2 + 1
                    End If
                    mat.Item(i, j) = Me.Item(i2, j2)
                    i2 = i2 + 1
                Next i
                j2 = j2 + 1
            Next j

            Return mat
        End Function

        ''' <summary>
        ''' A 2×2 uses ad − bc directly; a 3×3 expands along row 0, and each Cofactor recurses into
        ''' a 2×2 minor, so the identity gives 1·1 + 0 + 0 = 1.
        ''' </summary>
        Public Function Determinant() As Double
            Dim sum As Double = 0
            If _d = 2 Then
                sum = _values(0, 0) * _values(1, 1) - _values(0, 1) * _values(1, 0)
            Else
                For j As Integer = 0 To _d - 1
                    sum += _values(0, j) * Cofactor(0, j)
                Next
            End If
            Return sum
        End Function

        Public Function Cofactor(ByVal row As Integer, ByVal col As Integer) As Double
            Return Me.GetCofactorMatrix(row, col).Determinant * (-1.0) ^ (row + col)
        End Function

        Public Function Inverse() As Matrix
            Dim det As Double = Me.Determinant
            ' Only an exactly zero determinant is rejected; a tiny nonzero one still divides
            ' through.
            If det = 0 Then
                Throw New Exception("逆行列は存在しません。")
            End If

            ' The 2×2 case swaps the diagonal and negates the off-diagonal, each divided by det.
            If _d = 2 Then
                Dim m As Double(,) = New Double(1, 1) {}
                m(0, 0) = _values(1, 1) / det
                m(1, 0) = -_values(1, 0) / det
                m(0, 1) = -_values(0, 1) / det
                m(1, 1) = _values(0, 0) / det
                Return New Matrix(m)
            End If

            Dim values(_d - 1, _d - 1) As Double

            'Cf[c, r] = m[r,c].Cofactor()/det;  [c,r]
            For col As Integer = 0 To _d - 1
                For row As Integer = 0 To _d - 1
                    ' This is the adjugate: entry (row, col) takes the cofactor at the transposed
                    ' position (col, row).
                    values(row, col) = Me.Cofactor(col, row) / det
                Next
            Next

            Dim mat As Matrix = New Matrix(values)

            Return mat
        End Function

        Public Function Inversible() As Boolean
            Return Me.Determinant <> 0.0#
        End Function

        ''' <summary>
        ''' Entry (n, m) sums row n of this matrix times column m of mat; both sizes must match.
        ''' </summary>
        Public Function MultipledBy(ByVal mat As Matrix) As Matrix
            If _d <> mat.Dimension Then
                Throw New Exception("この掛け算はできません。")
            End If

            Dim mat2 As Matrix = New Matrix(_d)
            For n As Integer = 0 To _d - 1
                For m As Integer = 0 To _d - 1
                    Dim sum As Double = 0
                    For k As Integer = 0 To _d - 1
                        sum += _values(n, k) * mat.Item(k, m)
                    Next
                    mat2.Item(n, m) = sum
                Next
            Next
            Return mat2
        End Function

        Public Function MultipledBy(ByVal vec As Vector) As Vector
            If _d <> vec.Dimension Then
                Throw New Exception("この掛け算はできません。")
            End If

            Dim vec2 As Vector = New Vector(_d)
            For n As Integer = 0 To _d - 1
                Dim sum As Double = 0
                For m As Integer = 0 To _d - 1
                    sum += _values(n, m) * vec.Item(m)
                Next
                vec2.Item(n) = sum
            Next

            Return vec2
        End Function

        Public Function Clone() As Object Implements ICloneable.Clone
            Dim values As Double(,) = _values.Clone
            Return New Matrix(values)
        End Function

    End Class

    ''' <summary>
    ''' Unlike Matrix, Vector places no bound on its length.
    ''' </summary>
    Private Class Vector
        Implements ICloneable
        Private _d As Integer
        Private _values() As Double
        Public Sub New(ByVal values() As Double)
            Me._values = values.Clone
            _d = _values.Length
        End Sub

        Public Sub New(Optional ByVal d As Integer = 3)
            ReDim _values(d - 1)
            _d = d
        End Sub

        Public ReadOnly Property Dimension() As Integer
            Get
                Return _d
            End Get
        End Property

        Default Public Property Item(ByVal i As Integer) As Double
            Get
                Return _values(i)
            End Get
            Set(ByVal Value As Double)
                _values(i) = Value
            End Set
        End Property

        Public Function Clone() As Object Implements ICloneable.Clone
            Dim values As Double() = _values.Clone
            Return New Vector(values)
        End Function

    End Class

    ''' <summary>
    ''' Pairs a sample's position in the input arrays with its distance, so sorting keeps the index.
    ''' </summary>
    Private Structure IndexedValue
        Public index As Integer
        Public Value As Double
    End Structure

    Private Class IndexedValueComparer
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim vx As IndexedValue = DirectCast(x, IndexedValue)
            Dim vy As IndexedValue = DirectCast(y, IndexedValue)

            ' Orders by ascending distance. Equal distances compare as 0, and Array.Sort is not
            ' stable, so ties come out in no fixed order. A NaN distance makes Math.Sign throw.
            Return Math.Sign(vx.Value - vy.Value)
        End Function
    End Class
#End Region

    ''' <summary>
    ''' ノイズを入れる
    ''' </summary>
    Private Shared Sub AddNoize(ByVal pos As Matrix)
        ' For each column, e is one hundredth of the mean absolute value, and each entry moves by
        ' (Rnd·2−1)·e, within [−e, e). A column 2, −4, 6 has mean 4, so e = 0.04; an all-zero
        ' column is left unchanged.
        For c As Integer = 0 To pos.Dimension - 1
            Dim d As Double = 0
            For r As Integer = 0 To pos.Dimension - 1
                d += Math.Abs(pos.Item(r, c))
            Next
            d /= pos.Dimension

            Dim e As Double = d / 100

            For r As Integer = 0 To pos.Dimension - 1
                pos.Item(r, c) += (Rnd(1) * 2 - 1) * e
            Next
        Next
    End Sub

    ''' <summary>
    ''' x,yが与えられた時にzを求める
    ''' </summary>
    Private Shared Function GetZValue(ByVal pos As Matrix, ByVal x As Double, ByVal y As Double)
        ' Each row of pos is one sample (x, y, z). Solving pos·(a, b, c) = (1, 1, 1) gives the
        ' plane ax + by + cz = 1 through all three samples. Samples (1,0,1), (0,1,1) and (0,0,1)
        ' yield a = b = 0 and c = 1, so z = 1 everywhere.
        Dim vectorForInverse As New Vector(New Double() {1, 1, 1}) '逆行列を乗じるためのベクトル
        Dim a As Double, b As Double, c As Double '一般解 ax+by+cz=1に用いる係数
        Dim result As Vector '座標を求める解(結果)を入れるベクトル変数

        Dim cnt As Integer = 0
        Do

            ' Inverse throws when the samples are repeated, collinear or on a plane through the
            ' origin, since the matrix is then singular; the Catch absorbs it.
            Try
                '平面を求める
                result = pos.Inverse.MultipledBy(vectorForInverse)
                a = result.Item(0)
                b = result.Item(1)
                c = result.Item(2)

                'zの値を求める
                If c <> 0 Then
                    Return (1 - a * x - b * y) / c
                End If
            Catch ex As Exception
                '以前は位置の任意変更で対応していましたが
                'これをやると上下が逆になってしまいます。
                '理由は不明です。
                '何れにしろ等間隔であれば全ての線が等しい傾斜
                '持つので現状では補間計算はできないと思います。
            End Try

            ' Every path returns on the first pass, so the loop body runs once, and both failure
            ' cases yield zero.
            Return Decimal.Zero
        Loop

    End Function


    ''' <summary>
    ''' 与えられたXY座標とK個のXY座標を持つ配列から、与えられたXY座標に最も近いK個のXY座標を取り出す
    ''' </summary>
    ''' <returns>K個のポジション点を表す値を持つ配列</returns>
    Private Shared Function GetNearestKPoints(ByVal x As Double, ByVal y As Double, ByVal xvalues() As Double, ByVal yvalues() As Double, Optional ByVal k As Integer = 3) As Integer()
        ' Computes every Euclidean xy distance, sorts them all and keeps the first k indices; with
        ' fewer than k samples, k drops to their count.
        Dim len As Integer = xvalues.Length
        If (len <> yvalues.Length) Then
            Throw New Exception("配列の長さが一致しません。")
        End If

        If len < k Then k = len

        Dim iarr(len - 1) As IndexedValue
        For i As Integer = 0 To len - 1
            Dim dx As Double = xvalues(i) - x
            Dim dy As Double = yvalues(i) - y
            iarr(i).index = i
            iarr(i).Value = Math.Sqrt(dx * dx + dy * dy)
        Next

        Array.Sort(iarr, New IndexedValueComparer)

        Dim pos(k - 1) As Integer
        For i As Integer = 0 To k - 1
            pos(i) = iarr(i).index
        Next
        Return pos
    End Function

    ''' <summary>
    ''' Sorts a copy so the caller's order is kept; an empty array throws on the index.
    ''' </summary>
    Private Shared Function MaxVal(ByVal values() As Double) As Double
        Dim data() As Double = DirectCast(values.Clone, Double())
        Array.Sort(data)
        Return data(data.Length - 1)
    End Function

    Private Shared Function MinVal(ByVal values() As Double) As Double
        Dim data() As Double = DirectCast(values.Clone, Double())
        Array.Sort(data)
        Return data(0)
    End Function

    ''' <summary>
    ''' The three arrays must be parallel and hold at least three samples, because each cell reads
    ''' k(0) to k(2); only the x and y lengths are checked. The default divNum of 30 gives 900
    ''' cells.
    ''' </summary>
    Shared Function GetMeshValue(ByVal xvalues() As Double, ByVal yvalues() As Double, ByVal zvalues() As Double, Optional ByVal divNum As Integer = 30) As Array()
        If divNum <= 0 Then
            Throw New Exception("分割数が不正です。")
        End If

        Dim k() As Integer

        Dim dx As Double, dy As Double
        Dim x As Double, y As Double

        Dim xArr(divNum ^ 2 - 1) As Integer
        Dim yArr(divNum ^ 2 - 1) As Integer
        Dim xd(divNum ^ 2 - 1) As Double
        Dim yd(divNum ^ 2 - 1) As Double
        Dim zd(divNum ^ 2 - 1) As Double

        Dim xx As Double, yy As Double
        Dim minx As Double = MinVal(xvalues), miny As Double = MinVal(yvalues)
        xx = MaxVal(xvalues) : yy = MaxVal(yvalues)
        ' Cell size comes from the data's bounding box: x from 0 to 30 with divNum 30 gives dx =
        ' 1.
        dx = (xx - minx) / divNum : dy = (yy - miny) / divNum

        ' A zero span would stack every centre on one point; with 1 the centres fall at min + 0.5,
        ' min + 1.5 and so on.
        If dx = 0 Then dx = 1
        If dy = 0 Then dy = 1

        For i As Integer = 0 To divNum - 1
            For j As Integer = 0 To divNum - 1
                ' The index is row-major with y varying fastest: with divNum 30, i = 2 and j = 5
                ' give 65.
                Dim itr As Integer = j + i * divNum
                x = minx + dx * (i + 0.5D) : y = miny + dy * (j + 0.5D)

                k = GetNearestKPoints(x, y, xvalues, yvalues, 3)

                Dim m As Matrix = New Matrix(New Double(,) {{xvalues(k(0)), yvalues(k(0)), zvalues(k(0))}, _
                                                        {xvalues(k(1)), yvalues(k(1)), zvalues(k(1))}, _
                                                        {xvalues(k(2)), yvalues(k(2)), zvalues(k(2))}})
                ' Singular or vertical-plane cases come back as zero, not as a missing value.
                Dim z As Double = GetZValue(m, x, y)

                xArr(itr) = i
                yArr(itr) = j
                xd(itr) = x
                yd(itr) = y
                zd(itr) = z

            Next

        Next

        ' Slots 0 and 1 hold integer cell indexes, 2 and 3 the centre coordinates, and 4 the
        ' interpolated z.
        Dim result(4) As Array

        result(0) = xArr
        result(1) = yArr
        result(2) = xd
        result(3) = yd
        result(4) = zd

        Return result

    End Function

End Class
