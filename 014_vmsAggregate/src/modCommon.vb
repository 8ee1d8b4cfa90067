''' <summary>
''' Shared helper routines for parsing text into numbers, finding names in arrays, turning escape
''' codes into characters, making column names unique, copying a text file from one encoding to
''' another with progress reports, picking an unused temporary folder name and showing a message box
''' above other windows. The routines share no state, so they can be called in any order.
''' </summary>
Module modCommon
    ''' <summary>
    ''' Convert string to integer.
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="ans"></param>
    ''' <returns>Return true if conversion was successful.</returns>
    ''' <remarks></remarks>
    Function asInteger(ByVal a As String, ByRef ans As Integer) As Boolean
        Try
            ' CLng rounds "3.7" to 4, and a result outside the Integer range throws on assignment,
            ' so it returns False; ans may already hold the rounded value when the dot check below
            ' rejects the input.
            ans = CLng(a)
            Dim ss() As String
            ss = Split(a, ".")
            ' Any dot makes the split give two or more parts, so text like "3.0" or "3.7" is
            ' rejected as an integer.
            If UBound(ss) >= 1 Then
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Convert string to double.
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="ans"></param>
    ''' <returns>Return true if conversion was successful.</returns>
    ''' <remarks></remarks>
    Function asDouble(ByVal a As String, ByRef ans As Double) As Boolean
        Try
            ans = CDbl(a)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Linear search on name list. Return index of a element.
    ''' </summary>
    ''' <param name="nameList"></param>
    ''' <param name="name"></param>
    ''' <returns>If name is not found, then return -1.</returns>
    ''' <remarks></remarks>
    Function searchIndex(ByRef nameList() As String, ByVal name As String) As Long
        Dim i As Long

        ' Returns the index of the first match, so later duplicates are never reported.
        For i = LBound(nameList) To UBound(nameList)
            If nameList(i) = name Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Convert escape sequence chars.
    '''  "\t" -> "tab"
    '''  "\n" -> return code
    ''' </summary>
    ''' <param name="s"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function convertEscapeSequence(s As String) As String
        ' Only exact two-character codes are converted, so "\t" alone works but text such as "a\t"
        ' is returned unchanged.
        If s.Length <> 2 Then
            Return s
        End If
        If CType(s(0), String) <> "\" Then
            Return s
        End If
        If s(1) = "t"c Then
            Return vbTab
        ElseIf s(1) = "n"c Then
            Return vbCrLf
        Else
            Return s
        End If
    End Function
    Function quote(s As String) As String
        Return """" + s + """"
    End Function
    Sub getUniqueColNames(ByRef nams() As String, ByRef newNams() As String)
        Dim nam As String, i As Integer, cnt As Integer, j As Integer
        ReDim newNams(UBound(nams))
        cnt = 0
        For i = 0 To UBound(nams)
            ' Empty names become "A" before duplicates are checked.
            If nams(i) = "" Then
                nam = "A"
            Else
                nam = nams(i)
            End If
            newNams(i) = nam
            j = 0
            Do While j <= i - 1
                If newNams(i) = newNams(j) Then
                    ' One counter is shared by all names, so suffixes are not numbered per name;
                    ' for example "x","x","x" becomes "x","x0","x1", and "a","a","b","b" becomes
                    ' "a","a0","b","b1".
                    newNams(i) = nam + cnt.ToString
                    cnt += 1
                    ' Resetting j checks the new name against every earlier entry again, because a
                    ' suffixed name may collide with one already present.
                    j = 0
                Else
                    j += 1
                End If
            Loop
        Next
    End Sub
    Function getUniqueColName(nam As String, ByRef columns As System.Data.DataColumnCollection) As String
        Dim cnt As Integer
        Dim tempName As String = nam
        cnt = 0
        ' Tries nam, then nam0, nam1 and so on until the name is free; for example, with "v" and
        ' "v0" taken, it returns "v1".
        Do While columns.Contains(tempName)
            tempName = nam + cnt.ToString
            cnt += 1
        Loop
        Return tempName
    End Function
    Function getUniqueColName(nam As String, ByRef q As IEnumerable(Of String)) As String
        Dim cnt As Integer
        Dim tempName As String = nam
        cnt = 0
        Do While q.Contains(tempName)
            tempName = nam + cnt.ToString
            cnt += 1
        Loop
        Return tempName
    End Function

    Function transEncode(inputFile As String, inputEnc As System.Text.Encoding, _
                         outputFile As String, outputEnc As System.Text.Encoding, _
                         outputRowNum As Long, callbackByte As Long, _
                         callback As Action(Of Double)) As Int16
        ' Returns 1 when the input file does not exist and 0 after a completed copy.
        If Not System.IO.File.Exists(inputFile) Then
            Return 1
        End If
        Dim fi As New System.IO.FileInfo(inputFile)
        Dim maxSz As Long = fi.Length
        Dim rEnc As New System.IO.StreamReader(inputFile, inputEnc)
        Dim wEnc As System.IO.StreamWriter = Nothing
        Dim readByte As Long = 0
        Dim s As String
        Dim callbackByteCnt As Long = 0
        Dim rowCnt As Integer = 0
        Try
            wEnc = New System.IO.StreamWriter(outputFile, False, outputEnc)
            While Not rEnc.EndOfStream
                s = rEnc.ReadLine()
                ' The byte count leaves out line terminators, so the reported percentage of the
                ' file length can end below 100.
                readByte += inputEnc.GetByteCount(s)
                wEnc.WriteLine(s)
                If Not callback Is Nothing Then
                    ' Because callbackByteCnt starts at zero, the first line always reports
                    ' progress; after that, a report is made each time another callbackByte bytes
                    ' have been read.
                    If readByte >= callbackByteCnt Then
                        callback(CType(readByte / maxSz * 100, Double))
                        callbackByteCnt += callbackByte
                    End If
                End If
                rowCnt += 1
                ' A negative outputRowNum copies every line; otherwise the count is checked after
                ' each line is written.
                If outputRowNum >= 0 Then
                    If rowCnt >= outputRowNum Then
                        Exit While
                    End If
                End If
            End While
        Finally
            ' The reader is opened before Try, so Finally can always close it, while the writer is
            ' closed only if it was created.
            rEnc.Close()
            If wEnc IsNot Nothing Then wEnc.Close()
        End Try
        Return 0
    End Function
    Function getTmpFolderName(rootFolder As String) As String
        Dim tmp As String
        ' Returns only the folder name, not the combined path, and does not create the folder.
        tmp = IO.Path.GetRandomFileName
        Do While IO.Directory.Exists(IO.Path.Combine(rootFolder, tmp))
            tmp = IO.Path.GetRandomFileName
        Loop
        Return tmp
    End Function
    Function msgboxTopmost(text As String) As MsgBoxResult
        ' SystemModal keeps the box above the windows of other programs.
        Dim r As MsgBoxResult = MsgBox(text, MsgBoxStyle.SystemModal)
        Return r
    End Function
End Module
