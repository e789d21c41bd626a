Imports System.ComponentModel
Imports System.Configuration
Imports System.IO
Imports System.Security
Imports System.Text
Imports Microsoft.Win32.TaskScheduler
Imports RateBL
Imports B1_RateDLL

Public Class FrmConnect
    ''' <summary>
    ''' Empty handler; the unsaved-changes prompt is handled in FrmConnect_Closing, which runs
    ''' before the form actually closes.
    ''' </summary>
    Private Sub FrmConnect_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    ''' <summary>
    ''' Sets tooltips, fills the server-type list, seeds the scheduler controls, and then restores
    ''' saved settings. The seeded scheduler values are replaced by the existing task's values when
    ''' one is found.
    ''' </summary>
    Private Sub FrmConnect_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ToolTipRate.SetToolTip(txtLicKey, "Please provide the license keys as supplied in the email you got after your purchase,if multi licenses were both specify each one of them in a seprate line")
        ToolTipRate.SetToolTip(CmbServerType, "Please provide the server type as it appears in SAP B1 login screen")
        ToolTipRate.SetToolTip(txtserver, "Please provide your server name as it appears in SAP B1 login screen")
        ToolTipRate.SetToolTip(TxtSqlUser, "Please provide your sql user to connect to your sql instance")
        ToolTipRate.SetToolTip(TxtSqlPwd, "Please provide your sql password to connect to your sql instance")
        ToolTipRate.SetToolTip(TxtUsr, "SAP user name to apply it for all rows")
        ToolTipRate.SetToolTip(TxtCmpPwd, "SAP password name to apply it for all rows")
        ToolTipRate.SetToolTip(BtnFill, "fill all rows in your companies with SAP username and sap password supplied, alternatively fill in each company row the sap user name and password")
        ToolTipRate.SetToolTip(BtnSelectAll, "by clicking on this button all companies will be checked for sync")
        ToolTipRate.SetToolTip(btnUnselectAll, "by clicking on this button all companies will be unchecked for sync")
        ToolTipRate.SetToolTip(BtnTestConnections, "verify that all companies checked for sync have a valid connection, after clicking please check the connection status in the companies list in the column Connection Status")
        ToolTipRate.SetToolTip(btnSave, "Save configuration data for future runs")
        ToolTipRate.SetToolTip(btnCreateScedTask, "create a scheduled task for future runs")

        ' Lists only enum members above dst_SYBASE, skipping dst_MAXDB, with the "dst_" prefix
        ' stripped. SetServerDetials, CheckConnection and Save put "dst_" back before parsing, so
        ' each item must stay the exact enum name minus that prefix.
        For Each itm As String In System.Enum.GetNames(GetType(SAPbobsCOM.BoDataServerTypes))


            If System.Enum.Parse(GetType(SAPbobsCOM.BoDataServerTypes), itm) > SAPbobsCOM.BoDataServerTypes.dst_SYBASE And
                (System.Enum.Parse(GetType(SAPbobsCOM.BoDataServerTypes), itm) <> SAPbobsCOM.BoDataServerTypes.dst_MAXDB) Then
                CmbServerType.Items.Add(itm.Replace("dst_", ""))
            End If
        Next
        ' Defaults the start time to today at minute 30 of the current hour; at 14:05 the picker
        ' shows 14:30.
        dtpTask.Value = New DateTime(Now.Year, Now.Month, Now.Day, Now.Hour, 30, 0)
        cbUOMts.SelectedItem = "Hours"

        LoadExistingSettings()
        ' Loading fills text boxes and grid cells, which fires the change handlers that set
        ' _modified. It is reset here so the freshly loaded state counts as saved.
        _modified = False


    End Sub


    ''' <summary>
    ''' Reads Connections.csv to rebuild the connection form. The first row is a header, the first
    ''' data row supplies the server-wide fields, and every data row checks the matching company in
    ''' the grid. If the file is missing, a header-only file is created. Afterwards the license keys
    ''' are loaded from lic.txt and the interval and start time from the existing scheduled task.
    ''' </summary>
    Private Sub LoadExistingSettings()
        Dim connectionsFile As String = My.Application.Info.DirectoryPath & "\Connections.csv"
        Dim licfileTxt As String

        If File.Exists(connectionsFile) Then
            ' Uses the same code page that Save writes with, so text stored there reads back
            ' unchanged.
            Dim parser As New FileIO.TextFieldParser(connectionsFile, System.Text.Encoding.GetEncoding(1255))
            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(",")
            Dim currentRow As String()
            Dim lineCounter As Integer = 1
            While Not parser.EndOfData
                currentRow = parser.ReadFields
                ' Rows with no fields are skipped before lineCounter advances, so they do not
                ' shift which row counts as the header or the first data row.
                If currentRow.Count = 0 Then Continue While
                If lineCounter = 1 Then 'Read the headers
                    ' Only the first header column is checked, and case is ignored. Any other
                    ' first cell aborts loading, leaving the form empty.
                    If currentRow(0).ToUpper <> ("CompanyDB").ToUpper Then
                        MsgBox("Invalid connection file", vbCritical)
                        parser.Close()
                        Exit Sub
                    End If
                ElseIf lineCounter >= 2 Then
                    ' Columns are CompanyDb, Server, UseTrusted, DbUserName, DbPassword,
                    ' DbServerType, UserName, Password. Save repeats the same server values on
                    ' every row, so only the first data row is used for them.
                    If lineCounter = 2 Then

                        ' CInt means column 5 must hold the enum's numeric value, which is what
                        ' Save's concatenation of the parsed enum produces. The name is then
                        ' looked up and the prefix stripped to match the combo items.
                        CmbServerType.SelectedItem = System.Enum.GetName(GetType(SAPbobsCOM.BoDataServerTypes), CInt(currentRow(5))).Replace("dst_", "")
                        txtserver.Text = currentRow(1)
                        ChkTrusted.Checked = CBool(currentRow(2))
                        TxtSqlUser.Text = currentRow(3)
                        ' The column is empty for trusted connections because Save writes nothing
                        ' there. In that case the password box is left as it is.
                        If Not String.IsNullOrEmpty(currentRow(4)) Then TxtSqlPwd.Text = RateBL.Simple3Des.Decrypt(currentRow(4), "<encryption-key>")

                        ' PerformClick runs BtnScan_Click right away. That applies the server
                        ' fields just loaded and rebuilds the grid from the server's company list,
                        ' so the rows exist before the matching loop below. If the scan fails, the
                        ' grid stays empty and no company gets checked.
                        BtnScan.PerformClick()

                    End If
                    ' Matches on the company DB name in grid column 1. A saved company that is no
                    ' longer on the server is silently ignored. Companies not in the file stay
                    ' unchecked, with the user and password from the fill boxes.
                    For rowindex As Integer = 0 To dgvCmps.Rows.Count - 1
                        If currentRow(0) = dgvCmps.Rows(rowindex).Cells(1).Value Then
                            dgvCmps.Rows(rowindex).Cells(0).Value = True
                            dgvCmps.Rows(rowindex).Cells(4).Value = currentRow(6)

                            ' The company password is decrypted into column 5. The display is
                            ' masked by dgvCmps_CellFormatting, but the cell keeps the plain value
                            ' that Save and the connection test use.
                            If Not String.IsNullOrEmpty(currentRow(7)) Then dgvCmps.Rows(rowindex).Cells(5).Value = RateBL.Simple3Des.Decrypt(currentRow(7), "<encryption-key>")

                            Exit For
                        End If
                    Next
                End If
                lineCounter += 1
            End While
            parser.Close()

        Else ' file not found create one With headers
            Try
                ' Creates the file with only the header so the next load passes the header check
                ' and finds no data rows.
                Dim sw As New StreamWriter(connectionsFile, False, System.Text.Encoding.GetEncoding(1255))

                sw.WriteLine("CompanyDb,Server,UseTrusted,DbUserName,DbPassword,DbServerType,UserName,Password")
                sw.Close()
            Catch ex As Exception
                MsgBox("please close Connections.csv file", vbCritical)
            Finally

            End Try

        End If

        licfileTxt = My.Application.Info.DirectoryPath & "\lic.txt"

        If File.Exists(licfileTxt) Then

            ' Read as UTF-8, matching the encoding Save writes lic.txt with; the whole text, line
            ' breaks included, goes into the key box.
            Dim sR As StreamReader = New StreamReader(licfileTxt, Encoding.UTF8, False)
            Try
                'Read 
                txtLicKey.Text = sR.ReadToEnd()
                sR.Close()
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical)
                Exit Sub
            End Try
            sR.Close()
        End If

        ' Restores the interval and start time from the existing scheduled task of the same name.
        ' Any failure here is swallowed and the defaults stay, for example a task without
        ' triggers, where Triggers(0) throws.
        Try
            Using ts As New TaskService
                Dim myTask = ts.GetTask("\B1+ Rate update Task")
                If myTask IsNot Nothing Then
                    Dim interval As TimeSpan = myTask.Definition.Triggers(0).Repetition.Interval
                    ' Whole-hour intervals show as hours and the rest as minutes. A 2-hour
                    ' interval shows 2 Hours; a 90-minute interval has Minutes = 30 and shows 90
                    ' Minutes. A zero interval leaves the defaults.
                    If interval.TotalHours >= 1 AndAlso interval.Minutes = 0 Then
                        cbUOMts.SelectedItem = "Hours"
                        txtTimeSpan.Text = interval.TotalHours
                    ElseIf interval.TotalMinutes > 0 Then
                        cbUOMts.SelectedItem = "Minutes"
                        txtTimeSpan.Text = interval.TotalMinutes
                    End If
                    dtpTask.Value = myTask.Definition.Triggers(0).StartBoundary
                End If

            End Using
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Applies the server fields to the shared Globals.Company and lists its companies. Each row
    ''' starts unchecked, takes the first three recordset fields into columns 1 to 3, and takes the
    ''' user and password from the fill boxes.
    ''' </summary>
    Private Sub BtnScan_Click(sender As Object, e As EventArgs) Handles BtnScan.Click
        SetServerDetials()

        dgvCmps.Rows.Clear()

        Try
            Dim rs As SAPbobsCOM.Recordset
            rs = Globals.Company.GetCompanyList
            tsprg.Visible = True
            tsprg.Value = 0
            Do Until rs.EoF
                ts1.Text = "connecting to server"
                ' Set to RecordCount + 1 on every pass so the step after each added row never
                ' pushes Value past Maximum.
                tsprg.Maximum = rs.RecordCount + 1
                dgvCmps.Rows.Add(False, rs.Fields.Item(0).Value, rs.Fields.Item(1).Value, rs.Fields.Item(2).Value, TxtUsr.Text, TxtCmpPwd.Text)
                tsprg.Value += 1
                rs.MoveNext()


            Loop
            ts1.Text = "connected to server"
            tsprg.Visible = False
            rs = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the server-level fields onto Globals.Company. The server type is set only when one is
    ''' selected; otherwise the company's previous type is kept.
    ''' </summary>
    Private Sub SetServerDetials()
        Globals.Company.Server = txtserver.Text
        Globals.Company.UseTrusted = ChkTrusted.Checked
        Globals.Company.DbPassword = TxtSqlPwd.Text
        Globals.Company.DbUserName = TxtSqlUser.Text
        If Not CmbServerType.SelectedItem Is Nothing Then Globals.Company.DbServerType = CType([Enum].Parse(GetType(SAPbobsCOM.BoDataServerTypes), "dst_" & CmbServerType.SelectedItem), SAPbobsCOM.BoDataServerTypes)
    End Sub

    ''' <summary>
    ''' Returns how many databases the entered keys allow, and 0 stops every caller. Keys that are
    ''' null, not status "A", expired, or bound to another server are reported and contribute
    ''' nothing.
    ''' </summary>
    Private Function ValidLicenses(Optional activateLicesense As Boolean = False) As Integer
        ValidLicenses = 0
        Dim llicCounter As Integer = 0
        If String.IsNullOrEmpty(txtLicKey.Text) Then
            MsgBox("Please enter a valid licenses key", vbCritical)
            Exit Function
        End If


        'validate license
        Dim licenseData As ArrayList = CheckLicense.GetInstance().readXL(Me.txtLicKey.Text, txtserver.Text, activateLicesense)
        If licenseData Is Nothing Then
            MsgBox("Please enter a valid licenses key", vbCritical)
            Exit Function
        End If
        For Each ItmLicData As RateBL.LicenseData In licenseData


            If ItmLicData Is Nothing Then
                MsgBox("license key is not valid", vbCritical)
                Continue For
            End If
            If ItmLicData.Status <> "A" Then
                MsgBox("license key is not active " & ItmLicData.Key, vbCritical)
                Continue For
            End If
            If ItmLicData.ExpiryDate < Now Then
                MsgBox("license Expired " & ItmLicData.Key, vbCritical)
                Continue For
            End If
            ' The server binding is checked only when both the form and the license name a server,
            ' and the comparison ignores case.
            If Not String.IsNullOrEmpty(txtserver.Text) AndAlso Not String.IsNullOrEmpty(ItmLicData.Server) Then
                If ItmLicData.Server.ToUpperInvariant <> txtserver.Text.ToUpperInvariant Then
                    MsgBox("license is registerd to other server " & ItmLicData.Key, vbCritical)
                    Continue For
                End If
            End If
            ' Each valid key adds its type's weight: B1V9 adds 1, B1V10 adds 3 and B1MultiBanks
            ' adds 9999. One B1V9 key plus one B1V10 key allows 4 companies, while an unlisted
            ' type adds 0.
            If ItmLicData.Type = RateBL.LicType.B1V9 Then
                llicCounter += 1
            ElseIf ItmLicData.Type = RateBL.LicType.B1V10 Then
                llicCounter += 3
            ElseIf ItmLicData.Type = RateBL.LicType.B1MultiBanks Then
                llicCounter += 9999
            End If

        Next


        Return llicCounter
    End Function

    ''' <summary>
    ''' With a trusted connection the SQL credentials are not editable, and Save writes them as
    ''' empty.
    ''' </summary>
    Private Sub ChkTrusted_CheckedChanged(sender As Object, e As EventArgs) Handles ChkTrusted.CheckedChanged
        TxtSqlUser.Enabled = Not ChkTrusted.Checked
        TxtSqlPwd.Enabled = Not ChkTrusted.Checked
    End Sub

    Private Sub CmbServerType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbServerType.SelectedIndexChanged
        _modified = True
    End Sub

    Private Sub dgvCmps_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCmps.CellContentClick

    End Sub

    Private Sub dgvCmps_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvCmps.CellFormatting
        ' Masks only the displayed text of the password column, one asterisk per character; the
        ' underlying cell value is untouched.
        If (e.ColumnIndex = 5) AndAlso Not String.IsNullOrEmpty(e.Value) Then e.Value = New String("*"c, e.Value.ToString.Length)

    End Sub

    ''' <summary>
    ''' Tests each checked company in grid order, up to the licensed count. A tick or cross icon
    ''' goes in column 6 and the connection message in column 7.
    ''' </summary>
    Private Sub BtnTestConnections_Click(sender As Object, e As EventArgs) Handles BtnTestConnections.Click
        If dgvCmps.Rows.Count = 0 Then
            MsgBox("no companies have been presented,please press on Show companies list button first(Step 2) ", vbCritical)
            Exit Sub
        End If

        Dim licenseVerCounter As Integer = ValidLicenses(False)
        If licenseVerCounter = 0 Then Exit Sub

        Try

            Dim licCounter As Integer = 0
            ts1.Visible = True
            ts2.Visible = True
            tsprg.Visible = True
            tsprg.Value = 0
            ts1.Text = "conecting to companies..."

            tsprg.Maximum = dgvCmps.Rows.Count
            Dim Err As String

            For i As Integer = 0 To dgvCmps.Rows.Count - 1
                tsprg.Value += 1
                ts2.Text = "scaning " & dgvCmps.Rows(i).Cells(2).Value
                ' Column 7 is cleared for every row reached, including unchecked ones. Rows after
                ' an early exit keep their earlier results.
                dgvCmps.Rows(i).Cells(7).Value = String.Empty
                If dgvCmps.Rows(i).Cells(0).Value = False Then Continue For
                licCounter += 1
                ' With a limit of 3, the fourth checked row ends the whole test. The three rows
                ' already tested keep their results.
                If licCounter > licenseVerCounter Then
                    MsgBox("your license supports " & licenseVerCounter & " database" & IIf(licenseVerCounter = 1, "", "s"), vbCritical)
                    Exit Sub
                End If
                Err = ""
                Dim success As Boolean = CheckConnection(dgvCmps.Rows.Item(i).Cells(1).Value, CStr(dgvCmps.Rows.Item(i).Cells(4).Value), CStr(dgvCmps.Rows.Item(i).Cells(5).Value), Err)

                dgvCmps.Rows(i).Cells(6).Value = IIf(success, My.Resources.Resources.tick_box_24, My.Resources.Resources.circled_x_24)
                dgvCmps.Rows(i).Cells(7).Value = Err
            Next



            If licCounter = 0 Then MsgBox("No companies were selected for sync", vbCritical)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)

        Finally
            ts1.Visible = False
            ts2.Visible = False
            tsprg.Visible = False
            tsprg.Value = 0
        End Try

    End Sub

    ''' <summary>
    ''' Reuses the single shared Globals.Company. It is disconnected first so it can be pointed at
    ''' another database, and the server settings are reread from the form on every call. A non-zero
    ''' Connect result is a failure, with the company's last error text returned in Err. On success
    ''' the company is left connected and Err is "OK".
    ''' </summary>
    Private Function CheckConnection(DB As String, SapUser As String, SapPwd As String, ByRef Err As String) As Boolean

        Globals.Company.Disconnect()

        Globals.Company.Server = txtserver.Text
        Globals.Company.UseTrusted = ChkTrusted.Checked
        Globals.Company.DbPassword = TxtSqlPwd.Text
        Globals.Company.DbUserName = TxtSqlUser.Text
        Globals.Company.CompanyDB = DB
        Globals.Company.UserName = SapUser
        Globals.Company.Password = SapPwd

        ' Needs a server type to be selected; parsing "dst_" alone throws, and the caller's Try
        ' reports it.
        Globals.Company.DbServerType = CType([Enum].Parse(GetType(SAPbobsCOM.BoDataServerTypes), "dst_" & CmbServerType.SelectedItem), SAPbobsCOM.BoDataServerTypes)

        If Globals.Company.Connect <> 0 Then
            Err = Globals.Company.GetLastErrorDescription
            Return False
        End If

        Err = "OK"
        Return True


    End Function

    ''' <summary>
    ''' Rewrites Connections.csv with one line per checked company, up to the licensed count, then
    ''' saves the license keys to lic.txt and clears _modified. The CSV is opened only at the first
    ''' checked row, so with nothing checked the existing file is left untouched.
    ''' </summary>
    Private Sub Save(sender As Object, e As EventArgs) Handles btnSave.Click

        If dgvCmps.Rows.Count = 0 Then
            MsgBox("no companies have been presented,please press on Show companies list button first(Step 2) ", vbCritical)
            Exit Sub
        End If


        If String.IsNullOrEmpty(txtserver.Text) Then
            MsgBox("please fill server name (Step 2) ", vbCritical)
            Exit Sub
        End If


        If CmbServerType.SelectedItem Is Nothing Then
            MsgBox("please fill in server type (Step 2) ", vbCritical)
            Exit Sub
        End If
        Dim licenseVerCounter As Integer = ValidLicenses(False)
        If licenseVerCounter = 0 Then Exit Sub

        Dim filename As String = My.Application.Info.DirectoryPath & "\Connections.csv"

        Dim licCounter As Integer = 0
        Dim sw As StreamWriter
        For i As Integer = 0 To dgvCmps.Rows.Count - 1
            If dgvCmps.Rows(i).Cells(0).Value = False Then Continue For
            licCounter += 1
            If licCounter = 1 Then
                Try
                    sw = New System.IO.StreamWriter(filename, False, System.Text.Encoding.GetEncoding(1255))
                Catch ex As Exception
                    MsgBox("please close Connections.csv file", vbCritical)
                    Exit Sub
                End Try


                sw.WriteLine("CompanyDb,Server,UseTrusted,DbUserName,DbPassword,DbServerType,UserName,Password")
            End If
            ' The header has already been written when this check runs. With a limit of 1 and two
            ' checked rows, the first row is saved, the second shows the message and ends the
            ' loop, and the file still closes normally below.
            If licCounter > licenseVerCounter Then
                MsgBox("your license supports connection to " & licenseVerCounter & " databases,only the first " & licenseVerCounter & " connection will be saved", vbCritical)
                Exit For
            End If

            ' Trusted connections store an empty DB user and password. The server type is written
            ' through the parsed enum, which LoadExistingSettings reads back with CInt. The
            ' company password is always stored encrypted.
            sw.WriteLine(dgvCmps.Rows(i).Cells(1).Value & "," & txtserver.Text & "," & ChkTrusted.Checked & "," & IIf(ChkTrusted.Checked, String.Empty, TxtSqlUser.Text) & "," & IIf(ChkTrusted.Checked, String.Empty, RateBL.Simple3Des.Encrypt(TxtSqlPwd.Text, "<encryption-key>")) & "," & [Enum].Parse(GetType(SAPbobsCOM.BoDataServerTypes), "dst_" & CmbServerType.SelectedItem) & "," & dgvCmps.Rows(i).Cells(4).Value & "," & RateBL.Simple3Des.Encrypt(dgvCmps.Rows(i).Cells(5).Value, "<encryption-key>"))

        Next
        If licCounter = 0 Then
            MsgBox("No companies were selected for save", vbCritical)

        Else

            ' The CSV must be flushed and closed before the sw variable is reused for lic.txt.
            sw.Flush()
            sw.Close()

            Dim licfileTxt As String = My.Application.Info.DirectoryPath & "\lic.txt"

            Try
                'Write when the submit button is clicked
                sw = New StreamWriter(licfileTxt, False, System.Text.Encoding.UTF8)
                sw.Write(txtLicKey.Text)
                sw.Close()
            Catch ex As Exception
                MsgBox("please close lic.txt", vbCritical)
            End Try
            MsgBox("setting were successfully saved", vbInformation)
            _modified = False

        End If
    End Sub


    ''' <summary>
    ''' Copies the fill boxes into every row, checked or not. The resulting CellValueChanged events
    ''' mark the form as modified.
    ''' </summary>
    Private Sub BtnFill_Click(sender As Object, e As EventArgs) Handles BtnFill.Click
        If dgvCmps.Rows.Count = 0 Then
            MsgBox("no companies have been presented,please press on Show companies list button first ", vbCritical)
            Exit Sub
        End If

        For i As Integer = 0 To dgvCmps.Rows.Count - 1
            dgvCmps.Rows(i).Cells(4).Value = TxtUsr.Text
            dgvCmps.Rows(i).Cells(5).Value = TxtCmpPwd.Text
        Next
    End Sub

    ''' <summary>
    ''' Writes one value into the executable's appSettings and refreshes the section so later
    ''' ConfigurationManager reads see it. KeyName must already exist there, because the Settings
    ''' indexer yields Nothing for an unknown key.
    ''' </summary>
    Private Shared Sub SaveAppSetting(KeyName As String, Value As String)
        Dim myConfiguration As Configuration =
            ConfigurationManager.OpenExeConfiguration(
              ConfigurationUserLevel.None)
        myConfiguration.AppSettings.Settings(KeyName).Value = Value
        myConfiguration.Save(
           ConfigurationSaveMode.Modified)
        ConfigurationManager.RefreshSection("appSettings")
    End Sub

    Private Sub BtnSelectAll_Click(sender As Object, e As EventArgs) Handles BtnSelectAll.Click
        BatchSelect(True)

    End Sub

    ''' <summary>
    ''' Shared by the select-all and unselect-all buttons; it sets the checkbox in column 0 of every
    ''' row.
    ''' </summary>
    Private Sub BatchSelect(DoSelect As Boolean)
        If dgvCmps.Rows.Count = 0 Then
            MsgBox("no companies have been presented,please press on Show companies list button first(Step 2) ", vbCritical)
            Exit Sub
        End If

        For i As Integer = 0 To dgvCmps.Rows.Count - 1
            dgvCmps.Rows(i).Cells(0).Value = DoSelect
        Next
    End Sub

    Private Sub btnUnselectAll_Click(sender As Object, e As EventArgs) Handles btnUnselectAll.Click
        BatchSelect(False)
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The address is handed to the shell, which opens it with the default handler.
        Dim sInfo = New ProcessStartInfo("http://www.vendor.example")

        System.Diagnostics.Process.Start(sInfo)
    End Sub

    ''' <summary>
    ''' Runs the rate update once via RateService.ExecuteMultiBanks and shows RateService.UIlog
    ''' through the log form's Text. The run is refused while _modified is set, so edits must go
    ''' through Save first.
    ''' </summary>
    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        Try
            If _modified Then
                MsgBox("Form data has been modified, please press the save button before running", vbCritical)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            RateService.ExecuteMultiBanks(True)

            Dim uilogfrm As FrmUiLog = New FrmUiLog
            uilogfrm.Text = RateService.UIlog

            Me.Cursor = Cursors.Default
            uilogfrm.ShowDialog()
            uilogfrm = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Replaces the scheduled task through SCHTASKS.exe. The task runs B1RateCmd.exe from the
    ''' application folder every N hours or minutes, starting at the picker's time, under the
    ''' account entered in LoginFormWin, at the highest run level. On success the task is started
    ''' once immediately through TaskService.
    ''' </summary>
    Private Sub btnCreateScedTask_Click(sender As Object, e As EventArgs) Handles btnCreateScedTask.Click
        Dim licenseVerCounter As Integer = ValidLicenses(False)
        If licenseVerCounter = 0 Then Exit Sub

        If String.IsNullOrEmpty(txtTimeSpan.Text) OrElse IsNumeric(txtTimeSpan.Text) = False Then
            MsgBox("The time interval should be numeric ", vbCritical)
            Exit Sub

        ElseIf CInt(txtTimeSpan.Text) <> CDbl(txtTimeSpan.Text) Then
            MsgBox("The time interval should be integer ", vbCritical)
            Exit Sub
        End If
        If String.IsNullOrEmpty(cbUOMts.SelectedItem) Then
            MsgBox("interval period must be selected Hours\Minutes ", vbCritical)
            Exit Sub
        End If

        If dgvCmps.Rows.Count = 0 Then
            MsgBox("no companies have been presented,please press on Show companies list button first(Step 2) ", vbCritical)
            Exit Sub
        End If

        Try
            Dim frmLogin As LoginFormWin = New LoginFormWin
            If frmLogin.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                Dim TaskArgs As String = "Create"
                Dim exeTaskExist As Boolean
                Dim uom As String
                Using ts As New TaskService
                    Dim myTask = ts.GetTask("\B1+ Rate update Task")
                    If myTask Is Nothing Then 'the task doesn't exist
                        exeTaskExist = False

                    Else
                        exeTaskExist = True
                    End If
                End Using


                If cbUOMts.SelectedItem = "Hours" Then
                    uom = "HOURLY"
                ElseIf cbUOMts.SelectedItem = "Minutes" Then
                    uom = "MINUTE"
                End If

                Dim locB1RateCmd As String = My.Application.Info.DirectoryPath & "\B1RateCmd.exe"
                Dim errors As String = String.Empty
                ' An existing task with the same name is deleted first (/f skips the
                ' confirmation), so the create below does not run into it.
                If exeTaskExist Then 'the task exists delete it

                    If Not CmdLineScedTask("/delete /TN ""B1+ Rate update Task"" /f", errors) Then
                        MsgBox("Failed to create task" & vbNewLine & errors, vbCritical)
                        Exit Sub
                    End If
                End If

                Dim dt As DateTime = dtpTask.Value
                ' Only the hour and minute go to /ST, and the picker's date is not used; a value
                ' of 14:30 is passed as "14:30".
                Dim sTime As String = dt.ToString("HH:mm")

                ' The /TR value is wrapped in escaped quotes so a program path with spaces stays
                ' one argument. The account name and password go through QuoteArg.
                Dim classicArgs = "/" & TaskArgs & " /TN ""B1+ Rate update Task"" /SC " & uom & " /mo " & txtTimeSpan.Text & " /TR ""\""" & locB1RateCmd & "\"""" /RU " & QuoteArg(frmLogin.UserName) & " /RP " & QuoteArg(frmLogin.Pwd) & " /ST " & sTime & " /RL HIGHEST"
                Dim result As Boolean = CmdLineScedTask(classicArgs, errors)
                If result Then
                    MsgBox("Task created successfully, your setting are now ok" & vbNewLine & "you have finished the installation process and you can now close this form", vbInformation)

                    ' Looked up again by name after creation so the new task can be run right
                    ' away.
                    Using ts As New TaskService
                        Dim myTask = ts.GetTask("\B1+ Rate update Task")
                        myTask.Run()
                    End Using

                Else
                    MsgBox("Failed to create task" & vbNewLine & errors, vbCritical)

                End If
            End If

            GC.Collect()
            GC.WaitForPendingFinalizers()
        Catch ex As Exception
            MsgBox("Failed to create task " & ex.Message, vbCritical)

        End Try


    End Sub

    ''' <summary>
    ''' Wraps a value in double quotes and escapes inner quotes with a backslash; Nothing becomes an
    ''' empty quoted string. For example, ab"c becomes "ab\"c".
    ''' </summary>
    Private Shared Function QuoteArg(value As String) As String
        Return """" & If(value, String.Empty).Replace("""", "\""") & """"
    End Function

    ''' <summary>
    ''' Runs SCHTASKS.exe hidden, with output redirected, and waits for it to exit. Success means
    ''' nothing was written to standard error, which is returned in errors; the exit code is not
    ''' consulted. A non-empty username must contain a backslash, because the part after the first
    ''' one is taken.
    ''' </summary>
    Private Function CmdLineScedTask(args As String, ByRef errors As String, Optional username As String = "", Optional password As String = "") As Boolean

        Dim p As New Process()

        Dim psi As New ProcessStartInfo("SCHTASKS.exe", args)
        psi.RedirectStandardError = True
        psi.UseShellExecute = False
        psi.CreateNoWindow = True
        psi.RedirectStandardOutput = True
        psi.WindowStyle = ProcessWindowStyle.Hidden
        If Not String.IsNullOrEmpty(username) Then psi.UserName = username.Split("\"c)(1)
        If Not String.IsNullOrEmpty(password) Then

            Dim secure As New SecureString()
            For Each c As Char In password.ToCharArray()
                secure.AppendChar(c)
            Next
            psi.Password = secure
        End If


        p.StartInfo = psi


        p.Start()

        ' Standard error is read only after the process has exited, and the whole stream is
        ' returned to the caller.
        While p.HasExited = False

        End While
        errors = p.StandardError.ReadToEnd()
        p.Close()


        Return String.IsNullOrEmpty(errors)
    End Function

    ''' <summary>
    ''' Set by the change handlers and cleared at the end of Load and after a successful Save.
    ''' btnTest_Click and the Closing handler both check it.
    ''' </summary>
    Private _modified As Boolean = False

    Private Sub txtserver_TextChanged(sender As Object, e As EventArgs) Handles txtserver.TextChanged
        _modified = True
    End Sub

    Private Sub TxtSqlUser_TextChanged(sender As Object, e As EventArgs) Handles TxtSqlUser.TextChanged
        _modified = True
    End Sub

    Private Sub TxtSqlPwd_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles TxtSqlPwd.MaskInputRejected
        _modified = True
    End Sub

    Private Sub dgvCmps_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCmps.CellValueChanged
        _modified = True
    End Sub

    ''' <summary>
    ''' With unsaved changes the user must confirm; answering No cancels the close.
    ''' </summary>
    Private Sub FrmConnect_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        If _modified Then
            e.Cancel = (MsgBox("Form data has been modified and no save was done, would you like to close it anyway?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No)
        End If
    End Sub

    Private Sub txtLicKey_TextChanged(sender As Object, e As EventArgs) Handles txtLicKey.TextChanged
        _modified = True
    End Sub

    ''' <summary>
    ''' Reads the file's access control list, adds one allow or deny rule for the account, and
    ''' writes the list back, keeping the existing rules.
    ''' </summary>
    Sub AddFileSecurity(fileName As String, account As String,
        rights As System.Security.AccessControl.FileSystemRights,
        controlType As System.Security.AccessControl.AccessControlType)

        Dim fSecurity As System.Security.AccessControl.FileSecurity =
            IO.File.GetAccessControl(fileName)

        Dim accessRule As System.Security.AccessControl.FileSystemAccessRule =
            New System.Security.AccessControl.FileSystemAccessRule(
            account,
            rights,
            controlType)

        fSecurity.AddAccessRule(accessRule)
        IO.File.SetAccessControl(fileName, fSecurity)

    End Sub

    Private Sub Label18_Click(sender As Object, e As EventArgs) Handles Label18.Click

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The scheduler controls do not set _modified, since their values are not saved to the CSV and
    ''' are read only when the task is created.
    ''' </summary>
    Private Sub dtpTask_ValueChanged(sender As Object, e As EventArgs) Handles dtpTask.ValueChanged

    End Sub

    Private Sub txtTimeSpan_TextChanged(sender As Object, e As EventArgs) Handles txtTimeSpan.TextChanged

    End Sub

    Private Sub cbUOMts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbUOMts.SelectedIndexChanged

    End Sub

    Private Sub Label19_Click(sender As Object, e As EventArgs) Handles Label19.Click

    End Sub

    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click

    End Sub

End Class
