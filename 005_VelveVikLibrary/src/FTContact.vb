''' <summary>
''' Holds a contact's e-mail address, display name and mail type.
''' </summary>
Public Class FTContact
	Public eMail As String
	Public Name As String
	Public MailType As String
End Class
