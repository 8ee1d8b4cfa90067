''' <summary>
''' Holds the settings for one run: a key count, a positive epoch limit, two on/off flags and four
''' column positions. Each value has a setter, a getter, a Str-based string getter and a parser that
''' loads it from text, so callers can fill it from a form or from saved text and read it back. An
''' instance starts with epoch_max 1, both flags on and all positions at -1, and initialize returns
''' it to that state while taking the key count. modCommon.makeOptionFile reads it through the
''' getters to write an option file.
''' </summary>
Public Class OptionData

  Private nkey As Integer
  Private epoch_max As Integer
  Private scaling_flag As Boolean
  Private tuning_flag As Boolean

  Private id_pos As Integer
  Private target_pos As Integer
  Private key_pos As Integer
  Private value_pos As Integer
 
 
  Public Sub New()
    
    nkey = 0
    epoch_max = 1
    scaling_flag = True
    tuning_flag = True
    
    id_pos = -1
    target_pos = -1
    key_pos = -1
    value_pos = -1
    
  End Sub
  
  ''' <summary>
  ''' Gives the same defaults as New except that nkey comes from ncol, so calling it discards any
  ''' positions, flags or epoch limit set earlier.
  ''' </summary>
  Public Sub initialize(ByVal ncol As Integer)
    
    nkey = ncol
    epoch_max = 1
    scaling_flag = True
    tuning_flag = True
    
    id_pos = -1
    target_pos = -1
    key_pos = -1
    value_pos = -1
    
  End Sub
  
  Sub set_nkey(ByVal n As Integer)
    
    nkey = n
    
  End Sub
  
  Function get_nkey() As Integer
    get_nkey = nkey
  End Function
  
  Function get_nkey_str() As String 
    ' Str puts a leading space before a non-negative number, so 5 becomes " 5" while -1 becomes
    ' "-1".
    get_nkey_str = Str(get_nkey())
  End Function
  
  Sub load_nkey_from_str(ByVal s As String)
    ' Int32.Parse throws on text that is not an integer, and in that case nkey keeps its old
    ' value.
    nkey = Int32.Parse(s)
  End Sub
  
  ''' <summary>
  ''' Zero and negative values are ignored, so epoch_max stays at least 1 from construction onward.
  ''' </summary>
  Sub set_epoch_max(ByVal n As Integer)
    If n > 0 Then
      epoch_max = n
    End If
  End Sub
  
  Sub load_epoch_max_from_str(ByVal s As String)
    
    Dim n As Integer
    
    ' Non-numeric text throws here, before the positive check runs; a parsed value of 0 or less is
    ' dropped silently, so "0" keeps the old epoch_max.
    n = Int32.Parse(s)
    If n > 0 Then
      epoch_max = n
    End If
    
  End Sub
  
  Function get_epoch_max() As Integer
    get_epoch_max = epoch_max
  End Function
  
  Function get_epoch_max_str() As String
    get_epoch_max_str = Str(get_epoch_max())
  End Function
  
  Sub set_scaling_flag()
    scaling_flag = True
  End Sub
  
  Sub reset_scaling_flag()
    scaling_flag = False
  End Sub
  
  Sub load_scaling_flag_from_str(ByVal s As String)
  
    Dim flag As Boolean
    ' Boolean.Parse accepts "True" or "False" in any letter case and throws on other text such as
    ' "1" or "0".
    flag = Boolean.Parse(s)
    scaling_flag = flag

  End Sub
  
  Function get_scaling_flag() As Boolean
    get_scaling_flag = scaling_flag
  End Function
  
  Function get_scaling_flag_str() As String
    get_scaling_flag_str = Str(get_scaling_flag())
  End Function
  
  Sub set_tuning_flag()
    tuning_flag = True
  End Sub
  
  Sub reset_tuning_flag()
    tuning_flag = False
  End Sub
  
  Sub load_tuning_flag_from_str(ByVal s As String)
  
    Dim flag As Boolean
    
    flag = Boolean.Parse(s)
    tuning_flag = flag

  End Sub
  
  Function get_tuning_flag() As Boolean
    get_tuning_flag = tuning_flag
  End Function
  
  Function get_tuning_flag_str() As String
    get_tuning_flag_str = Str(tuning_flag)
  End Function
  
  Sub set_id_pos(ByVal pos As Integer)
    id_pos = pos
  End Sub
  
  Function get_id_pos() As Integer
    get_id_pos = id_pos
  End Function
  
  Function get_id_pos_str() As String
    get_id_pos_str = Str(id_pos)
  End Function
  
  ''' <summary>
  ''' Parses the same way as load_nkey_from_str, but positions have no range check, so any integer
  ''' is stored, including -1.
  ''' </summary>
  Sub load_id_pos(ByVal s As String)
    id_pos = Int32.Parse(s)
  End Sub
  
  Sub set_target_pos(ByVal pos As Integer)
    target_pos = pos
  End Sub
  
  Function get_target_pos() As Integer
    get_target_pos = target_pos
  End Function
  
  Function get_target_pos_str() As String
    get_target_pos_str = Str(target_pos)
  End Function
  
  Sub load_target_pos(ByVal s As String)
    target_pos = Int32.Parse(s)
  End Sub
  
  Sub set_key_pos(ByVal pos As Integer)
    key_pos = pos
  End Sub
  
  Function get_key_pos() As Integer
    get_key_pos = key_pos
  End Function
   
  Function get_key_pos_str() As String
    get_key_pos_str = Str(key_pos)
  End Function
  
  Sub load_key_pos(ByVal s As String)
    key_pos = Int32.Parse(s)
  End Sub
  
  Sub set_value_pos(ByVal pos As Integer)
    value_pos = pos
  End Sub
  
  Function get_value_pos() As Integer
    get_value_pos = value_pos
  End Function
  
  Function get_value_pos_str() As String
    get_value_pos_str = Str(value_pos)
  End Function
    
  Sub load_value_pos(ByVal s as String)
    value_pos = Int32.Parse(s)
  End Sub
  
  ''' <summary>
  ''' Only nkey, epoch_max and the two flags are listed, and the four column positions are left out.
  ''' </summary>
  Sub show()
    Dim message As String
    message = "nkey:" + Str(nkey) + 
              ControlChars.NewLine + "epoch_max: " + Str(epoch_max) +
              ControlChars.NewLine + "scaling_flag: " + Str(Me.scaling_flag) +
              ControlChars.NewLine + "tuning_flag: " + Str(tuning_flag) +
              ControlChars.NewLine
    MsgBox(message)
  End Sub
    
End Class
