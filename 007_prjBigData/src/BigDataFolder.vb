''' <summary>
''' Pairs a folder path with the file names gathered for it.
''' </summary>
Public Structure BigDataFolder
    Public files() As String
    Public folderPath As String
End Structure
