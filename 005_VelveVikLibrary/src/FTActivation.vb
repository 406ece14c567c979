' Sets up a licensing library for the add-in and records the resulting activation state. Init
' fills an init-params object with product identity, localized texts, icon and logo handles and a
' report callback, passes it to the licensing object, and then maps the library's remaining-state
' result onto ActivationState. When the licensing library invokes the callback, it bundles the
' add-in's error logs into one zip and returns that zip's path. Init must run before LorlaRel is
' read, because until then the property returns Nothing.
Imports JaldaRel.Licensing.Wrapper

'-----------------------------------------------------------------------------
Public Class FTActivation

#Region " LorlaRel member "

    ''' <summary>
    ''' Created inside Init and kept even when InitNET then reports failure.
    ''' </summary>
    Private _LorlaRel As CLorlaRel = Nothing
    Public ReadOnly Property LorlaRel() As CLorlaRel
        Get
            Return _LorlaRel
        End Get
    End Property

#End Region

#Region " OnProblemReport "

    '-----------------------------------------------------------------------------
    Private Function OnProblemReport() As String
        Dim strLogFile As String = String.Empty

        Try

            ' Paths are joined by plain concatenation, so PersonalDir must already end with a path
            ' separator.
            Dim strAddinLog As String = String.Format("{0}{1}Addin.err", FTApplication.PersonalDir, FTApplication.Title)
            Dim strAppLog As String = String.Format("{0}{1}App.err", FTApplication.PersonalDir, FTApplication.Title)
            Dim strShareLiteLog As String = String.Format("{0}{1}.log", FTApplication.PersonalDir, "ShareLite")
            Dim strLogZipFile As String = String.Format("{0}{1}.zip", FTApplication.PersonalDir, "ErrorLogs")
            Dim listFilesToZip As New List(Of String)()

            ' check for addin error log
            If (System.IO.File.Exists(strAddinLog)) Then
                listFilesToZip.Add(strAddinLog)
            End If

            ' check for app error log
            If (System.IO.File.Exists(strAppLog)) Then
                listFilesToZip.Add(strAppLog)
            End If

            ' check for ShareLite log
            If (System.IO.File.Exists(strShareLiteLog)) Then
                listFilesToZip.Add(strShareLiteLog)
            End If

            'zip the log files together
            Dim listFilesToZipRenamed As New List(Of String)()

            ' Each existing log is copied next to itself with a "CopyOf" prefix, overwriting any
            ' earlier copy, and only these copies are zipped, so the original logs are not handed
            ' to the zipper.
            For Each strFile As String In listFilesToZip
                Dim OriginalFile As New IO.FileInfo(strFile)
                Dim RenamedFile As String = OriginalFile.CopyTo(OriginalFile.Directory.FullName + "\" + "CopyOf" + OriginalFile.Name, True).FullName
                listFilesToZipRenamed.Add(RenamedFile)
            Next

            ' An archive left by an earlier report is removed first, so the new zip holds only the
            ' current logs.
            If System.IO.File.Exists(strLogZipFile) Then
                ' delete existing zip file 
                System.IO.File.Delete(strLogZipFile)
            End If

            ' The archive is written with an empty password and no encryption.
            Dim eErr As VelveVik.SecurityEdition.eErrors = FTApplication.Zip.Zip(strLogZipFile, listFilesToZipRenamed, "", VelveVik.SecurityEdition.eEncryptionLevel.NONE)

            ' The temporary copies are removed only when Zip returns; if it throws, control jumps
            ' to the Catch and the copies remain.
            For Each strFile As String In listFilesToZipRenamed
                System.IO.File.Delete(strFile)
            Next

            ' The caller gets the full zip path on success and an empty string on a zip error or
            ' any exception.
            If eErr = VelveVik.SecurityEdition.eErrors.NO_ERROR Then
                Return strLogZipFile
            Else
                Return ""
            End If

        Catch Exc As Exception
            FTErrorLogger.Log(Nothing, Exc.Message, Exc.StackTrace, "")
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' The delegate is kept in a field so it stays reachable while native code holds the function
    ''' pointer made from it; a delegate held only in a local could be garbage-collected and leave
    ''' that pointer dangling.
    ''' </summary>
    Private Delegate Function OnProblemReportDelegate() As String
    Private ProblemReport As OnProblemReportDelegate = Nothing
#End Region

#Region " Init LorlaRel "

    '-----------------------------------------------------------------------------
    Public Function Init() As Boolean

        Try

            Dim iniParams As New CLorlaRelInitParams()

            ' this is important, it provides to the Lorlarel dll the path to the dll calling it, 
            ' and thus also the path where the license will be if the license file is synchronized,
            ' and other initialization information
            _LorlaRel = New CLorlaRel()
            ' InitParams runs before the assignments below, so the values set afterwards override
            ' whatever it filled in from the assembly location.
            LorlaRel.InitParams(iniParams, System.Reflection.Assembly.GetExecutingAssembly().Location.ToString())

            ' note that these parameters can be overriden by a config file next to the dll who needs to be activated
            ' thus these can be changed afterwards, without re-compilation of the Lorlarel.dll


            ' this value should always keep default, do not change, unless appropriated
            iniParams.nTrialPeriod = 14
            iniParams.bQuet = True

            ' The customer ID comes from the current mail user's address, so RDOSession must
            ' already be logged in.
            iniParams.strCustIDString = FTApplication.RDOSession.CurrentUser.Address
            iniParams.bCheckDomain = True

            ' the following parameters should also be overriden in the config file
            iniParams.strProductName = FTApplication.Title
            iniParams.strProductShortName = FTApplication.Title
            iniParams.strInternalName = FTApplication.Title
            iniParams.strLanguage = FTApplication.Language

            iniParams.hMainIcon = My.Resources.LorlaRelResources.MainIconForLorlaRel.Handle

            iniParams.lMin_Activated = 1097625465
            iniParams.lMax_Trial = 1097835620

            iniParams.strComments = FTApplication.GetLocalizedText("mLorlaRel", "Comments")
            iniParams.strFileDescription = FTApplication.GetLocalizedText("mLorlaRel", "Description")
            iniParams.strLegalCopyright = FTApplication.GetLocalizedText("mLorlaRel", "Copyright")
            ' this is not translated
            If FTApplication.Title.CompareTo("ShareO") = 0 Then
                iniParams.strProductURL = "http://www.product-site.example"
            End If

            ProblemReport = New OnProblemReportDelegate(AddressOf OnProblemReport)
            iniParams.pfuncOnReport = Runtime.InteropServices.Marshal.GetFunctionPointerForDelegate(ProblemReport)


            ' Logos are set for only three titles; any other title leaves hLogo and hLogoAbout as
            ' InitParams left them.
            If FTApplication.Title.CompareTo("ShareO") = 0 Then
                iniParams.hLogo = My.Resources.Resources.SHAREO_LOGO.GetHbitmap()
                iniParams.hLogoAbout = My.Resources.Resources.SHAREO_LOGO_ABOUT.GetHbitmap()
            ElseIf FTApplication.Title.CompareTo("ShareCalendar") = 0 Then
                iniParams.hLogo = My.Resources.Resources.SHARECALENDAR_LOGO.GetHbitmap()
                iniParams.hLogoAbout = My.Resources.Resources.SHARECALENDAR_LOGO_ABOUT.GetHbitmap()
            ElseIf FTApplication.Title.CompareTo("ShareContacts") = 0 Then
                iniParams.hLogo = My.Resources.Resources.SHARECONTACTS_LOGO.GetHbitmap()
                iniParams.hLogoAbout = My.Resources.Resources.SHARECONTACTS_LOGO_ABOUT.GetHbitmap()
            End If

            ' A negative result means initialization failed, and Init returns False without
            ' touching ActivationState.
            Dim lRC As Long = LorlaRel.InitNET(iniParams)

            If lRC >= 0 Then

                ' This preset is always overwritten by GetRest unless GetRest throws; in that case
                ' ActivationState keeps its previous value, initially 1, and Init still returns
                ' True.
                lRC = 2

                Try

                    'iActivationState = 0 => fully activated
                    'iActivationState = 1 => trial period started (n2 days between n1 and n1 + 14 days)
                    'iActivationState = 2 => trial period expired or very old version -> velveVik will close

                    lRC = LorlaRel.GetRest()

                    ' Mapping by sign: 0 gives 0, any positive count such as 5 gives 1, and any
                    ' negative value gives 2.
                    If lRC = 0 Then
                        ActivationState = 0
                    ElseIf lRC > 0 Then
                        ActivationState = 1
                    Else
                        ActivationState = 2
                    End If
                Catch Exc As Exception
                    FTErrorLogger.Log(Nothing, Exc.Message, Exc.StackTrace, "")
                End Try

                Return True
            Else
                Return False
            End If

        Catch Exc As Exception
            FTErrorLogger.Log(Nothing, Exc.Message, Exc.StackTrace, "")
        End Try

        Return False

    End Function

#End Region

#Region " Activation State "

    '-----------------------------------------------------------------------------
    Dim m_iActivationState As Short = 1
    ''' <summary>
    ''' Backed by a field that starts at 1, so before Init reaches GetRest the state reads as the
    ''' trial state; the getter returns 0 only if reading the field throws.
    ''' </summary>
    Public Property ActivationState() As Short
        Get
            Try
                Return m_iActivationState

            Catch Exc As Exception
                FTErrorLogger.Log(Nothing, Exc.Message, Exc.StackTrace, "")
            End Try

            Return 0
        End Get
        Set(ByVal value As Short)
            Try
                m_iActivationState = value

            Catch Exc As Exception
                FTErrorLogger.Log(Nothing, Exc.Message, Exc.StackTrace, "")
            End Try
        End Set
    End Property

#End Region

End Class
