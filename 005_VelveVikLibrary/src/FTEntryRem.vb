''' <summary>
''' Pairs an address with its current and earlier presence and its deletion flag.
''' </summary>
Public Class FTEntryRem
    Public eMail As String
    Public isPresent As Boolean
    Public wasPresent As Boolean
    Public wasDeleted As Boolean
End Class
