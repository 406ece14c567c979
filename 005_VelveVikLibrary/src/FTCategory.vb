''' <summary>
''' Holds a single category name as a public string field.
''' </summary>
Public Class FTCategory
	Public Category As String
End Class
