''' <summary>
''' Drives the main window as a user does, against the directory stand-in that stubs/start-slapd serves.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Typed into tb_Domain before every scan; it differs from the value the form shows at start,
    ''' which has no "localhost/" part.
    ''' </summary>
    Private Const Domain As String = "LDAP://localhost/DC=corp,DC=example"
    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test gets its own window
    ''' and Dispose closes it afterwards.
    ''' </summary>
    Private ReadOnly form As New f_Main

    Public Sub New()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private Function Find(name As String) As Control
        ' Searches nested containers too; if no control has the name, indexing the empty result
        ' throws.
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Clicks Retrieve Users (twice, or Abort Scan at once, when asked), then pumps messages until the workers end.</summary>
    Private Sub Scan(username As String, password As String, Optional abort As Boolean = False, Optional twice As Boolean = False)
        Find("tb_Domain").Text = Domain
        Find("tb_LDAP_Username").Text = username
        Find("tb_LDAP_Password").Text = password
        DirectCast(Find("btn_Retrieve_Users"), Button).PerformClick()
        ' The running thread is captured before any second click, so the wait below covers both
        ' this thread and whatever the field holds later.
        Dim first = Worker()
        If twice Then DirectCast(Find("btn_Retrieve_Users"), Button).PerformClick()
        If abort Then DirectCast(Find("btn_AbortScan"), Button).PerformClick()
        ' The 30-second deadline bounds the wait, so a hung scan fails the test instead of
        ' blocking it.
        Dim deadline = Date.Now.AddSeconds(30)
        While (first.IsAlive OrElse Worker().IsAlive) AndAlso Date.Now < deadline
            ' Pumps the test thread's message queue so the form keeps handling its window messages
            ' while the workers run.
            Application.DoEvents()
        End While
        Assert.False(first.IsAlive OrElse Worker().IsAlive, "the scan did not end")
    End Sub

    Private Function Worker() As Threading.Thread
        ' Reads the private instance field by name; if the field is renamed, GetField returns
        ' Nothing and GetValue throws.
        Return DirectCast(GetType(f_Main).GetField("thr_GetLDAPUsers", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), Threading.Thread)
    End Function

    <Fact>
    Public Sub Start_ReadsTheDomainFromRootDSE()
        ' The expected text lacks the host, so it comes from the form's own lookup when it is
        ' shown, not from Domain.
        Assert.Equal("LDAP://DC=corp,DC=example", Find("tb_Domain").Text)
        Assert.Equal("LDAP://DC=corp,DC=example", Find("lbl_LogoMessageBox").Text)
    End Sub

    <Fact>
    Public Sub RetrieveUsers_PrintsOneLineAUser_OrTheHelpTextOnAFailedBind()
        ' The second scan reuses the window and its progress bar, as a user does, and a second click
        ' while it runs starts no other scan.
        Scan("cn=admin,dc=corp,dc=example", "secret")
        Scan("cn=admin,dc=corp,dc=example", "secret", twice:=True)
        Assert.Equal(String.Join(vbCrLf,
            "Status" & vbTab & "UserName" & vbTab & "Creation Date" & vbTab & "Last Login" & vbTab & "User LastName" & vbTab & "User FirstName" & vbTab & "Email",
            "ACTIVE" & vbTab & "asmith" & vbTab & "2024-01-15 10:30" & vbTab & "2024-01-17 21:20" & vbTab & "Smith" & vbTab & "Alice" & vbTab & "alice.smith@corp.example",
            "IN-ACTIVE" & vbTab & "bob@corp.example" & vbTab & "2023-06-01 08:00" & vbTab & "none" & vbTab & "" & vbTab & "bob" & vbTab & "bob@corp.example",
            "IN-ACTIVE" & vbTab & "n/a" & vbTab & "none" & vbTab & "none" & vbTab & "Shift" & vbTab & "2nd" & vbTab & "ops@corp.example",
            ""), Find("tb_Retrieval_Result").Text)
        ' The 3/3 count matches the three data rows in the report above.
        Assert.Equal("discovered 3/3 users.. - success!", Find("lbl_LogoMessageBox").Text)
        Assert.Equal("COLUMNS PROVIDED ARE: Status, UserName, Creation Date, Last Login, User LastName, User FirstName, Email", Find("tb_HeaderDescription").Text)

        ' A wrong password on the same window must replace the earlier report entirely.
        Scan("cn=admin,dc=corp,dc=example", "wrong")
        Assert.StartsWith("An error occured. Please check your login credentials", Find("tb_Retrieval_Result").Text)
        Assert.DoesNotContain("Status" & vbTab, Find("tb_Retrieval_Result").Text)
    End Sub

    <Fact>
    Public Sub AbortScan_StopsTheScanBeforeAnyReport()
        ' Abort is clicked right after Retrieve starts, before the worker can write any report.
        Scan("", "", abort:=True)
        Assert.DoesNotContain("Status" & vbTab, Find("tb_Retrieval_Result").Text)
        Assert.False(Find("lbl_LogoMessageBox").Text.EndsWith("- success!"))
    End Sub

    <Fact>
    Public Sub CopyAll_CopiesTheReport_OrSaysThereIsNone()
        Dim copy = DirectCast(Find("btn_Results_Copy_All"), Button)
        copy.PerformClick()
        Assert.StartsWith("!-COPY NOT AVAILABLE", Find("lbl_CopyPasteResults").Text)

        Scan("", "")
        copy.PerformClick()
        ' The clipboard must hold exactly the report text that the empty-credential scan left in
        ' the box.
        Assert.Equal(Find("tb_Retrieval_Result").Text, Clipboard.GetText())
        Assert.StartsWith("CLIPBOARD: TAB DATA COPIED", Find("lbl_CopyPasteResults").Text)
    End Sub
End Class
