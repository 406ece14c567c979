''' <summary>
''' Required to detect changes in recurrent-Events, because they will stay the same
''' even if it was modified.
''' </summary>
Public Class FTItemModified
    ''' <summary>
    ''' Only the timestamp is kept. Comparing it is up to the code using this class.
    ''' </summary>
    Public LastModified As DateTime
End Class
