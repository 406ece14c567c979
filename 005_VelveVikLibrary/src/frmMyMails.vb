' Lets the user pick a mail account from the Outlook profile through Redemption and returns the
' chosen name, address and account to the caller. Init reads the stored default account from the
' SQLite UserInfo table, lists every non-LDAP account, and bolds and selects the default before
' showing the form modally. If no account is listed, Init opens the new-account wizard instead and
' runs itself again if the wizard added one. Accept_Click, also reached by double-clicking, saves
' the selection to the database and keeps it in private fields. Init copies those fields into its
' ByRef parameters once ShowDialog returns, unless Close set the cancel flag.
#Region "Imports"
Imports Redemption
Imports System.Data.SQLite
#End Region

Public Class frmMyMails


#Region "Private Member"
    ''' <summary>
    ''' Set only by cmdClose_Click. Init reads it after ShowDialog to choose between the selected
    ''' values and the stored default account.
    ''' </summary>
    Private m_bCancel As Boolean
    ''' <summary>
    ''' Filled only by a valid accept. Otherwise they stay Nothing, and Trim in Init turns that into
    ''' an empty string.
    ''' </summary>
    Private m_sName As String
    Private m_sEmail As String
    Private m_sAccount As String
#End Region

    Private Sub Accept_Click(ByVal eventSender As System.Object, _
                             ByVal eventArgs As System.EventArgs) Handles Accept.Click
        Try
            ' Both name and e-mail must be non-empty. With nothing selected, SelectedItems(0)
            ' throws, the error is logged, no DialogResult is set and the dialog stays open.
            If Not Len(lvAccounts.SelectedItems(0).SubItems(1).Text) = 0 And Not Len(lvAccounts.SelectedItems(0).SubItems(2).Text) = 0 Then
                ' Arguments go as e-mail (column 2), name (column 1) and account (item text), all
                ' trimmed. The fields below keep the untrimmed text, and Init trims them later.
                FTApplication.Database.SetMyMailMyName(Trim(lvAccounts.SelectedItems(0).SubItems(2).Text), Trim(lvAccounts.SelectedItems(0).SubItems(1).Text), Trim(lvAccounts.SelectedItems(0).Text))
                m_sName = lvAccounts.SelectedItems(0).SubItems(1).Text
                m_sEmail = lvAccounts.SelectedItems(0).SubItems(2).Text
                m_sAccount = lvAccounts.SelectedItems(0).Text
            Else
                MsgBox(FTApplication.GetLocalizedText(Me.Name, "msgbox3"))
            End If
            ' The DialogResult ends ShowDialog in Init but keeps the form so the chosen fields can still be
            ' read. After the message box the dialog also closes, leaving the fields unset.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, _
                               ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Try
            ' With the flag set, Init sets Account to the stored default and leaves the caller's
            ' name and e-mail untouched.
            m_bCancel = True
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Catch
        End Try
    End Sub

    Private Sub frmMyMails_Load(ByVal eventSender As System.Object, _
                                ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Accept.Text = FTApplication.GetLocalizedText(Me.Name, "Accept.Caption")
            cmdClose.Text = FTApplication.GetLocalizedText(Me.Name, "cmdClose")
            ' The frame caption is the localized text followed by the application title and a
            ' colon.
            Frame1.Text = FTApplication.GetLocalizedText(Me.Name, "Label3.Caption2") & " " & FTApplication.Title & ":"

            ' Column order must match Accept_Click: 0 is the account, 1 the user name and 2 the
            ' SMTP address.
            lvAccounts.Columns(0).Text = FTApplication.GetLocalizedText(Me.Name, "lvAccounts1")
            lvAccounts.Columns(1).Text = FTApplication.GetLocalizedText(Me.Name, "lvAccounts2")
            lvAccounts.Columns(2).Text = FTApplication.GetLocalizedText(Me.Name, "lvAccounts3")

            Text = FTApplication.Title & " " & FTApplication.GetLocalizedText(Me.Name, "Me.Caption")
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub lvAccounts_DblClick(ByVal eventSender As System.Object, _
                                    ByVal eventArgs As System.EventArgs) Handles lvAccounts.DoubleClick
        Try
            ' Reuses the accept logic, so a double-click saves and closes exactly as the Accept
            ' button does.
            Accept_Click(Accept, New System.EventArgs)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub

    Public Sub Init(ByRef Name_Renamed As String, ByRef eMail As String, ByRef Account As String, Optional ByVal bCancel As Boolean = False)

        Dim tmpOLAccount As RDOAccount
        Dim lvItem As ListViewItem

        Dim defAccount As String = ""

        Try
            ' When the application is shutting down, the ByRef parameters are returned unchanged.
            If FTApplication.Disposing = True Then Exit Sub

            ' Get Default Outlook Account
            Using cmdGetData As New SQLiteCommand(FTApplication.Database.Connection)
                ' Only the first row is read, and it is used solely to pick which listed account
                ' is marked as the default.
                cmdGetData.CommandText = "SELECT Account FROM UserInfo"
                Using dr As SQLiteDataReader = cmdGetData.ExecuteReader
                    If dr.HasRows Then
                        dr.Read()
                        defAccount = dr(0).ToString()
                    End If
                End Using
            End Using

            For Each tmpOLAccount In FTApplication.RDOSession.Accounts
                ' Each account has its own Try block, so an account that throws is skipped and the
                ' rest are still listed.
                Try
                    If Not tmpOLAccount.AccountType = rdoAccountType.atLDAP Then
                        If tmpOLAccount.AccountType = rdoAccountType.atHTTP Then
                            Dim tmpAssistant As Object = tmpOLAccount
                            ' HTTP accounts show the account name in all three columns, so
                            ' accepting one saves that name as both the name and the e-mail.
                            lvItem = lvAccounts.Items.Add(tmpOLAccount.Name)
                            lvItem.SubItems.Add(tmpOLAccount.Name)
                            lvItem.SubItems.Add(tmpOLAccount.Name)


                            ' Select default outlook account
                            If StrComp(tmpOLAccount.Name, defAccount, CompareMethod.Text) = 0 Then
                                lvItem.Selected = True
                                lvItem.Font = New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold)
                            End If

                        Else

                            ' Show SMTP accounts only
                            lvItem = lvAccounts.Items.Add(tmpOLAccount.Name)
                            ' Late-bound calls, resolved at run time on the Redemption account
                            ' object.
                            lvItem.SubItems.Add(CObj(tmpOLAccount).UserName)
                            lvItem.SubItems.Add(CObj(tmpOLAccount).SMTPAddress)

                            ' Select default outlook account
                            If StrComp(tmpOLAccount.Name, defAccount, CompareMethod.Text) = 0 Then
                                lvItem.Selected = True
                                lvItem.Font = New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold)
                            End If

                        End If
                    End If


                Catch
                End Try
            Next tmpOLAccount

            ' If no OL account found than show Wizard
            If lvAccounts.Items.Count = 0 Then
                ' Init runs again only when the wizard added an account, so cancelling the wizard
                ' leaves the caller's values unchanged.
                Dim iAccounts As Integer = FTApplication.RDOSession.Accounts.Count
                ' The wizard is parented to this form's window handle.
                FTApplication.RDOSession.Accounts.DisplayNewAccountWizard(Me.Handle.ToInt32)
                If FTApplication.RDOSession.Accounts.Count > iAccounts Then Init(Name_Renamed, eMail, Account, bCancel)
                Exit Sub
            End If

            ' When bCancel is False the Close button is disabled, so the user must accept to leave
            ' the dialog.
            cmdClose.Enabled = bCancel
            ' Blocks until Accept or Close sets DialogResult.
            Me.ShowDialog()

            If Not m_bCancel = True Then
                Name_Renamed = Trim(m_sName)
                eMail = Trim(m_sEmail)
                Account = Trim(m_sAccount)
            Else
                Account = defAccount
            End If

            Me.Close()

        Catch ex As Exception

            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")

        End Try

    End Sub

    Private Sub lvAccounts_SelectedIndexChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles lvAccounts.SelectedIndexChanged
        Try
            ' Re-selects the first selected item. The error raised when the selection becomes
            ' empty is swallowed.
            lvAccounts.SelectedItems(0).Selected = True
        Catch
        End Try
    End Sub
End Class
