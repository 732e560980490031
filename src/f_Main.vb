Imports System.DirectoryServices

Public Class f_Main

    'generic private props/var
    Private b_Test As Boolean = False
    Private thr_GetLDAPUsers As System.Threading.Thread
    ''' <summary>
    ''' One entry for the whole form. sub_LoadRoot sets its Path and credentials, and every searcher
    ''' binds to it.
    ''' </summary>
    Private de_Root As New DirectoryEntry
    Private ds_Searcher As DirectorySearcher
    Private src_Results As SearchResultCollection
    Private sr_Result As SearchResult
    Private i_maxResults As Integer

    ''' <summary>
    ''' Holds the User Last Name, Last Logon, and Exchange Server report for board consumption
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private _dt_Final As New DataTable
    ''' <summary>
    ''' Columns are added on first read while the table has none. Their order is the column order of
    ''' the printed output.
    ''' </summary>
    Private Property dt_Final() As DataTable
        Get
            ' Rows.Clear and Clear keep the columns, so they are added only once per table.
            If _dt_Final.Columns.Count = 0 Then
                _dt_Final.Columns.Add("Status")
                _dt_Final.Columns.Add("UserName")
                _dt_Final.Columns.Add("Creation Date")
                _dt_Final.Columns.Add("Last Login")
                _dt_Final.Columns.Add("User LastName")
                _dt_Final.Columns.Add("User FirstName")
                _dt_Final.Columns.Add("Email")
            End If
            Return _dt_Final
        End Get
        Set(ByVal value As DataTable)
            _dt_Final = value
        End Set
    End Property

    Private _b_abortThread As Boolean = False
    Private Property b_abortThread() As Boolean
        Get
            Return _b_abortThread
        End Get
        Set(ByVal value As Boolean)
            _b_abortThread = value
        End Set
    End Property

    'attempts to access domain
    ''' <summary>
    ''' If user supplied a domain, use that dpmain.
    ''' Else if user did not supply a domain, try to auto-get a domain.
    ''' Once domain is set, the app will try to login to the domain specified by de_Root.path
    ''' </summary>
    Private Sub sub_LoadRoot()
        Try
            Dim s_Domain As String
            If tb_Domain.Text.Length = 0 Then
                'attempt to get a domain if one was not specified
                s_Domain = ""
                ' With an empty domain box, the default naming context is read from the RootDSE of
                ' the domain the machine is logged into.
                Using de = New DirectoryEntry("LDAP://RootDSE")
                    s_Domain = de.Properties("defaultNamingContext").Value.ToString()
                End Using
                de_Root.Path = "LDAP://" + s_Domain
            Else
                'is a domain specifieid by user in the domain text field
                s_Domain = tb_Domain.Text.Replace("LDAP://", "").Replace("ldap://", "")
                de_Root.Path = "LDAP://" + s_Domain
            End If

            ' Writing the full path back means later runs take the Else branch and reuse this
            ' domain instead of querying RootDSE again.
            sub_Set_tb_Domain_Text("LDAP://" + s_Domain)
            sub_UpdateLogoMessageText("LDAP://" + s_Domain)

            'then try to specify some credentials
            If tb_LDAP_Username.Text.Length > 0 Then
                ' The password is only taken when a username is given.
                de_Root.Username = tb_LDAP_Username.Text
                de_Root.Password = tb_LDAP_Password.Text
            End If
        Catch ex As Exception
            ' Reached when RootDSE cannot be bound or defaultNamingContext is absent (Value is
            ' Nothing, so ToString throws). de_Root keeps its previous Path.
            sub_UpdateLogoMessageText("NO LDAP:// DOMAIN FOUND")

        End Try
    End Sub

    Private Sub sub_ResetTheSearch()
        Try
            ' A new searcher is built for every pass. Reusing one would carry over the previous
            ' filter and add each PropertiesToLoad entry again.
            ds_Searcher = New DirectorySearcher(de_Root)
        Catch ex As Exception
            sub_UpdateLogoMessageText("ERROR: Please check your credentials and try again..")
        End Try
    End Sub

    Private Sub sub_ResetTextOutput()
        sub_SetText("")
    End Sub

    'abort the thread entirely
    Private Sub btn_AbortScan_Click(sender As Object, e As EventArgs) Handles btn_AbortScan.Click
        If thr_GetLDAPUsers IsNot Nothing Then
            sub_ClearProgressBar()
            thr_GetLDAPUsers.Abort()
            dt_Final.Clear()
        End If
    End Sub

    Private Sub btn_Retrieve_Users_Click(sender As Object, e As EventArgs) Handles btn_Retrieve_Users.Click
        ' A click while a scan runs is ignored: the workers would share the searcher, the table and
        ' this field.
        If thr_GetLDAPUsers IsNot Nothing AndAlso thr_GetLDAPUsers.IsAlive Then Exit Sub
        'create new thread
        thr_GetLDAPUsers = New System.Threading.Thread(AddressOf sub_RetrieveData)
        thr_GetLDAPUsers.Start()
    End Sub

    Private Sub sub_RetrieveData()

        ' Rows.Clear keeps the columns defined in dt_Final.
        dt_Final.Rows.Clear()
        sub_ClearTextBox()
        sub_LoadRoot()
        'note: dim as system.dirsvc.searchresult will work as well
        'not sure which way is better or faster. I belive using that style will 
        'load the references, when I think about it....
        'update 2014-12-17: It doesn't seem to matter as long as tools is allowed to load references

        'SQL based search. we will loop through each alphanumeric char by index and search all users that have 1 of 68 first-letter cn possibilities
        Dim i As Integer = 68 '0-9,a-z, and the philsophers stone
        ' The test is at the bottom, so i runs 68, 67, ... 1. Index 1 ("a") is searched last, and
        ' the loop stops once i reaches 0.
        Do
            Try

                sub_ResetTheSearch()
                Dim s_userAccountControlCode As String
                ' For i = 1 this gives "(&(objectCategory=person)(objectClass=user)(cn=a*))". cn
                ' uses case-insensitive matching, so lower-case prefixes also match upper-case
                ' names. Only names starting with one of the 68 table characters are covered.
                Dim sqlToPass As String = "(&(objectCategory=person)(objectClass=user)(cn=" + s_GetAlphaByIndex(i) + "*))"
                ds_Searcher.Filter = sqlToPass
                'ensure only user records are loaded
                ds_Searcher.PropertiesToLoad.Add("cn")
                ds_Searcher.PropertiesToLoad.Add("name")
                ds_Searcher.PropertiesToLoad.Add("sAMAccountName")
                ds_Searcher.PropertiesToLoad.Add("userPrincipalName")
                ds_Searcher.PropertiesToLoad.Add("userAccountControl")
                ds_Searcher.PropertiesToLoad.Add("givenName")
                ds_Searcher.PropertiesToLoad.Add("sn")
                ds_Searcher.PropertiesToLoad.Add("distinguishedName")
                ds_Searcher.PropertiesToLoad.Add("mail")
                ds_Searcher.PropertiesToLoad.Add("whenCreated")
                ds_Searcher.PropertiesToLoad.Add("lastLogon")
                ' A PageSize makes FindAll page past the server's size limit. Splitting by first
                ' character keeps each result set smaller than one search over all users.
                ds_Searcher.PageSize = 1000
                src_Results = ds_Searcher.FindAll()

                Dim s_ActiveDeviceOrUser As String
                Dim s_sAMAccountName As String
                Dim s_name As String
                Dim s_firstname As String
                Dim s_lastname As String
                Dim s_email As String

                For Each oResult As SearchResult In src_Results
                    Dim drUser As DataRow = dt_Final.NewRow
                    'userAccountControl = 512 or 544 or
                    s_userAccountControlCode = s_AD_Field_StringData(oResult, "userAccountControl").Replace("""", "")
                    s_ActiveDeviceOrUser = ""
                    ' Status depends on an exact code match. Codes not listed, and a missing or
                    ' non-numeric value, give "IN-ACTIVE".
                    If b_IsADActiveUser_By_UserAccountControl_ID(s_userAccountControlCode) Then
                        s_ActiveDeviceOrUser = "ACTIVE"
                    Else
                        s_ActiveDeviceOrUser = "IN-ACTIVE"
                    End If

                    drUser("Status") = s_ActiveDeviceOrUser

                    ' The fallback order is sAMAccountName, then userPrincipalName, then "n/a".
                    s_sAMAccountName = s_AD_Field_StringData(oResult, "sAMAccountName").Replace("""", "")

                    'mayne that was a negative, see if we can find a userPrincipalName if the previous check (sAMAccountName) returned a blank value
                    If s_sAMAccountName.Length = 0 Then
                        s_sAMAccountName = s_AD_Field_StringData(oResult, "userPrincipalName").Replace("""", "")
                        If s_sAMAccountName.Length = 0 Then
                            'if still nothing, then it's a footstabber account. moving on
                            s_sAMAccountName = "n/a"
                        End If
                        'When samaccountname, email, and  both return blanks, no big deal, device is a carbon based life typically with no email associated. IT wont care about the user unless it's a service acct.
                    End If

                    drUser("UserName") = s_sAMAccountName

                    Dim s_whenCreated As String = s_AD_Field_StringData(oResult, "whenCreated").Replace("""", "").Trim
                    ' lastLogon is kept per domain controller and not replicated, so this is the
                    ' value held by the controller that answered.
                    Dim s_lastLogon As String = s_AD_Field_StringData(oResult, "lastLogon").Replace("""", "").Trim

                    drUser("Creation Date") = s_GetDateFromInt8(s_whenCreated)
                    drUser("Last Login") = s_GetDateFromInt8(s_lastLogon)

                    s_name = s_AD_Field_StringData(oResult, "name").Replace("""", "").Trim
                    s_firstname = ""
                    s_lastname = ""

                    'ensure no cn in live yet somehow does not return anything
                    If s_name.Split(" ").Length > 1 Then
                        ' Only the first two space-separated words are used. "A B C" gives first
                        ' "A" and last "B", and a one-word name leaves the last name empty.
                        s_firstname = s_name.Split(" ")(0)
                        s_lastname = s_name.Split(" ")(1)
                    Else
                        s_firstname = s_name.Split(" ")(0)
                    End If
                    drUser("User LastName") = s_lastname
                    drUser("User FirstName") = s_firstname

                    ' When mail is empty, userPrincipalName is used as the email.
                    s_email = s_AD_Field_StringData(oResult, "mail").Replace("""", "")
                    If s_email.Length = 0 Then
                        'if it was not present in the result yet had a record returned, it's likely AD account name was used instead
                        'here, we can use the userPrincipalname in LDAP which ALWAYS is in email form
                        s_email = s_AD_Field_StringData(oResult, "userPrincipalName").Replace("""", "")
                    End If
                    drUser("Email") = s_email

                    dt_Final.Rows.Add(drUser)

                    ' Only the last digit of the running count is passed and converted to Integer.
                    ' For example, 137 passes "7" and shows "PROCESSING....", while counts ending
                    ' in 0 fall to Case Else.
                    sub_ProgressCountsTextProcessing(dt_Final.Rows.Count.ToString.Substring(dt_Final.Rows.Count.ToString.Length - 1, 1))
                Next
                src_Results.Dispose()

                s_userAccountControlCode = Nothing
                s_name = Nothing
                s_firstname = Nothing
                s_lastname = Nothing
                s_sAMAccountName = Nothing
                s_ActiveDeviceOrUser = Nothing
                s_email = Nothing
                sqlToPass = Nothing

            Catch ex As Exception
                ' Any failure in a pass, such as binding, credentials or FindAll, writes this help
                ' text and aborts the worker. The remaining passes and sub_PrintDataTable do not
                ' run, so rows already gathered are not printed.
                Dim s_AbortMessageMain As String = "An error occured. Please check your login credentials and permissions and try again." + vbNewLine + vbNewLine
                s_AbortMessageMain += "CalraVio attempts to auto-discover your Microsoft Active Directory Top Level Domain. If you're logged into the Domain, it will pick it up as long as the account you logged in under has access to the server. If it doesn't, check with your System Administrator to expand your security levels." + vbNewLine + vbNewLine
                s_AbortMessageMain += "If you manually specify the Domain, you must specify a valid set of credentials with the proper security levels for the program to be able to access Microsoft Active Directory." + vbNewLine + vbNewLine
                s_AbortMessageMain += "Thank you for using the Active Directory Reporting Tool from CalraVio. Please visit our website for more tools and support; http://www.calravio.example." + vbNewLine + vbNewLine
                sub_SetText(s_AbortMessageMain)
                thr_GetLDAPUsers.Abort()
            End Try

            i -= 1
        Loop Until i < 1
        sub_PrintDataTable()
        ' Abort on the current thread raises ThreadAbortException here, which ends the worker once
        ' printing is done.
        thr_GetLDAPUsers.Abort()
    End Sub

    ''' <summary>
    ''' Each row is put in front of the text box, so rows appear in reverse table order, and the
    ''' header, printed last, ends up on top. Passes run from index 68 down to 1, so "a" names come
    ''' first under the header.
    ''' </summary>
    Private Sub sub_PrintDataTable()
        sub_UpdateLogoMessageText("beginning data dump...")
        sub_ClearTextBox("")
        ' This must be set before sub_PerformStep, which uses it as the progress bar maximum.
        i_maxResults = dt_Final.Rows.Count

        Dim s_outputStringToPrint As String = ""
        Dim s_rowString As String = ""
        For intRow_i As Integer = 0 To dt_Final.Rows.Count - 1
            Dim dr = dt_Final.Rows(intRow_i)
            For intColumn_j As Integer = 0 To dt_Final.Columns.Count - 1
                Dim dc = dt_Final.Columns(intColumn_j)
                ' The first column starts a new string, dropping the previous row, and the last
                ' column ends it with a newline, e.g. "ACTIVE<tab>user<tab>...<tab>mail" plus
                ' CRLF.
                If intColumn_j = 0 Then
                    s_outputStringToPrint = dr(dc.ColumnName) & vbTab
                ElseIf intColumn_j < dt_Final.Columns.Count - 1 Then
                    s_outputStringToPrint = s_outputStringToPrint & dr(dc.ColumnName) & vbTab
                Else
                    s_outputStringToPrint = s_outputStringToPrint & dr(dc.ColumnName) & vbNewLine
                End If
            Next
            sub_SetText(s_outputStringToPrint)
            sub_PerformStep()
            ' This stays "" with zero rows, so the final message is just " - success!".
            s_rowString = "discovered " & (intRow_i + 1) & "/" & dt_Final.Rows.Count & " users.."
            sub_UpdateLogoMessageText(s_rowString)
        Next
        Dim s_userMessage As String = "COLUMNS PROVIDED ARE: "

        'FINAL step, generate the header row
        For intColumn_j As Integer = 0 To dt_Final.Columns.Count - 1
            Dim dc = dt_Final.Columns(intColumn_j)
            s_userMessage += dc.ColumnName + ", "

            If intColumn_j = 0 Then
                s_outputStringToPrint = dc.ColumnName + vbTab
            ElseIf intColumn_j < dt_Final.Columns.Count - 1 Then
                s_outputStringToPrint = s_outputStringToPrint + dc.ColumnName + vbTab
            Else
                s_outputStringToPrint = s_outputStringToPrint + dc.ColumnName + vbNewLine
            End If
        Next
        ' This drops the trailing ", " to give "Status, UserName, ..., Email".
        If s_userMessage.Length > 1 Then
            If s_userMessage.EndsWith(", ") Then
                s_userMessage = s_userMessage.Substring(0, s_userMessage.Length - 2)
            End If
        End If
        sub_UpdateColumnExplanationLabel(s_userMessage)

        sub_SetText(s_outputStringToPrint)
        sub_UpdateLogoMessageText(s_rowString + " - success!")

        s_outputStringToPrint = Nothing
        ' Rows are removed once printed, and the columns stay.
        dt_Final.Clear()

        'bring in all teh GC now
        ds_Searcher = Nothing
        src_Results = Nothing
        sr_Result = Nothing
    End Sub

    ''' <summary>
    ''' 0 and anything above 9 fall to Case Else.
    ''' </summary>
    Private Sub sub_ProgressCountsTextProcessing(ByVal i_count As Integer)
        Select Case i_count
            Case 1, 2
                sub_UpdateLogoMessageText("PROCESSING.")
            Case 3, 4
                sub_UpdateLogoMessageText("PROCESSING..")
            Case 5, 6
                sub_UpdateLogoMessageText("PROCESSING...")
            Case 7, 8
                sub_UpdateLogoMessageText("PROCESSING....")
            Case 9
                sub_UpdateLogoMessageText("PROCESSING.....")
            Case Else
                sub_UpdateLogoMessageText("PROCESSING.")
        End Select
    End Sub

    Private Sub btn_Results_Copy_All_Click(sender As Object, e As EventArgs) Handles btn_Results_Copy_All.Click
        ' The label turns red in both branches.
        lbl_CopyPasteResults.ForeColor = Color.Red
        If tb_Retrieval_Result.Text.Length > 0 Then
            Clipboard.SetText(tb_Retrieval_Result.Text)
            tb_Retrieval_Result.Focus()
            tb_Retrieval_Result.SelectAll()
            lbl_CopyPasteResults.Text = "CLIPBOARD: TAB DATA COPIED TO CLIPBOARD, YOU MAY NOW PASTE IT INTO A SPREADSHEET OR TEXT FILE.."
        Else
            lbl_CopyPasteResults.Text = "!-COPY NOT AVAILABLE BECAUSE NO DATA IS AVAILABLE TO SELECT. PLEASE CLICK ""RETRIEVE USERS"" AGAIN..."
        End If

    End Sub


    ''' <summary>
    ''' Does this AD Node/User have the specified field and a value other than ""?
    ''' Will work for most fields annd does come in extremely handy when fields content can either be 1 value or many comma deleiminated values 
    ''' </summary>
    ''' <param name="oResult">result toloop through</param>
    ''' <param name="FieldToSearch">field to search result on</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function b_AD_DeviceHasOperatingSystem(ByVal oResult As SearchResult, ByVal FieldToSearch As String) As Boolean
        ' Split always yields at least one piece, so any value present makes this True.
        Dim b_Found As Boolean = False
        For i As Integer = 0 To oResult.Properties.Item(FieldToSearch).Count - 1
            For Each Item As String In oResult.Properties.Item(FieldToSearch)(i).ToString.Split(",")
                b_Found = True
            Next
        Next
        Return b_Found
    End Function


    ''' <summary>
    ''' Does the supplied AD resultt contain data in the specified field specified as the string parameter AND IF SO, does it contain the 3rd parameter StringToSearchFor?
    ''' This is HUGE, as it will allow us to search strings or partial strings against a parameters union string. 
    ''' Imagine two values. The first is types CSV likemember or memberOf. The language permits (and the import code creator may or may not have been aware of)
    ''' having values separates such as "Exchange_Administrators, Domain Administrators, Enterprise Administrators" as one record.
    ''' These results typically will produce seperate fields providing more fields but breaking up the content.
    ''' We know the syntax of AD records will require data be present before the comma, therefore a string "Exchange_Administrators, Doma;n Admina....." will produce a by ID search
    ''' for idex 0 = "Exchange_Administrators" and index 1 = they also are part of Doma;n Admina....
    ''' By checking for the string "Exchange" OR "Admin" we can instantly see if the record was found, and if so, set the type of Admin it is. 
    ''' </summary>
    ''' <param name="oResult">the result to measure</param>
    ''' <param name="FieldToSearch">the field (row) to pull data from and loop through</param>
    ''' <returns></returns>
    ''' <remarks>This is an EXTREMELY powerful CalraVio function</remarks>
    Private Function b_AD_Field_Contains(ByVal oResult As SearchResult, ByVal FieldToSearch As String, ByVal StringToSearchFor As String) As Boolean
        ' This is a case-sensitive substring test on each comma piece. A search string that
        ' contains a comma can never match.
        Dim Functionreturn As Boolean = False
        For i As Integer = 0 To oResult.Properties.Item(FieldToSearch).Count - 1
            For Each Item As String In oResult.Properties.Item(FieldToSearch)(i).ToString.Split(",")
                If Item.Contains(StringToSearchFor) Then
                    Functionreturn = True
                End If
            Next
        Next
        Return Functionreturn
    End Function

    ''' <summary>
    ''' Even more powerful! Pass it a string csv value (ex: value of description from AD). IT will search for the second parameter and 
    ''' return a string of all fields from oResult.Properties(FieldToSearch) matching the stringtosearch string. If the third param is blnk or not passed
    ''' everythingw ill be returned, basically allowing careful customization for your results. We call this function the ultra return.
    ''' </summary>
    ''' <param name="oResult">the result to search</param>
    ''' <param name="FieldToSearch">the field/row to search by looping if multiple bys are present</param>
    ''' <param name="StringToSearchFor">the single string to return data value from, if it exists</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function s_AD_Field_StringData(ByVal oResult As SearchResult, ByVal FieldToSearch As String, Optional ByVal StringToSearchFor As String = "", Optional ByVal arStringToSearchFor As ArrayList = Nothing, Optional ByVal ShowAllStrings As Boolean = False) As String
        ' This returns "" when the attribute is absent. Each value is split at commas and the
        ' pieces rejoined with commas. "CN=A,OU=B" comes back unchanged, and a multi-valued
        ' ["x","y"] gives "x,y".
        Dim s_ReturnString As String = ""
        If oResult.Properties.Contains(FieldToSearch) Then
            For i As Integer = 0 To oResult.Properties.Item(FieldToSearch).Count - 1
                For Each Item As String In oResult.Properties.Item(FieldToSearch)(i).ToString.Split(",")
                    If Not IsNothing(arStringToSearchFor) Then
                        For Each element As String In arStringToSearchFor

                            ' A piece that matches two list elements is appended twice.
                            If Item.Contains(element) Then
                                s_ReturnString = s_ReturnString + Item + ","
                            End If
                        Next
                    Else
                        ' ShowAllStrings only matters when StringToSearchFor is non-empty. An
                        ' empty search string already returns every piece.
                        If StringToSearchFor.Length > 0 Then
                            If Item.Contains(StringToSearchFor) Or ShowAllStrings Then
                                s_ReturnString = s_ReturnString + Item + ","
                            End If
                        Else
                            s_ReturnString = s_ReturnString + Item + ","
                        End If
                    End If
                Next
            Next

        End If
        ' Only one trailing comma is removed.
        If s_ReturnString.Length > 1 Then
            If s_ReturnString.Substring(s_ReturnString.Length - 1, 1) = "," Then
                s_ReturnString = s_ReturnString.Substring(0, s_ReturnString.Length - 1)
            End If
        End If
        Return s_ReturnString
    End Function


    Private Function s_Return_PermissionName_By_userAccountControl_ID(ByVal id) As String
        If IsNumeric(id) Then
            id = CInt(id)

            ' Exact values only. A combination not listed returns "No Valid Permission Found".
            Select Case id
                Case 512
                    Return "Enable Account"
                Case 514
                    Return "Disable Account"
                Case 544
                    'does this permission SIP (Session Initiation Protocol) whatever in para, able to signon?
                    Return "Account Enabled - Require user to change password at first logon"
                Case 4096
                    Return "Workstation/server"
                Case 66048
                    Return "Enabled, password never expires"
                Case 66050
                    Return "Disabled, password never expires"
                Case 262656
                    Return "Smart Card Logon Required"
                Case 532480
                    Return "Domain Controller"
                Case Else
                    Return "No Valid Permission Found"
            End Select
        End If
        Return "No Valid Permission Found"

    End Function

    Private Function s_Return_PermissionName_By_msExchUserAccountControl_ID(ByVal id) As String
        If IsNumeric(id) Then
            id = CInt(id)

            ' Only single-bit values are matched. A combined value such as &H202 (514) returns "No
            ' Valid Permission Found".
            Select Case id
                Case &H1
                    Return "SCRIPT"
                Case &H2
                    Return "ACCOUNTDISABLE"
                Case &H8
                    Return "HOMEDIR_REQUIRED"
                Case &H10
                    Return "LOCKOUT"
                Case &H20
                    Return "PASSWD_NOTREQD"
                Case &H40
                    Return "PASSWD_CANT_CHANGE"
                Case &H80
                    Return "ENCRYPTED_TEXT_PWD_ALLOWED"
                Case &H100
                    Return "TEMP_DUPLICATE_ACCOUNT"
                Case &H200
                    Return "NORMAL_ACCOUNT"
                Case &H800
                    Return "INTERDOMAIN_TRUST_ACCOUNT"
                Case &H1000
                    Return "WORKSTATION_TRUST_ACCOUNT"
                Case &H2000
                    Return "SERVER_TRUST_ACCOUNT"
                Case &H10000
                    Return "DONT_EXPIRE_PASSWORD"
                Case &H20000
                    Return "MNS_LOGON_ACCOUNT"
                Case &H40000
                    Return "SMARTCARD_REQUIRED"
                Case &H80000
                    Return "TRUSTED_FOR_DELEGATION"
                Case &H100000
                    Return "NOT_DELEGATED"
                Case &H200000
                    Return "USE_DES_KEY_ONLY"
                Case &H400000
                    Return "DONT_REQ_PREAUTH"
                Case &H800000
                    Return "PASSWORD_EXPIRED"
                Case &H1000000
                    Return "TRUSTED_TO_AUTH_FOR_DELEGATION"

                Case Else
                    Return "No Valid Permission Found"
            End Select
        End If
        Return "No Valid Permission Found"
    End Function

    Private Function b_IsADActiveUser_By_UserAccountControl_ID(ByVal id) As Boolean


        If IsNumeric(id) Then
            id = CInt(id)

            ' Every False code here includes the 2 (ACCOUNTDISABLE) bit per the breakdown table,
            ' e.g. 514 = 512+2.
            Select Case id
                'for a reminder to myself: if userAccountControl code = 544, it IS active. If I am wrong, it is because  someone has allowed acct to change passwd whch
                'enabled accts to signon and is always on. this should be rectified ASAP!
                Case 2080
                    Return True
                Case 512
                    Return True
                Case 514
                    Return False
                Case 528
                    Return True
                Case 530
                    Return False
                Case 544
                    Return True
                Case 546
                    Return False
                Case 590336
                    Return True
                Case 66048
                    Return True
                Case 66050
                    Return False
                Case 66080
                    Return True
                Case 66082
                    Return False
                Case Else
                    Return False
            End Select
        End If
        Return False
    End Function

    Private Function b_IsADActiveDevice_By_UserAccountControl_ID(ByVal id) As Boolean

        If IsNumeric(id) Then
            id = CInt(id)

            Select Case id
                'for a reminder to myself: if userAccountControl code = 544, it IS active. If I am wrong, it is because  someone has allowed acct to change passwd whch
                'enabled accts to signon and is always on. this should be rectified ASAP!
                Case 4096
                    Return True
                Case 4098
                    Return False

                Case 4128
                    Return True
                Case 4130
                    Return False
                Case 528384
                    Return True

                Case 528416
                    Return True
                Case 532480
                    Return True
                Case 69634
                    Return False
                Case Else
                    Return False
            End Select
        End If
        Return False
    End Function

    ''' <summary>
    ''' Pass an ad result object, and given it contains "Exchange" in any of it's personify, it is an email account;::. simple enough.
    ''' </summary>
    ''' <param name="oResult"></param>
    ''' <param name="FieldToSearch"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function b_IsADUserExchangeAccount(ByVal oResult As SearchResult, ByVal FieldToSearch As String) As Boolean
        ' This returns True at the first piece containing "Exchange". Otherwise it returns
        ' Nothing, which as Boolean is False.
        Dim b_Found As Boolean = False
        For i As Integer = 0 To oResult.Properties.Item(FieldToSearch).Count - 1
            For Each Item As String In oResult.Properties.Item(FieldToSearch)(i).ToString.Split(",")
                If Item.Contains("Exchange") Then
                    Return True
                End If
            Next
        Next
        If b_Found = False Then
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' The result is "STATE, sum, flag names", e.g. 66050 = 65536+512+2. The ACTIVE or INACTIVE
    ''' state for each code matches b_IsADActiveUser_By_UserAccountControl_ID, so change the two
    ''' together.
    ''' </summary>
    Private Function s_Return_Permissions_Breakdown_By_UserAccountControl_ID(ByVal id) As String
        If IsNumeric(id) Then
            id = CInt(id)

            Select Case id
                Case 2080
                    'INTER DOMAIN TRUST, NO EXPIRE PASSWD, ACCOUNT IS ACTIVE
                    Return "ACTIVE, 2048+32, INTERDOMAIN_TRUST_ACCOUNT, PASSWD_NOTREQD"
                Case 512
                    Return "ACTIVE, 512, NORMAL_ACCOUNT"
                Case 514
                    Return "INACTIVE, 512+2, NORMAL_ACCOUNT, ACCOUNTDISABLE" ' Might typically be a disabled account
                Case 528
                    Return "ACTIVE, 512+16, NORMAL_ACCOUNT, LOCKOUT"
                Case 530
                    Return "INACTIVE, 512+16+2, NORMAL_ACCOUNT, LOCKOUT, ACCOUNTDISABLE"
                Case 544
                    'does this permission SIP (Session Initiation Protocol) whatever in para, able to signon?
                    Return "ACTIVE, 512+32, NORMAL_ACCOUNT, PASSWD_NOTREQD"
                Case 546
                    Return "INACTIVE, 512+32+2, NORMAL_ACCOUNT, PASSWD_NOTREQD, ACCOUNTDISABLE"
                Case 590336
                    Return "ACTIVE, 524288+65536+512, TRUSTED_FOR_DELEGATION, DONT_EXPIRE_PASSWORD, NORMAL_ACCOUNT"
                Case 66048
                    Return "ACTIVE, 65536+512, DONT_EXPIRE_PASSWORD, NORMAL_ACCOUNT"
                Case 66050
                    Return "INACTIVE, 65536+512+2, DONT_EXPIRE_PASSWORD, NORMAL_ACCOUNT, ACCOUNTDISABLE"
                Case 66080
                    Return "ACTIVE, 65536+512+32, DONT_EXPIRE_PASSWORD, NORMAL_ACCOUNT, PASSWD_NOTREQD"
                Case 66082
                    Return "INACTIVE, 65536+512+32+2, DONT_EXPIRE_PASSWORD, NORMAL_ACCOUNT, PASSWD_NOTREQD, ACCOUNTDISABLE"
                Case Else
                    Return "UNKNOWN, 0, UNKNOWN STATUS"
            End Select
        End If
        Return "UNKNOWN, 0, UNKNOWN STATUS"

    End Function

    Private ReadOnly Property sa_userAccountControl_IDs() As String()
        Get
            ' These are the same 21 single-bit values as the hex cases in
            ' s_Return_PermissionName_By_msExchUserAccountControl_ID, held as strings.
            Return {1, 2, 8, 16, 32, 64, 128, 256, 512, 2048, 4096, 8192, 65536, 131072, 262144, 524288, 1048576, 2097152, 4194304, 8388608, 16777216}
        End Get
    End Property

    Private _s_ReportString As New System.Text.StringBuilder
    Private Property s_ReportString() As System.Text.StringBuilder
        Get
            Return _s_ReportString
        End Get
        Set(ByVal value As System.Text.StringBuilder)
            _s_ReportString = value
        End Set
    End Property

    ''' <summary>
    ''' Inherit from this function if you want to search other data. I just use it from time to time and for a couple odd checks in the past.
    ''' Default was not valid from search but I needed a fail proof list.
    ''' </summary>
    ''' <param name="oResult"></param>
    ''' <param name="FieldToSearch"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function s_AD_Return_DataFromParse(ByVal oResult As SearchResult, ByVal FieldToSearch As String) As String
        Dim s_strToReturn As String = ""
        Dim b_Found As Boolean = False
        For i As Integer = 0 To oResult.Properties.Item(FieldToSearch).Count - 1
            For Each Item As String In oResult.Properties.Item(FieldToSearch)(i).ToString.Split(",")
                If Item.Contains("OU=SomeOU") Then
                    s_strToReturn = "SomeModification"
                    b_Found = True
                End If
                If b_Found Then
                    Exit For
                End If
            Next
            If b_Found Then
                Exit For
            End If
        Next
        If b_Found Then
            Return s_strToReturn
        Else
            Return "No Facility Found"
        End If
    End Function


    ''' <summary>
    ''' "0" means never and gives "none". An integer string is read as a Windows FILETIME (100-ns
    ''' ticks since 1601 UTC) and shown in local time. whenCreated arrives as a date, so CLng fails
    ''' and CDate parses it. "" fails both and gives "none".
    ''' </summary>
    Private Function s_GetDateFromInt8(ByVal o As Object) As String
        Dim dt As Date
        If o = "0" Then
            dt = Nothing
        Else

            Try
                dt = DateTime.FromFileTime(CLng(o))
            Catch exi8 As Exception
                Try
                    'should return from time, failing last time
                    dt = CDate(o)
                Catch ex As Exception
                    dt = Nothing
                End Try
            End Try
        End If
        'WhenCreated is actually a date, not an int8
        If dt = Nothing Then
            Return "none"
        Else
            Return dt.ToString("yyyy-MM-dd HHH:mm")
        End If

    End Function


    ''' <summary>
    ''' 1-26 give letters, 27-36 give digits 9 down to 0, and 37-68 give symbols. 46, 47, 48 and 58
    ''' are the LDAP filter escapes for *, (, ) and \, so they can sit inside a filter. Any index
    ''' outside 1-68 gives "a".
    ''' </summary>
    Private Function s_GetAlphaByIndex(Optional ByVal i_AlphaIndex As Integer = 0, Optional ByVal b_ToUpper As Boolean = False) As String
        Dim s_Return As String = ""
        Select Case i_AlphaIndex
            Case 1 : s_Return = "a"
            Case 2 : s_Return = "b"
            Case 3 : s_Return = "c"
            Case 4 : s_Return = "d"
            Case 5 : s_Return = "e"
            Case 6 : s_Return = "f"
            Case 7 : s_Return = "g"
            Case 8 : s_Return = "h"
            Case 9 : s_Return = "i"
            Case 10 : s_Return = "j"
            Case 11 : s_Return = "k"
            Case 12 : s_Return = "l"
            Case 13 : s_Return = "m"
            Case 14 : s_Return = "n"
            Case 15 : s_Return = "o"
            Case 16 : s_Return = "p"
            Case 17 : s_Return = "q"
            Case 18 : s_Return = "r"
            Case 19 : s_Return = "s"
            Case 20 : s_Return = "t"
            Case 21 : s_Return = "u"
            Case 22 : s_Return = "v"
            Case 23 : s_Return = "w"
            Case 24 : s_Return = "x"
            Case 25 : s_Return = "y"
            Case 26 : s_Return = "z"
            Case 27 : s_Return = "9"
            Case 28 : s_Return = "8"
            Case 29 : s_Return = "7"
            Case 30 : s_Return = "6"
            Case 31 : s_Return = "5"
            Case 32 : s_Return = "4"
            Case 33 : s_Return = "3"
            Case 34 : s_Return = "2"
            Case 35 : s_Return = "1"
            Case 36 : s_Return = "0"
            Case 37 : s_Return = "~"
            Case 38 : s_Return = "`"
            Case 39 : s_Return = "!"
            Case 40 : s_Return = "@"
            Case 41 : s_Return = "#"
            Case 42 : s_Return = "$"
            Case 43 : s_Return = "%"
            Case 44 : s_Return = "^"
            Case 45 : s_Return = "&"
            Case 46 : s_Return = "\2a"
            Case 47 : s_Return = "\28"
            Case 48 : s_Return = "\29"
            Case 49 : s_Return = "-"
            Case 50 : s_Return = "_"
            Case 51 : s_Return = "+"
            Case 52 : s_Return = "="
            Case 53 : s_Return = "{"
            Case 54 : s_Return = "}"
            Case 55 : s_Return = "["
            Case 56 : s_Return = "]"
            Case 57 : s_Return = "|"
            Case 58 : s_Return = "\5c"
            Case 59 : s_Return = ":"
            Case 60 : s_Return = ";"
            Case 61 : s_Return = """"
            Case 62 : s_Return = "'"
            Case 63 : s_Return = "<"
            Case 64 : s_Return = ","
            Case 65 : s_Return = ">"
            Case 66 : s_Return = "."
            Case 67 : s_Return = "?"
            Case 68 : s_Return = "/"
            Case Else : s_Return = "a"
        End Select
        If b_ToUpper Then
            Return s_Return.ToUpper
        Else
            Return s_Return.ToLower
        End If


    End Function

    ''' <summary>
    ''' Increments progress bar BUT USES MAX RESULTS TO DO SO
    ''' </summary>
    ''' <remarks></remarks>
    Delegate Sub del_PerformStepCallback()
    ''' <summary>
    ''' Invoke blocks the worker until the UI thread has run the step. Maximum is reset on every
    ''' step from i_maxResults.
    ''' </summary>
    Private Sub sub_PerformStep()
        ' The form is asked, not the bar: the bar is hidden until its first step and has no handle
        ' yet, and Mono would then create it on the worker thread.
        If Me.InvokeRequired Then
            Dim d As New del_PerformStepCallback(AddressOf sub_PerformStep)
            Me.Invoke(d, New Object() {})
        Else
            pb_Progress.Visible = True
            pb_Progress.Maximum = i_maxResults
            pb_Progress.Step = 1
            pb_Progress.PerformStep()
        End If
    End Sub
    ''' <summary>
    ''' Increments progress bar BUT USES MAX RESULTS TO DO SO
    ''' </summary>
    ''' <remarks></remarks>
    Delegate Sub del_ClearProgressBarCallback()
    ''' <summary>
    ''' Sets the bar back to its Minimum.
    ''' </summary>
    Private Sub sub_ClearProgressBar()
        If Me.pb_Progress.InvokeRequired Then
            Dim d As New del_ClearProgressBarCallback(AddressOf sub_ClearProgressBar)
            Me.Invoke(d, New Object() {})
        Else
            pb_Progress.Value = pb_Progress.Minimum
        End If
    End Sub

    Delegate Sub del_SetTextCallback(ByVal [text] As String)
    Private Sub sub_SetText(ByVal [text] As String)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.tb_Retrieval_Result.InvokeRequired Then
            Dim d As New del_SetTextCallback(AddressOf sub_SetText)
            Me.Invoke(d, New Object() {[text]})
        Else
            ' Text is put in front of what the box already holds. Calls therefore build the output
            ' bottom-up, and passing "" leaves the box unchanged. Use sub_ClearTextBox to empty
            ' it.
            tb_Retrieval_Result.Text = [text] + tb_Retrieval_Result.Text
        End If
    End Sub

    ''' <summary>
    ''' Works to save the target server or IP address to a variable
    ''' </summary>
    ''' <param name="text">=string</param>
    ''' <remarks></remarks>
    Delegate Sub del_Set_tb_Domain_TextCallback(ByVal [text] As String)
    Private Sub sub_Set_tb_Domain_Text(ByVal [text] As String)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.tb_Domain.InvokeRequired Then
            Dim d As New del_Set_tb_Domain_TextCallback(AddressOf sub_Set_tb_Domain_Text)
            Me.Invoke(d, New Object() {[text]})
        Else
            tb_Domain.Text = [text]
        End If
    End Sub

    Delegate Sub del_ColumnExplanationLabelCallback(ByVal [text] As String)
    Private Sub sub_UpdateColumnExplanationLabel(ByVal [text] As String)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.tb_HeaderDescription.InvokeRequired Then
            Dim d As New del_ColumnExplanationLabelCallback(AddressOf sub_UpdateColumnExplanationLabel)
            Me.Invoke(d, New Object() {[text]})
        Else
            tb_HeaderDescription.Text = [text]

        End If
    End Sub

    Delegate Sub del_UpdateLogoMessageTextCallback(ByVal [text] As String)
    Private Sub sub_UpdateLogoMessageText(ByVal [text] As String)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.lbl_LogoMessageBox.InvokeRequired Then
            Dim d As New del_UpdateLogoMessageTextCallback(AddressOf sub_UpdateLogoMessageText)
            Me.Invoke(d, New Object() {[text]})
        Else
            lbl_LogoMessageBox.Text = [text]
        End If
    End Sub


    Delegate Sub del_ClearTextBoxCallback(ByVal [text] As String)
    ''' <summary>
    ''' The parameter is ignored, and the box is always emptied.
    ''' </summary>
    Private Sub sub_ClearTextBox(Optional ByVal [text] As String = "")
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.tb_Retrieval_Result.InvokeRequired Then
            Dim d As New del_ClearTextBoxCallback(AddressOf sub_ClearTextBox)
            Me.Invoke(d, New Object() {[text]})
        Else
            tb_Retrieval_Result.Text = ""

        End If
    End Sub

    Private Sub f_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' This fills the domain box at startup, so the first scan reuses the discovered domain.
        sub_LoadRoot()


    End Sub

    ''' <summary>
    ''' lastname must be non-empty, because Substring(0, 1) throws on "". seq 1 covers a-i, 2 covers
    ''' j-q, 3 covers r-z, and any other seq gives False.
    ''' </summary>
    Private Function isWithinAlphaSeq(ByVal seq As Integer, ByVal lastname As String) As Boolean
        'get first char of lastname
        Dim s_firstLetterOfLastName As String = lastname.Substring(0, 1).ToLower

        Select Case seq
            Case 1
                Select Case s_firstLetterOfLastName
                    Case "a", "b", "c", "d", "e", "f", "g", "h", "i"
                        Return True
                    Case Else
                        Return False
                End Select
            Case 2
                Select Case s_firstLetterOfLastName
                    Case "j", "k", "l", "m", "n", "o", "p", "q"
                        Return True
                    Case Else
                        Return False
                End Select
            Case 3
                Select Case s_firstLetterOfLastName
                    Case "r", "s", "t", "u", "v", "w", "x", "y", "z"
                        Return True
                    Case Else
                        Return False
                End Select
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' True only when the first character, lower-cased, is a-z. "" gives False.
    ''' </summary>
    Private Function isAlphabetical(Optional ByVal name As String = "a") As Boolean
        'first we'll filter out the first letter of lastname.

        If name.Length > 0 Then
            Dim s_firstLetterOfKeywordString As String = name.Substring(0, 1).ToLower
            Select Case s_firstLetterOfKeywordString
                Case "a", "b", "c", "d", "e", "f", "g", "h", "i", "j"
                    Return True
                Case "k", "l", "m", "n", "o", "p", "q", "r", "s", "t"
                    Return True
                Case "u", "v", "w", "x", "y", "z"
                    Return True
                Case Else
                    Return False
            End Select
        Else
            Return False
        End If

    End Function


    'use this to keep organized
    Private Sub om_Methods()


    End Sub

End Class
