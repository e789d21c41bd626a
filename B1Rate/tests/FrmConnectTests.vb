Imports System.IO
Imports Xunit

'FrmConnect as the program opens it, in the tests' own folder (its DirectoryPath). Run under Xvfb.
Public Class FrmConnectTests
    Implements IDisposable

    ''' <summary>
    ''' Key both passwords in WriteSettings are encrypted with; ReopeningShowsTheSavedSettings
    ''' expects them back as plain text, so the form must read them with this same key.
    ''' </summary>
    Private Const FormKey As String = "<encryption-key>"
    ''' <summary>
    ''' Column order of Connections.csv; a file holding only this line has no saved company rows.
    ''' </summary>
    Private Const Header As String = "CompanyDb,Server,UseTrusted,DbUserName,DbPassword,DbServerType,UserName,Password"
    Private ReadOnly Folder As String = Path.GetDirectoryName(GetType(FrmConnect).Assembly.Location)
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets a fresh form, and the
    ''' constructor and Dispose clear the files around it.
    ''' </summary>
    Private ReadOnly Frm As New FrmConnect

    Public Sub New()
        DeleteFiles()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Frm.Dispose()
        DeleteFiles()
    End Sub

    Private Sub DeleteFiles()
        ' File.Delete raises no error for an absent file, so this also works before any test has
        ' written one.
        For Each name As String In {"Connections.csv", "lic.txt", "Tasks.txt"}
            File.Delete(Path.Combine(Folder, name))
        Next
    End Sub

    Private Sub Open()
        Frm.Show()
        ' Lets the Load handler and other queued messages run before the test reads the controls.
        Application.DoEvents()
    End Sub

    Private Sub WriteSettings()
        ' One saved row: company SBODEMODE, trusted off, DB user sa, server type 15, user manager,
        ' with both passwords encrypted.
        File.WriteAllLines(Path.Combine(Folder, "Connections.csv"), {Header,
            "SBODEMODE,localhost,False,sa," & RateBL.Simple3Des.Encrypt("sapass", FormKey) & ",15,manager," & RateBL.Simple3Des.Encrypt("1234", FormKey)})
        File.WriteAllText(Path.Combine(Folder, "lic.txt"), "AAAA-BBBB-CCCC")
    End Sub

    Private Sub ShowCompanies()
        Open()
        Frm.txtserver.Text = "localhost"
        Frm.TxtSqlUser.Text = "sa"
        Frm.TxtSqlPwd.Text = "sapass"
        Frm.CmbServerType.SelectedItem = "MSSQL2019"
        ' The scan fills dgvCmps from the server; the tests below check the rows in the order it
        ' lists them.
        Frm.BtnScan.PerformClick()
    End Sub

    'Runs action and answers No to each message box it opens; gives their texts (the log dialog's: its log; another form's: its title).
    Private Function MessagesOf(action As Action) As List(Of String)
        Dim messages As New List(Of String)
        ' A forms timer ticks on the UI thread even while a modal box runs its own message loop
        ' inside action, so each 300 ms tick can read and close whatever is open.
        Using timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick,
                Sub()
                    ' Copied to a list first because closing a form changes OpenForms during the
                    ' loop.
                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot Frm).ToList()
                        Dim log = TryCast(box, FrmUiLog)
                        Dim text = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        ' Log dialog text first, then a message box's private msgbox_text field,
                        ' else the form title.
                        messages.Add(If(log IsNot Nothing, log.txtLog.Text, If(text Is Nothing, box.Text, CStr(text.GetValue(box)))))
                        ' Setting DialogResult closes a modal form, so the blocked action call can
                        ' return.
                        box.DialogResult = System.Windows.Forms.DialogResult.No
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return messages
    End Function

    Private Function Column(index As Integer) As Object()
        Return Frm.dgvCmps.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(index).Value).ToArray()
    End Function

    <Fact>
    Public Sub ReopeningShowsTheSavedSettings()
        WriteSettings()
        Open()
        Assert.Equal("localhost", Frm.txtserver.Text)
        Assert.Equal("MSSQL2019", Frm.CmbServerType.SelectedItem)
        Assert.Equal("sapass", Frm.TxtSqlPwd.Text)
        Assert.Equal("AAAA-BBBB-CCCC", Frm.txtLicKey.Text)
        ' SBODEMODE is the second listed company, so only row 1 is checked and gets the saved
        ' password back.
        Assert.Equal(New Object() {False, True}, Column(0))
        Assert.Equal("1234", Frm.dgvCmps.Rows(1).Cells(5).Value)
    End Sub

    <Fact>
    Public Sub ShowCompaniesListsTheServersCompanies()
        ShowCompanies()
        Assert.Equal(New Object() {"SBODEMOIL", "SBODEMODE"}, Column(1))
        Assert.Equal(New Object() {"Demo Israel Ltd", "Demo Deutschland GmbH"}, Column(2))
        Assert.Equal(New Object() {"1000230", "1000230"}, Column(3))
    End Sub

    <Fact>
    Public Sub FillRowsAndSelectAllActOnEveryRow()
        ShowCompanies()
        Frm.TxtUsr.Text = "manager"
        Frm.TxtCmpPwd.Text = "1234"
        Frm.BtnFill.PerformClick()
        Assert.Equal(New Object() {"1234", "1234"}, Column(5))
        ' The password cell is masked: four characters show as four asterisks.
        Assert.Equal("****", Frm.dgvCmps.Rows(0).Cells(5).FormattedValue)
        Frm.BtnSelectAll.PerformClick()
        Assert.Equal(New Object() {True, True}, Column(0))
        Frm.btnUnselectAll.PerformClick()
        Assert.Equal(New Object() {False, False}, Column(0))
    End Sub

    <Fact>
    Public Sub OpeningShowsTheExistingTasksInterval()
        ' Creates a 15-minute task starting 06:45 in the test folder; WaitForExit makes sure it
        ' exists before the form opens and reads it back.
        Dim schtasks = Process.Start(New ProcessStartInfo("mono", "SCHTASKS.exe /Create /TN ""B1+ Rate update Task"" /SC MINUTE /mo 15 /TR ""\""" & Folder & "\B1RateCmd.exe\"""" /RU ""me"" /RP ""pwd"" /ST 06:45") With {.WorkingDirectory = Folder, .UseShellExecute = False})
        schtasks.WaitForExit()
        Open()
        Assert.Equal({"MSSQL2005", "MSSQL2008", "MSSQL2012", "MSSQL2014", "HANADB", "MSSQL2016", "MSSQL2017", "MSSQL2019", "MSSQL2022"}, Frm.CmbServerType.Items.Cast(Of String)())
        Assert.Equal("Minutes", Frm.cbUOMts.SelectedItem)
        Assert.Equal("15", Frm.txtTimeSpan.Text)
        Assert.Equal("06:45", Frm.dtpTask.Value.ToString("HH:mm"))
    End Sub

    <Fact>
    Public Sub LicenceCheckStopsVerifySaveAndCreateTask()
        ShowCompanies()
        Frm.BtnSelectAll.PerformClick()
        ' Neither an empty key nor the one WriteSettings uses passes, so all three buttons show
        ' the same single message.
        For Each key As String In {"", "AAAA-BBBB-CCCC"}
            Frm.txtLicKey.Text = key
            For Each button As Button In {Frm.BtnTestConnections, Frm.btnSave, Frm.btnCreateScedTask}
                Assert.Equal({"Please enter a valid licenses key"}, MessagesOf(AddressOf button.PerformClick))
            Next
        Next
        ' Column 7 stays empty, so no connection was tested.
        Assert.Equal(New Object() {Nothing, Nothing}, Column(7))
        Assert.Equal({Header}, File.ReadAllLines(Path.Combine(Folder, "Connections.csv")))
        Assert.False(File.Exists(Path.Combine(Folder, "Tasks.txt")))
    End Sub

    <Fact>
    Public Sub TestRateUpdateShowsTheRunsLog()
        WriteSettings()
        Open()
        ' Single also checks that exactly one dialog opened during the test run.
        Dim log As String = MessagesOf(AddressOf Frm.btnTest.PerformClick).Single()
        Assert.Equal(B1_RateDLL.RateService.UIlog, log)
        Assert.StartsWith("Started running test mode", log)
        Assert.Contains("all updates are rolled back since it is a test mode", log)
    End Sub

    <Fact>
    Public Sub ClosingAfterAChangeAsksFirst()
        Open()
        Frm.txtserver.Text = "localhost"
        Assert.Equal({"Form data has been modified and no save was done, would you like to close it anyway?"}, MessagesOf(AddressOf Frm.Close))
        ' Answering No to the question keeps the changed form open.
        Assert.True(Frm.Visible)
    End Sub

End Class
