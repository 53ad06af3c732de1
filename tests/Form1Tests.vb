Imports System.IO
Imports System.Net
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Drives Form1 as the program shows it. Its answers are MessageBoxes, which under Mono are forms in
''' Application.OpenForms: a timer reads their captions and closes them.
''' </summary>
Public Class Form1Tests

    Private Const Key As String = "Software\Wow6432Node\Ixdenex\WebSlip"

    Shared Sub New()
        ' Mono reads this on first use of the registry, so the machine's own is never touched.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", folder)
    End Sub

    Public Sub New()
        Registry.LocalMachine.DeleteSubKeyTree(Key, False)
    End Sub

    ' Runs the action and returns the captions of the message boxes it showed, closing each one.
    Private Shared Function Captions(ByVal action As Action) As List(Of String)
        Dim seen As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If Not TypeOf box Is Form1 Then
                                               seen.Add(box.Text)
                                               box.Close()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    Private Shared Function Box(ByVal form As Form1, ByVal name As String) As Control
        Return form.Controls(name)
    End Function

    Private Shared Sub Click(ByVal form As Form1, ByVal name As String)
        CType(Box(form, name), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub FirstStartWithoutSavedSettingsShowsTheError()
        Using form As New Form1
            Assert.Equal({"Error"}, Captions(AddressOf form.Show))
        End Using
    End Sub

    <Theory>
    <InlineData("ldap://directory")>
    <InlineData("")>
    Public Sub SavedSettingsAreEncryptedAndShownAtTheNextStart(ByVal ldap As String)
        Using form As New Form1
            Captions(AddressOf form.Show)
            Box(form, "txtServer").Text = " db.local "
            Box(form, "txtDatabase").Text = "webdb"
            Box(form, "txtUser").Text = "sa"
            Box(form, "txtPWD").Text = "รหัสลับ"
            Box(form, "txtLDAP").Text = ldap
            Assert.Equal({"ข้อความ"}, Captions(Sub() Click(form, "Button1")))
        End Using

        Dim stored As RegistryKey = Registry.LocalMachine.OpenSubKey(Key)
        Assert.NotEqual("รหัสลับ", stored.GetValue("Password"))
        If ldap = "" Then Assert.Equal("", stored.GetValue("LDAP"))

        Using form As New Form1
            Assert.Empty(Captions(AddressOf form.Show))
            Assert.Equal("db.local", Box(form, "txtServer").Text)
            Assert.Equal("webdb", Box(form, "txtDatabase").Text)
            Assert.Equal("sa", Box(form, "txtUser").Text)
            Assert.Equal("รหัสลับ", Box(form, "txtPWD").Text)
            Assert.Equal(ldap, Box(form, "txtLDAP").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SaveThatTheRegistryRefusesShowsTheError()
        ' A file where the key's folder goes makes the store refuse the write, as it does for a
        ' user without rights to it (the tests may run as root, who passes any folder's rights).
        Dim folder As String = Path.Combine(Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH"), "LocalMachine", "software", "wow6432node", "ixdenex")
        Dim blocker As String = Path.Combine(folder, "webslip")
        Directory.CreateDirectory(folder)
        File.WriteAllText(blocker, "")
        Try
            Using form As New Form1
                Captions(AddressOf form.Show)
                Assert.Equal({"Error"}, Captions(Sub() Click(form, "Button1")))
            End Using
        Finally
            File.Delete(blocker)
        End Try
    End Sub

    <Theory>
    <InlineData("secret", "Success")>
    <InlineData("wrong", "Error")>
    Public Sub ConnectionTestLogsInToTheServer(ByVal password As String, ByVal caption As String)
        Dim server As Sockets.TcpListener = SqlServerStub.Start(0, "webdb", "sa", "secret")
        Try
            Using form As New Form1
                Captions(AddressOf form.Show)
                Box(form, "txtServer").Text = "localhost," & CType(server.LocalEndpoint, IPEndPoint).Port
                Box(form, "txtDatabase").Text = "webdb"
                Box(form, "txtUser").Text = "sa"
                Box(form, "txtPWD").Text = password
                Assert.Equal({caption}, Captions(Sub() Click(form, "Button3")))
            End Using
        Finally
            server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub CloseButtonClosesTheDialog()
        Using form As New Form1
            Captions(AddressOf form.Show)
            Click(form, "Button2")
            Assert.True(form.IsDisposed)
        End Using
    End Sub

End Class
