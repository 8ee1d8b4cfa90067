' Tracks the open chart controls in a Hashtable that maps each control to its ChartContent.
' AddChartToList and RemoveChartFromList keep one entry per control and report whether the table
' changed. The other methods walk the table, and most of them act only on keys that are
' ChartViewer. GetNextOne lets a caller step through the keys across several calls by holding the
' enumerator. The table must not be changed during such a walk, because a Hashtable enumerator
' then throws on MoveNext.
Imports VMStudio.ResultView

#Region "チャートテーブルを管理するクラス"
''' <summary>
'''  チャートコントロールテーブルを管理するクラス
''' </summary>
Public Class clsChartViewers

#Region "内部変数"
    ''' <summary>
    ''' Key is the chart control, value is its ChartContent; entries are added only through
    ''' AddChartToList.
    ''' </summary>
    Private m_chartContentTable As Hashtable
#End Region

    Public Sub New()
        m_chartContentTable = New Hashtable
    End Sub

#Region "チャート数を取得する"

    ''' <summary>
    '''  チャートの数を取得する
    ''' </summary>
    Public Function GetChartNum() As Integer
        Return m_chartContentTable.Count
    End Function
#End Region

#Region "チャートを追加する"
    ''' <summary>
    '''  チャートコントロールテーブルに，現在表示されているチャートコントロールを追加する．
    '''  すでに追加されていればその旨返す。
    ''' </summary>
    ''' <param name="chart">追加するチャート</param>
    ''' <param name="cc">追加する ChartContent </param>
    Public Function AddChartToList(ByVal chart As System.Windows.Forms.Control, ByVal cc As ChartContent) As Boolean
        ' 入ったチャートが既にテーブルにある場合
        If m_chartContentTable.Contains(chart) Then
            ' On a duplicate, the stored ChartContent is left unchanged.
            Return False
        End If
        m_chartContentTable(chart) = cc
        Return True
    End Function
#End Region

#Region "チャートを削除する"
    ''' <summary>
    '''  チャートコントロールをチャートテーブルから削除する．
    '''  また削除できたか否かを返す．
    ''' </summary>
    ''' <param name="chart">削除するチャート</param>
    Public Function RemoveChartFromList(ByVal chart As Control) As Boolean
        ' 入ってきたチャートがない場合
        If Not m_chartContentTable.Contains(chart) Then
            Return False
        End If
        m_chartContentTable.Remove(chart)
        Return True
    End Function
#End Region

#Region "各チャートコントロールのデータ選択を再描画する"
    ''' <summary>
    '''  チャートコントロールテーブル内のすべてのチャートコントロールに対し，
    '''  データの選択状態を再描画させる．
    ''' </summary>
    Public Sub UpdateDataSelectedState()
        Dim key As Object
        ' The walk follows the Hashtable's internal order, which is not the order in which charts
        ' were added.
        Dim e As IDictionaryEnumerator = m_chartContentTable.GetEnumerator


        While e.MoveNext
            key = e.Key

            ' チャートコントロールなら，データの選択状態をアップデートする．
            If TypeOf key Is ChartViewer Then
                ' key is typed Object, so this call is resolved at run time.
                key.Redraw()
            End If
        End While
    End Sub
#End Region

#Region "チャートコントロールを取得する"
    ''' <summary>
    '''  チャートテーブルからチャートコントロールに対応する ChartContent を取得する．
    ''' </summary>
    ''' <param name="chart">取得するキー（チャートコントロール）</param>
    Public Function GetChartContent(ByVal chart As Control) As ChartContent
        ' A missing key yields Nothing from the Hashtable indexer rather than throwing.
        Dim obj As Object = m_chartContentTable(chart)
        ' 既に追加されていたか否か
        If IsNothing(obj) Or Not TypeOf obj Is ChartContent Then
            Return Nothing
        End If
        Return DirectCast(obj, ChartContent)
    End Function
#End Region

#Region "チャートコントロールを順に取得する"
    ''' <summary>
    '''  返ってきた IDictionaryEnumerator からキー（チャートコントロール）を取り出す．
    ''' </summary>
    Public Function GetNextOne(ByRef e As IDictionaryEnumerator) As Control
        ' 受け取ったe が Nothing だったらenumerater を開始する．
        If IsNothing(e) Then
            ' Passing Nothing starts a new walk; the caller keeps e between calls, and Nothing is
            ' returned once every key has been returned.
            e = m_chartContentTable.GetEnumerator
        End If
        ' Enumerater から要素を取り出す．
        If Not e.MoveNext Then
            Return Nothing
        End If
        Return e.Key
    End Function
#End Region

#Region "チャートを検索する"
    ''' <summary>
    '''  名前が chartName であるチャートコントロールをテーブル内から探す．
    '''  見つからなかった場合，Nothingを返す．
    ''' </summary>
    ''' <param name="chartName">探すチャート名</param>
    Public Function SearchChart(ByVal chartName As String) As Control
        Dim e As IDictionaryEnumerator = m_chartContentTable.GetEnumerator

        While e.MoveNext
            ' If several charts share a name, whichever comes first in hash order is returned.
            If TypeOf e.Key Is ChartViewer _
                AndAlso DirectCast(e.Key, ChartViewer).Name = chartName Then
                Return e.Key
            End If
        End While
        Return Nothing
    End Function

    ''' <summary>
    '''  ダミーチャートから ChartContent を検索する．
    ''' </summary>
    ''' <param name="dummy">検索するDummyCtrl </param>
    Public Function SearchChartFromDummyChart(ByVal dummy As Control) As Control
        Dim e As IDictionaryEnumerator = m_chartContentTable.GetEnumerator
        Dim cc As ChartContent

        While e.MoveNext
            ' Each value is cast to ChartContent, and the check below compares dummyObj with dummy
            ' by reference.
            cc = e.Value
            If cc.dummyObj Is dummy Then Return e.Key
        End While

        Return Nothing
    End Function
#End Region

#Region "全チャート再描画"
    ''' <summary>
    '''  テーブル内のすべてのチャートコントロールに対し，再描画するよう通知する．
    '''  また，チャートを描画しなおす．
    ''' </summary>
    Public Sub Redraw()
        Dim chart As ChartViewer
        Dim ax As ChartAxis
        Dim e As IDictionaryEnumerator = m_chartContentTable.GetEnumerator

        While (e.MoveNext)
            If TypeOf e.Key Is ChartViewer Then
                chart = DirectCast(e.Key, ChartViewer)
                If Not IsNothing(chart) Then
                    chart.Redraw(False)
                    ' The axis at index 2 of the first block is also redrawn after the chart.
                    ax = chart.Blocks.Item(0).Axes.Item(2)
                    If Not IsNothing(ax) Then ax.Redraw()
                End If
            End If
        End While
    End Sub
#End Region

#Region "チャートコントロール配列を取得する"
    ''' <summary>
    ''' Builds a new list of the ChartViewer keys, so adding to or removing from the list does not
    ''' change the table.
    ''' </summary>
    Public Function GetChartArray() As ArrayList
        Dim arr As New ArrayList
        Dim chart As ChartViewer
        Dim e As IDictionaryEnumerator = m_chartContentTable.GetEnumerator

        While (e.MoveNext)

            If TypeOf e.Key Is ChartViewer Then
                chart = e.Key
                If Not IsNothing(chart) Then
                    arr.Add(chart)
                End If
            End If
        End While

        Return arr
    End Function

#End Region

End Class
#End Region
