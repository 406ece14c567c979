' Checks the session's storage files against a per-user size limit read from the registry. For
' each existing file whose recipients include the given folder's entry ID and whose size exceeds
' the limit, it calls UpdateFolder on that folder. Errors are logged, not rethrown.
#Region "Imports"
Imports shareLite3
Imports System.IO
Imports Redemption
#End Region

Public Class FTFileSize

    Public Sub DoCheck(ByRef oRF As Object)
        Try
            Dim iFileLimit As Integer
            Dim iFileSize As Integer
            Dim oCStorageFile As shareLite3.StorageFile
            Dim oCStorageFiles As shareLite3.StorageFiles
            Dim oRegistry As New FTRegistry

            If VelveVik.Library.FTApplication.ShareLiteSession.StorageFiles.Count = 0 Then
                Exit Sub
            End If

            oCStorageFiles = VelveVik.Library.FTApplication.ShareLiteSession.StorageFiles

            oRegistry.Init(FTRegistry.RegistryLocation.CurrentUser)

            ' A missing value defaults to 0, which turns the check off.
            iFileLimit = Convert.ToInt32(oRegistry.GetValue(FTApplication.RegistryPath, "SendFileSize", "0"))
            If iFileLimit = 0 Then
                Exit Sub
            End If

            For Each oCStorageFile In oCStorageFiles
                ' Recipients is searched as text for the folder's EntryID, so any substring match
                ' counts.
                If File.Exists(oCStorageFile.Path) And InStr(oCStorageFile.Recipients, oRF.EntryID) <> 0 Then
                    ' The "#," format divides by 1000, so sizes are compared in thousands of
                    ' bytes. For example, 2,500,000 bytes gives 2500, which exceeds a limit of
                    ' 2000.
                    iFileSize = Convert.ToInt32(Val(FileLen(oCStorageFile.Path).ToString("#,")))

                    If iFileSize > iFileLimit Then
                        ' This runs once for each oversized matching file.
                        VelveVik.Library.FTApplication.CurrentApplication.UpdateFolder(oRF, True, False, False)
                    End If
                End If
            Next
            oCStorageFile = Nothing
            oCStorageFiles = Nothing
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

End Class
