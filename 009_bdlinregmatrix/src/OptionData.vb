''' <summary>
''' OptionData holds the settings for one model run: a column count, a positive epoch limit, scaling
''' and tuning switches, a target column index, and a per-column array that marks explanatory
''' columns. Each setting can be set directly, parsed back from a string, or read as a value or
''' through Str. The column count must be set first, because set_nkey, load_nkey_from_str and
''' initialize all re-create the flag array. The explanatory positions are always derived from the
''' flags, leaving out the target column.
''' </summary>
Public Class OptionData
    '---------------------------------------------------
    Private nkey As Integer
    Private epoch_max As Integer
    Private scaling_flag As Boolean
    Private tuning_flag As Boolean
    Private target_var As Integer
    ''' <summary>
    ''' There is one entry per column: -1 marks an explanatory column and 0 marks any other column.
    ''' </summary>
    Private exp_var_flags() As Integer

    Public Sub New()
        nkey = 0
        epoch_max = 1
        scaling_flag = True
        tuning_flag = True
        target_var = -1
    End Sub

    Public Sub initialize(ByVal ncol As Integer)
        nkey = ncol
        epoch_max = 1
        scaling_flag = True
        tuning_flag = True
        target_var = -1
        ' ReDim without Preserve sets every flag to 0, so all earlier column choices are lost.
        ReDim exp_var_flags(0 To nkey - 1)
    End Sub
    '------------------------------------------------
    Public Sub set_nkey(ByVal n As Integer)
        nkey = n
        ' After a new count, every flag is cleared and the valid indexes become 0 to n-1;
        ' set_exp_var must come after this call.
        ReDim exp_var_flags(0 To nkey - 1)
    End Sub

    Public Function get_nkey() As Integer
        get_nkey = nkey
    End Function

    Public Function get_nkey_str() As String
        get_nkey_str = Str(get_nkey())
    End Function

    Public Sub load_nkey_from_str(ByVal s As String)
        nkey = Integer.Parse(s)
        ReDim exp_var_flags(0 To nkey - 1)
    End Sub
    '-------------------------------------------------
    Public Sub set_epoch_max(ByVal n As Integer)
        ' Zero or negative values are ignored, and the previous limit stays in place.
        If n > 0 Then
            epoch_max = n
        End If
    End Sub

    Public Sub load_epoch_max_from_str(ByVal s As String)
        Dim n As Integer
        ' Integer.Parse throws on text that is not a number, and the check below still drops zero
        ' or negative results.
        n = Integer.Parse(s)
        If n > 0 Then
            epoch_max = n
        End If
    End Sub

    Public Function get_epoch_max() As Integer
        get_epoch_max = epoch_max
    End Function

    Public Function get_epoch_max_str() As String
        get_epoch_max_str = Str(get_epoch_max())
    End Function
    '----------------------------------------------------------
    Public Sub set_scaling_flag()
        scaling_flag = True
    End Sub

    Public Sub reset_scaling_flag()
        scaling_flag = False
    End Sub

    Public Sub load_scaling_flag_from_str(ByVal s As String)
        Dim bflg As Boolean
        bflg = Boolean.Parse(s)
        scaling_flag = bflg
    End Sub

    Public Function get_scaling_flag() As Boolean
        get_scaling_flag = scaling_flag
    End Function

    Public Function get_scaling_flag_str() As String
        get_scaling_flag_str = Str(get_scaling_flag())
    End Function
    '-----------------------------------------------------------
    Public Sub set_tuning_flag()
        tuning_flag = True
    End Sub

    Public Sub reset_tuning_flag()
        tuning_flag = False
    End Sub

    Public Sub load_tunign_flag_from_str(ByVal s As String)
        Dim bflg As Boolean
        bflg = Boolean.Parse(s)
        tuning_flag = bflg
    End Sub

    Public Function get_tuning_flag() As Boolean
        get_tuning_flag = tuning_flag
    End Function

    Public Function get_tuning_flag_str() As String
        get_tuning_flag_str = Str(tuning_flag)
    End Function
    '-----------------------------------------------------------
    Public Function get_exp_positions() As Integer()
        Dim exp_positions() As Integer
        Dim i As Integer
        Dim cnt As Integer

        ' An empty array has UBound -1, so callers that loop to UBound do nothing when no column
        ' is flagged.
        ReDim exp_positions(-1)
        cnt = 0
        For i = 0 To UBound(exp_var_flags)
            ' The target column is skipped even if it is flagged. For example, flags {-1,0,-1,-1}
            ' with target 2 give {0,3}.
            If i <> target_var Then
                If exp_var_flags(i) = -1 Then
                    ' The array grows by one element for each match, and Preserve keeps the
                    ' positions already stored.
                    ReDim Preserve exp_positions(0 To cnt)
                    exp_positions(cnt) = i
                    cnt = cnt + 1
                End If
            End If
        Next
        get_exp_positions = exp_positions
    End Function

    Public Function get_exp_positions_str() As String
        Dim i As Integer
        Dim exp_positions() As Integer

        get_exp_positions_str = ""

        exp_positions = get_exp_positions()
        For i = 0 To UBound(exp_positions)
            If i = 0 Then
                get_exp_positions_str = Str(exp_positions(i))
            Else
                ' Str adds a leading space to non-negative numbers, so {0,3} becomes " 0, 3".
                ' load_exp_vars_from_str still parses this, because Integer.Parse accepts
                ' surrounding spaces.
                get_exp_positions_str = get_exp_positions_str & "," & Str(exp_positions(i))
            End If
        Next
    End Function

    Public Sub set_exp_var(ByVal i As Integer)
        exp_var_flags(i) = -1
    End Sub

    Public Sub reset_exp_var(ByVal i As Integer)
        exp_var_flags(i) = 0
    End Sub

    Public Sub load_exp_vars_from_str(ByVal s As String)
        Dim i As Integer
        ' Every flag is cleared first, so the string replaces the earlier selection instead of
        ' adding to it.
        For i = 0 To UBound(exp_var_flags)
            exp_var_flags(i) = 0
        Next

        Dim sp() As String
        Dim ipos() As Integer
        sp = Split(s, ",")
        ReDim ipos(0 To UBound(sp))
        For i = 0 To UBound(sp) Step 1
            ' Blank pieces, such as those from an empty string or a trailing comma, are skipped.
            ' An index outside 0 to nkey-1 throws.
            If Trim(sp(i)) <> "" Then
                exp_var_flags(Integer.Parse(sp(i))) = -1
            End If
        Next
    End Sub
    '------------------------------------------------------------
    Public Sub set_target_var(ByVal i As Integer)
        target_var = i
    End Sub

    Public Sub load_target_var_from_str(ByVal s As String)
        target_var = Integer.Parse(s)
    End Sub

    Public Function get_target_position() As Integer
        get_target_position = target_var
    End Function

    Public Function get_target_position_str() As String
        get_target_position_str = Str(get_target_position())
    End Function
    '-----------------------------------------------------------
    Public Sub show()
        Dim i As Integer
        Dim expp As Object
        Dim s As String

        ' The positions are listed with a comma after each one, including the last.
        s = "nkey:" & Str(nkey) & vbCrLf & "epoch_max: " & Str(epoch_max) & vbCrLf & "scaling_flag: " & Str(scaling_flag) & vbCrLf & "tuning_flag: " & Str(tuning_flag) & vbCrLf & "target_pos: " & Str(get_target_position()) & vbCrLf & "exp_pos: "
        expp = get_exp_positions()
        For i = 0 To UBound(expp)
            s = s & Str(expp(i)) & ","
        Next
        MsgBox(s)
    End Sub
End Class
