' Builds chart summary data from a late-bound data source. Counter and histogram results come from
' a generated script run through ScriptUtil.RunScript. Box-plot data is computed here from the
' column values grouped by key. The private helpers supply the value range, histogram bin tuning,
' mean, standard deviation, median and outlier split. GetMedian and GetOutliers change the list
' they are given, and ApplyBox relies on this.
Option Strict Off
Option Explicit On 
Imports System.Text

Public Class SummaryFilter
    ''' <summary>
    ''' Returns 0 for a null or empty array, otherwise the largest element; ArrayMin works the same
    ''' way for the smallest.
    ''' </summary>
    Private Shared Function ArrayMax(ByVal values As Double()) As Double
        If (IsNothing(values)) Then Return 0
        If ((values.Length <= 0)) Then Return 0

        Dim min As Double = values(0)
        For idx As Integer = 1 To values.Length - 1
            min = Math.Max(min, values(idx))
        Next
        Return min
    End Function

    Private Shared Function ArrayMin(ByVal values As Double()) As Double

        If (IsNothing(values)) Then Return 0
        If ((values.Length <= 0)) Then Return 0

        Dim min As Double = values(0)
        For idx As Integer = 1 To values.Length - 1
            min = Math.Min(min, values(idx))
        Next
        Return min
    End Function

    ''' <summary>
    ''' Val turns each cell into a number, so text without a leading number counts as 0, and an
    ''' empty column gives 0 for both bounds.
    ''' </summary>
    Private Shared Sub GetMinMax(ByVal ds As Object, ByVal colName As String, ByRef maxVal As Double, ByRef minVal As Double)
        Dim oneCol As Array = DSUtil.GetOneCol(ds, colName)
        Dim vals(oneCol.Length - 1) As Double
        For idx As Double = 0 To vals.Length - 1
            vals(idx) = Val(oneCol(idx))
        Next

        maxVal = ArrayMax(vals)
        minVal = ArrayMin(vals)

    End Sub

    ''' <summary>
    ''' Rounds the range outward at the scale of its leading digit and picks a step that is a whole
    ''' number or a unit fraction at that scale. Bins are added if the requested count cannot reach
    ''' the maximum. Example: max 87, min 3, 8 bins gives magnification 1, a range of 0 to 9 and k =
    ''' 1.125, so the step is 1. Scaled back, that is 0 to 90 with step 10. Eight bins reach only
    ''' 80, so the count becomes 10 and the maximum 100. Needs max greater than min, which ApplyHist
    ''' checks.
    ''' </summary>
    Private Shared Sub CheckHistParameter(ByRef histCount As Integer, ByRef maxVal As Double, ByRef minVal As Double)
        Dim magnification As Integer = CType(Math.Floor(Math.Log10(maxVal - minVal)), Integer)
        maxVal = CType(Math.Ceiling(maxVal / (10 ^ magnification)), Double)
        minVal = CType(Math.Floor(minVal / (10 ^ magnification)), Double)

        Dim interval As Double = (maxVal - minVal)
        Dim k As Double = (interval / histCount)
        Dim flk As Double
        If (k = 0) Then
            flk = 1
        End If
        If (k < 1) Then
            flk = CType(1 / Math.Floor(1 / k + 1), Double)
        Else
            flk = Math.Floor(k)
        End If

        minVal = minVal * (10 ^ magnification)
        maxVal = maxVal * (10 ^ magnification)

        flk = flk * (10 ^ magnification)

        If (minVal + flk * histCount < maxVal) Then
            histCount = CType(Math.Floor((maxVal - minVal) / flk) + 1, Integer)
            maxVal = CType(minVal + flk * histCount, Double)
        End If

    End Sub

    ''' <summary>
    ''' Returns the mean of each value raised to factor, converting with Val; with no values it
    ''' returns 0.
    ''' </summary>
    Private Shared Function GetAverage(ByVal values As System.Collections.IEnumerable, Optional ByVal factor As Integer = 1) As Double
        Dim total As Double = 0
        Dim count As Integer = 0
        Dim enumerator As IEnumerator
        enumerator = values.GetEnumerator()
        While enumerator.MoveNext()
            Dim value As Double = Val(enumerator.Current)
            value = value ^ factor
            total = total + value
            count = count + 1
        End While

        If count > 0 Then
            Return total / count
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Population standard deviation, taken as the mean of squares minus the squared mean; 1 and 3
    ''' give sqrt(5 - 4) = 1.
    ''' </summary>
    Private Shared Function GetStdDev(ByVal values As System.Collections.IEnumerable) As Double
        Dim avg As Double = GetAverage(values, 2)
        Dim avg2 As Double = GetAverage(values, 1)

        Return CType(Math.Sqrt(avg - avg2 ^ 2), Double)
    End Function

    ''' <summary>
    ''' Sorts the list in place, then takes the middle item, or for an even count the mean of the
    ''' two middle items (positions 1 and 2 of four).
    ''' </summary>
    Private Shared Function GetMedian(ByVal values As ArrayList) As Double
        Dim count As Integer = values.Count

        If (count = 0) Then Return 0

        values.Sort()

        Dim pos As Integer

        If (count Mod 2 = 1) Then
            pos = CType(Int(count / 2), Integer)
            Return values.Item(pos)
        Else
            pos = CType(Int(count / 2), Integer)
            Return (values.Item(pos) + values.Item(pos - 1)) / 2
        End If

    End Function

    ''' <summary>
    ''' Values farther than 1.5 standard deviations from the median are removed from the given list
    ''' and returned. For 1, 2, 3, 4, 100 the deviation is about 39 and the median is 3, so only 100
    ''' lies past the upper limit of about 61.5.
    ''' </summary>
    Private Shared Function GetOutliers(ByVal values As ArrayList) As ArrayList
        Dim count As Integer = values.Count

        Dim stdDev As Double = GetStdDev(values)
        Dim median As Double = GetMedian(values)
        Dim outLiers As New ArrayList
        Dim upperLimit As Double = CType(median + stdDev * 1.5, Double)
        Dim lowerLimit As Double = CType(median - stdDev * 1.5, Double)

        Dim idx As Integer
        ' Walking backward keeps the indices still to visit valid after RemoveAt. Because
        ' GetMedian already sorted the list, outliers are collected from largest to smallest.
        For idx = count - 1 To 0 Step -1
            Dim val As Double = CType(values.Item(idx), Double)
            If (val < lowerLimit Or upperLimit < val) Then
                values.RemoveAt(idx)
                outLiers.Add(val)
            End If
        Next idx

        Return outLiers

    End Function

    ''' <summary>
    ''' Runs sys_proc, sorts output twice, and passes the parameter block as the additional script,
    ''' which is written after the dump_to_file line. The key and value column names fill two of its
    ''' lines.
    ''' </summary>
    Public Shared Function ApplyCounter(ByVal ds As Object, ByVal valCol As String, Optional ByVal keyCol As String = "") As Object

        Dim sbScript As New StringBuilder
        With sbScript
            .Append("sys_proc(1, input, ?output);")
            .Append(vbCrLf)

            .Append("output = sort( output, 2, 1 );")
            .Append(vbCrLf)

            .Append("output = sort( output, 1, 0 );")
            .Append(vbCrLf)
        End With

        Dim sbIcon As New System.Text.StringBuilder
        Dim iconSw As New System.IO.StringWriter(sbIcon)

        With iconSw
            .WriteLine("##======== Parameter for Process Icon ========")
            .WriteLine("## Summary")
            .WriteLine("function=集計")
            .WriteLine("key=1")
            .WriteLine("icon_name=集計")
            .WriteLine("memo=集計")

            .WriteLine("集計方法=項目カウンタ")
            .WriteLine("集計キー列名=" + keyCol)
            .WriteLine("集計対象列名=" + valCol)
            .WriteLine("結果形式=リスト")
            .WriteLine("input_vdt_file=")

            .WriteLine("max_memory=260000000")
            .WriteLine("input=")

        End With

        Return ScriptUtil.RunScript(ds, sbScript.ToString(), sbIcon.ToString())
    End Function

    Public Shared Function ApplyHist(ByVal ds As Object, _
                                     ByVal valCol As String, _
                                     Optional ByVal histCount As Integer = 8, _
                                     Optional ByVal autoAdjust As Boolean = False, _
                                     Optional ByVal autoRange As Boolean = True, _
                                     Optional ByVal maxVal As Double = 0, Optional ByVal minVal As Double = 0) As Object

        ' With autoRange, the passed bounds are replaced by the column's own maximum and minimum.
        ' Tuning is skipped when the range is empty or reversed.
        If (autoRange) Then
            GetMinMax(ds, valCol, maxVal, minVal)
        End If

        If (autoAdjust AndAlso maxVal > minVal) Then
            CheckHistParameter(histCount, maxVal, minVal)
        End If

        ' The generated line looks like output = hist(input("x"), followed by the fixed parameter
        ' name, the bin count and then {min,max}, for example 10, {0,100});.
        Dim sbScript As New StringBuilder
        With sbScript
            .Append("output = hist(input(")
            .Append(""""c)
            .Append(valCol)
            .Append(""""c)
            .Append("), ")
            .Append(""""c)
            .Append("刻み数")
            .Append(""""c)
            .Append(", ")
            .Append(histCount.ToString())
            .Append(", {")
            .Append(minVal.ToString())
            .Append(",")
            .Append(maxVal.ToString())
            .Append("});")
            .Append(vbCrLf)

        End With

        Return ScriptUtil.RunScript(ds, sbScript.ToString())
    End Function

    Public Shared Function ApplyHistByWidth(ByVal ds As Object, ByVal valCol As String, ByVal width As Double, Optional ByVal autoRange As Boolean = True, _
                                            Optional ByVal maxVal As Double = 0, Optional ByVal minVal As Double = 0) As Object

        If (autoRange) Then
            GetMinMax(ds, valCol, maxVal, minVal)
        End If

        ' The bin count is rounded up and the maximum moved to a whole number of widths, so 0 to
        ' 95 with width 10 gives 10 bins ending at 100. ApplyHist then uses these values as they
        ' are, without auto range or tuning.
        Dim histCount As Integer = CType(Math.Ceiling((maxVal - minVal) / width), Integer)
        maxVal = minVal + width * histCount

        Return ApplyHist(ds, valCol, histCount, False, False, maxVal, minVal)

    End Function

    ''' <summary>
    ''' Groups the value column by the key column. For each key in sorted order it removes outliers,
    ''' then records the lowest, highest and quarter-position values of the rest as Low, High, Open
    ''' and Close. outLierDS receives X/Y points: the key's index paired with each outlier, plus its
    ''' highest, middle and lowest remaining value.
    ''' </summary>
    Public Shared Function ApplyBox(ByVal ds As Object, ByVal valCol As String, ByVal keyCol As String, ByRef outLierDS As Object) As Object

        Dim hts As New System.Collections.Hashtable()
        Dim rowCount As Integer = CType(ds.nRow, Integer)
        Dim rowIdx As Integer
        Dim oneCol As Array = ds.GetOneCol(valCol)
        Dim keyCol1 As Array = ds.GetOneCol(keyCol)

        For rowIdx = 0 To rowCount - 1
            Dim key As String = CType(keyCol1(rowIdx), String)
            Dim keyValues As System.Collections.ArrayList = CType(hts(key), System.Collections.ArrayList)
            If (IsNothing(keyValues)) Then
                keyValues = New System.Collections.ArrayList
                hts(key) = keyValues
            End If
            keyValues.Add(CType(oneCol(rowIdx), Double))
        Next

        Dim temp(hts.Keys.Count - 1) As String
        hts.Keys.CopyTo(temp, 0)
        Array.Sort(temp)

        Dim ds1 As DataSheet = New DataSheet()
        Dim outLierDS1 As DataSheet = New DataSheet()

        Dim keyCount As Integer = hts.Keys.Count
        Dim keys(keyCount - 1) As String
        Dim minVals(keyCount - 1) As Double
        Dim maxVals(keyCount - 1) As Double
        Dim openVals(keyCount - 1) As Double
        Dim closeVals(keyCount - 1) As Double

        Dim keyList As New ArrayList
        Dim outlierList As New ArrayList

        Dim tempKey As String
        Dim sortedKeyValues As ArrayList
        Dim tempOutLiers As ArrayList
        Dim idx As Integer
        Dim idx2 As Integer
        For idx = 0 To keyCount - 1

            'found key
            tempKey = CType(temp(idx), String)
            sortedKeyValues = CType(hts(tempKey), System.Collections.ArrayList)

            'detect out liers
            tempOutLiers = GetOutliers(sortedKeyValues)

            ' One X entry per outlier keeps keyList and outlierList the same length, so each X
            ' pairs with the Y at the same position.
            For idx2 = 0 To tempOutLiers.Count - 1
                keyList.Add(idx)
            Next
            outlierList.AddRange(tempOutLiers)

            'sort and get sigle box info.
            sortedKeyValues.Sort()
            Dim valCount As Integer = sortedKeyValues.Count
            keys(idx) = CType(tempKey, String)
            minVals(idx) = CType(sortedKeyValues(0), Double)
            maxVals(idx) = CType(sortedKeyValues(CType(valCount - 1, Integer)), Double)

            ' The positions are Int(n/4) and Int(3n/4) in the sorted remaining values; 8 values
            ' give indices 2 and 6, and the middle marker below uses index 4.
            openVals(idx) = CType(sortedKeyValues(CType(Int(valCount / 4), Integer)), Double)
            closeVals(idx) = CType(sortedKeyValues(CType(Int(3 * valCount / 4), Integer)), Double)

            keyList.Add(idx)
            keyList.Add(idx)
            keyList.Add(idx)
            outlierList.Add(sortedKeyValues(CType(valCount - 1, Integer)))
            outlierList.Add(sortedKeyValues(CType(Int(valCount / 2), Integer)))
            outlierList.Add(sortedKeyValues(0))

        Next

        ds1.SetArrayData(New System.Array() {keys, openVals, closeVals, maxVals, minVals}, New String() {"Key", "Open", "Close", "High", "Low"})
        outLierDS = New DataSheet
        outLierDS.SetArrayData(New System.Array() {keyList.ToArray(), outlierList.ToArray()}, New String() {"X", "Y"})

        Return ds1

    End Function

End Class
