' Wraps the GetAttr and SetAttr runtime functions to test and change a file's read-only, archive,
' hidden and system flags. Every public method can take a file name, which it stores in sFileName.
' When no name is passed, the method reuses the name from the previous call. The iAttr property
' holds the attribute mask, and every test call overwrites it. The two setters build a new mask
' and call AddOtherAttributes, which runs the archive, hidden and system tests to put those flags
' back before SetAttr writes the mask. Errors are re-raised with a source label naming the method.
Option Explicit On

Friend Class FTReadWrite
    'private data storage
    Private msFileName As String
    ''' <summary>
    ''' Holds the last attribute mask that was read or built, and every Is call overwrites it.
    ''' </summary>
    Private miAttr As FileAttribute

    'Checks if a file is Read-only
    Public Function IsFileReadOnly(Optional ByRef vntFileName As Object = Nothing) As Boolean
        On Error GoTo Err_IsFileReadOnly

        ' A passed name replaces the stored name for later calls as well, not just for this one.
        If Not IsNothing(vntFileName) Then
            sFileName = CStr(vntFileName)
        End If

        iAttr = GetAttr(sFileName)
        ' The bitwise And isolates a single flag, so for a mask of 33 (ReadOnly 1 plus Archive
        ' 32), 33 And 1 gives 1 and the result is True. Otherwise the result keeps its default of
        ' False.
        If (iAttr And FileAttribute.ReadOnly) = FileAttribute.ReadOnly Then
            IsFileReadOnly = True
        End If

        Exit Function

Err_IsFileReadOnly:
        ' Keeps the original error number and description and replaces only the source text.
        Err.Raise(Err.Number, "clsReadWrite:IsFileReadOnly", Err.Description)
    End Function

    'Checks if a file is archived
    Public Function IsFileArchive(Optional ByRef vntFileName As Object = Nothing) As Boolean
        On Error GoTo Err_IsFileArchive

        If Not IsNothing(vntFileName) Then
            sFileName = CStr(vntFileName)
        End If

        iAttr = GetAttr(sFileName)
        If (iAttr And FileAttribute.Archive) = FileAttribute.Archive Then
            IsFileArchive = True
        End If

        Exit Function

Err_IsFileArchive:
        Err.Raise(Err.Number, "clsReadWrite:IsFileArchive", Err.Description)
    End Function

    'Checks if a file is hidden
    Public Function IsFileHidden(Optional ByRef vntFileName As Object = Nothing) As Boolean
        On Error GoTo Err_IsFileHidden

        If Not IsNothing(vntFileName) Then
            sFileName = CStr(vntFileName)
        End If

        iAttr = GetAttr(sFileName)
        If (iAttr And FileAttribute.Hidden) = FileAttribute.Hidden Then
            IsFileHidden = True
        End If

        Exit Function

Err_IsFileHidden:
        Err.Raise(Err.Number, "clsReadWrite:IsFileArchive", Err.Description)
    End Function

    'Checks if the file is a system file
    Public Function IsFileSystem(Optional ByRef vntFileName As Object = Nothing) As Boolean
        On Error GoTo Err_IsFileSystem

        If Not IsNothing(vntFileName) Then
            sFileName = CStr(vntFileName)
        End If

        iAttr = GetAttr(sFileName)
        If (iAttr And FileAttribute.System) = FileAttribute.System Then
            IsFileSystem = True
        End If

        Exit Function

Err_IsFileSystem:
        Err.Raise(Err.Number, "clsReadWrite:IsFileSystem", Err.Description)
    End Function

    'Sets a file Read-only
    Public Function SetFileReadOnly(Optional ByRef vntFileName As Object = Nothing) As Boolean
        If Not IsNothing(vntFileName) Then
            sFileName = CStr(vntFileName)
        End If

        On Error GoTo Err_SetFileReadOnly

        ' Writes attributes only when the flag is not already set, but returns True in both cases.
        If Not IsFileReadOnly(sFileName) Then
            ' Starting from ReadOnly alone drops every other bit, and AddOtherAttributes adds back
            ' only archive, hidden and system. For example, a hidden archived file gets 1 Or 2 Or
            ' 32 = 35.
            iAttr = FileAttribute.ReadOnly
            iAttr = AddOtherAttributes(iAttr)
            SetAttr(sFileName, iAttr)
        End If

        SetFileReadOnly = True

        Exit Function

Err_SetFileReadOnly:
        Err.Raise(Err.Number, "clsReadWrite:SetFileReadOnly", Err.Description)
    End Function

    'Sets the file Read-write
    Public Function SetFileReadWrite(Optional ByRef vntFileName As Object = Nothing) As Boolean
        If Not IsNothing(vntFileName) Then
            sFileName = CStr(vntFileName)
        End If

        On Error GoTo Err_SetFileReadWrite

        If IsFileReadOnly(sFileName) Then
            ' Normal is 0, so read-only is cleared and the other three flags are restored. For
            ' example, a hidden read-only file with mask 3 becomes 2.
            iAttr = FileAttribute.Normal
            iAttr = AddOtherAttributes(iAttr)
            SetAttr(sFileName, iAttr)
        End If

        SetFileReadWrite = True

        Exit Function

Err_SetFileReadWrite:
        Err.Raise(Err.Number, "clsReadWrite:SetFileReadWrite", Err.Description)
    End Function

    Private Function AddOtherAttributes(ByRef iAttr As FileAttribute) As FileAttribute
        Dim iTmp As FileAttribute

        ' Copies the base mask into a local before the Is calls below overwrite the iAttr
        ' property.
        iTmp = iAttr

        ' Each check reads the file's current attributes from disk using the stored sFileName, so
        ' that name must already be set by the caller.
        If IsFileArchive(sFileName) Then
            iTmp = iTmp Or FileAttribute.Archive
        End If

        If IsFileHidden(sFileName) Then
            iTmp = iTmp Or FileAttribute.Hidden
        End If

        If IsFileSystem(sFileName) Then
            iTmp = iTmp Or FileAttribute.System
        End If

        AddOtherAttributes = iTmp
    End Function

    'property for the file attributes
    Public Property iAttr() As FileAttribute
        Get
            'retrieve the value from the property stoe
            iAttr = miAttr
        End Get

        Set(ByVal Value As FileAttribute)
            'Set the value into the property stoe
            miAttr = Value
        End Set
    End Property

    'property for the file name assignment
    Public Property sFileName() As String
        Get
            'retrieve the value from the property store
            sFileName = msFileName
        End Get

        Set(ByVal Value As String)
            'Set the value into the property store
            msFileName = Value
        End Set
    End Property
End Class
