Imports System.Runtime.CompilerServices

''' <summary>
''' FTHelper.DoubleApostrophe as an extension of String, as FTFreeBusy calls it.
''' </summary>
Public Module FTStringExtensions
    <Extension()> _
    Public Function DoubleApostrophe(ByVal strText As String, Optional ByVal bCut As Boolean = False) As String
        Return FTHelper.DoubleApostrophe(strText, bCut)
    End Function
End Module
