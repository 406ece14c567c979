''' <summary>
''' Identifies a folder by entry and store IDs and carries its action, name, address, merge count
''' and backup flag.
''' </summary>
Public Class FTFolder
    Public EntryID As String
    Public StoreID As String
    Public Action As Short
    Public Name As String
    Public eMail As String
    Public iMergeCount As Short
    Public bBacked As Boolean
End Class
