Imports Microsoft.VisualBasic

''' <summary>
''' Holds a mail's sensitivity and an identifier. The accessors only log errors.
''' </summary>
Public Class FTMailSensitivity
    ''' <summary>
    ''' Backing field for Sensitivity, read and written only through that property.
    ''' </summary>
    Private m_eSensitivity As Redemption.rdoSensitivity
    Private m_sIdentifier As String

    ''' <summary>
    ''' Holds 0 until set.
    ''' </summary>
    Public Property Sensitivity() As Redemption.rdoSensitivity
        Get
            On Error GoTo err_
            ' Assigning to the property name sets the return value, and Exit Property then skips
            ' the handler, so logging happens only on an error.
            Sensitivity = m_eSensitivity
            Exit Property
err_:
            ' The error is logged, not raised, so the caller gets the type's default value instead
            ' of an exception.
            FTErrorLogger.Log(Err, Err.Description, "clsMailSensitivity_Sensitivity()", " Line = " & Erl)
        End Get
        Set(ByVal value As Redemption.rdoSensitivity)
            On Error GoTo err_
            ' Any value is stored as given, and nothing checks it against the enumeration's
            ' members.
            m_eSensitivity = value
            Exit Property
err_:
            FTErrorLogger.Log(Err, Err.Description, "clsMailSensitivity_Sensitivity()", " Line = " & Erl)
        End Set
    End Property
    ''' <summary>
    ''' Nothing until set.
    ''' </summary>
    Public Property Identifier() As String
        Get
            On Error GoTo err_
            Identifier = m_sIdentifier
            Exit Property
err_:
            ' This uses the same pattern as the Sensitivity getter, so a failed read yields
            ' Nothing.
            FTErrorLogger.Log(Err, Err.Description, "clsMailSensitivity_Identifier()", " Line = " & Erl)
        End Get
        Set(ByVal value As String)
            On Error GoTo err_
            m_sIdentifier = value
            Exit Property
err_:
            FTErrorLogger.Log(Err, Err.Description, "clsMailSensitivity_Identifier()", " Line = " & Erl)
        End Set
    End Property
End Class
