''' <summary>
''' Progress of removing a folder's items from ShareLite; the caller sets Text and moves TheBar.
''' </summary>
Public Class frmDeleteProgressbar
End Class
