Imports VelveVik.SecurityEdition

''' <summary>
''' Named numbers that the forms and classes use for folder flags, item types, error codes and the
''' zip activation state.
''' </summary>
Public Class FTEnums
    Public Enum MyErrorCodes As Integer
        LOGGED_ERROR = vbObjectError + 513
    End Enum
End Class

Partial Public Class FTApplication
    ''' <summary>Flag numbers of the per-folder sharing options (FTDatabase.SetFlag/GetFlag).</summary>
    Public Enum FolderFlag As Short
        SubFolders = 1
        Notes = 3
        PrivatePersonal = 4
        PrivateOnTop = 8
        BirthdaysAndAnniversaries = 10
        Holidays = 12
        Attachment = 13
        EmbebedApp = 14
    End Enum
End Class

Partial Public Class FTDatabase
    ''' <summary>LogEntries.itemType, as FTHelper.GetItemIndexByClass writes it.</summary>
    Public Enum ItemTypes As Short
        Mail = 0
        Appointment = 1
        Contact = 2
        Task = 3
        Journal = 4
        Note = 5
        DistList = 7
    End Enum
End Class

Public Enum eFlags As Short
    FLT_DeletePropagation = 1
    FLT_LocalFolderSharingOff = 16
End Enum

Public Class FTZip
    Public Enum ZipActivationState
        PRODUCT_NOT_ACTIVATED = eActivationState.Expired
    End Enum
End Class

Public Enum zipState
    NotRegistered = eActivationState.Expired
End Enum
