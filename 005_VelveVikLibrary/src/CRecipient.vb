''' <summary>
''' Holds one recipient's name, address, eRights access level, presence flag, and update, receipt
''' and status-change times.
''' </summary>
Public Class CRecipient
    Public Enum eRights
        FullRights = 0
        OnlyView = 1
        FullNoDelete = 2
    End Enum
    Public Name As String
    Public eMail As String
    Public LastUpdate As Date
    Public LastReceived As Date
    Public isPresent As Boolean
    Public Status As eRights
    Public LastStatusChange As Date
End Class
