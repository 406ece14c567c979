' Holds one progress count, its total and the folder name together.
Imports Microsoft.VisualBasic

Public Class FTProgressCount
    Public SingleCount As Int32
    Public SingleTotal As Int32
    Public FolderName As String

End Class
