Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports OfficeOpenXml
Imports LabTechCommon
Imports System.Threading

''' <summary>
''' Finds computers on the network, shows each in a grid with whether it answers ping, already has
''' ltsvc.exe and exposes its c$ share, then pushes the agent installer to the checked rows. Load
''' gets the server, location id and password from the local registry or from prompts, then starts
''' buildList on a background thread that fills the grid through Invoke. The install button leads
''' through scheduling to doTheInstalls, which downloads the installer, uninstaller and psexec into
''' c:\windows\temp. It then hands each checked row to one of three worker threads running
''' doInstall. Workers write to the shared grid only through Invoke, and to one log file under
''' logLock; server, locationid and password must be set before any install starts.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Rows built off the UI thread by buildList and added to the grid in one call; buildList only
    ''' appends, so the refresh handler clears it before each new scan.
    ''' </summary>
    Dim tempItems As New List(Of DataGridViewRow)
    Dim server As String = ""
    Dim locationid As Integer = 1
    Dim password As String = ""
    Dim starttime As DateTime = Now()
    ''' <summary>
    ''' Created but not started so the IsAlive tests in doTheInstalls read False before the first
    ''' install; doTheInstalls swaps in a new Thread each time a slot is reused.
    ''' </summary>
    Dim listThread As New Thread(AddressOf buildList)
    Dim installThread1 As New System.Threading.Thread(AddressOf doInstall)
    Dim installThread2 As New System.Threading.Thread(AddressOf doInstall)
    Dim installThread3 As New System.Threading.Thread(AddressOf doInstall)
    Dim showOffline As Boolean = True
    ''' <summary>
    ''' Rows taken out of the grid by the hide toggle, kept so the same row objects can be added
    ''' back.
    ''' </summary>
    Dim offlineRows As New List(Of DataGridViewRow)
    ''' <summary>
    ''' Target time for a deferred deployment, compared by tmrSchedule_Tick on each tick.
    ''' </summary>
    Dim schedule As Date
    ''' <summary>
    ''' Serializes appends to the log file, which the list thread and up to three install threads
    ''' can write at once.
    ''' </summary>
    Dim logLock As New Object

    ''' <summary>
    ''' Returns Nothing rather than an empty collection, so callers must test for Nothing. Both
    ''' patterns put the bare computer name in group 1, which buildList reads.
    ''' </summary>
    Private Function getNeighbors() As MatchCollection
        Dim output As String
        Dim matches As MatchCollection

        ' Machines that have dsquery.exe query the directory for up to 1000 computer names; the
        ' rest fall back to the browse list from net view.
        If My.Computer.FileSystem.FileExists("c:\windows\system32\dsquery.exe") Then
            output = getCmd("c:\windows\system32\dsquery.exe", "computer -o rdn -limit 1000")
            ' Each dsquery line holds one quoted name, e.g. "PC01" captures PC01; . does not match
            ' a newline, so each match stays on its own line.
            matches = Regex.Matches(output, "\""(.+)\""")
        Else
            output = getCmd("c:\windows\system32\net.exe", "view")
            ' A net view line such as \\PC01   Front desk captures PC01, stopping at the first
            ' whitespace.
            matches = Regex.Matches(output, "\\\\([^\s]+)")
        End If
        If matches.Count = 0 Then Return Nothing
        Return matches
    End Function
    ''' <summary>
    ''' Runs a program hidden and returns only its standard output; standard error is not
    ''' redirected.
    ''' </summary>
    Private Function getCmd(cmd As String, Optional args As String = "") As String
        Dim output As String
        Dim p As New Process()
        Dim psi As ProcessStartInfo = New ProcessStartInfo(cmd, args)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.WindowStyle = ProcessWindowStyle.Hidden
        psi.CreateNoWindow = True
        p.StartInfo = psi
        p.Start()
        ' Output is read to the end before waiting, so a child that fills the pipe cannot block
        ' while waiting to exit. ReadToEnd returns once the child closes its output.
        Using reader As System.IO.StreamReader = p.StandardOutput
            output = reader.ReadToEnd
        End Using
        ' Bounds the wait at 60 seconds after the output closes; the text already read is returned
        ' either way.
        p.WaitForExit(60000)
        p.Dispose()
        Return output
    End Function

    ''' <summary>
    ''' When the settings are refused the grid is still filled, but the install button stays
    ''' disabled, which leaves the list read-only.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If getServerSettings() = False Then
            butInstall.Enabled = False
        Else
            MsgBox(String.Format("Got it. Continuing with the Automate server {0}, location id of {1}, and password of {2}.{3}Scanning the network now for available computers which may take up to a minute.", server, locationid, password, vbCrLf & vbCrLf), vbOKOnly, "Checking for computers")
        End If

        ' The scan runs off the UI thread so the form stays usable; buildList reaches controls
        ' only through Invoke.
        listThread.Start()

    End Sub
    ''' <summary>
    ''' Params(0) is the computer name and Params(1) the grid row index as text, converted
    ''' implicitly; an index below 0 skips every grid update. Steps: validate, uninstall any
    ''' existing agent, confirm ltsvc.exe is gone, copy the msi, run it remotely, then judge success
    ''' by whether ltsvc.exe now exists.
    ''' </summary>
    Private Function doInstall(Params As String()) As Boolean
        Dim neighbor As String = Params(0)
        Dim RowIndex As Integer = Params(1)
        Try
            ' Both values are spliced into the psexec command line, so only a narrow character set
            ' is accepted: PC-01 passes, PC 01 fails, and a server must look like
            ' http(s)://host:port/path with no query string.
            If Not Regex.IsMatch(If(neighbor, ""), "^[A-Za-z0-9._$-]+$") OrElse Not Regex.IsMatch(If(server, ""), "^https?://[A-Za-z0-9.:/_-]+$") Then
                If RowIndex >= 0 Then
                    Invoke(Sub() dv.Rows(RowIndex).Cells("Note").Value = "Invalid computer or server name.")
                End If
                Return False
            End If
            If RowIndex >= 0 Then
                ' Selects only the row being worked on so progress is visible; with three workers
                ' the selection moves between their rows.
                Invoke(Sub()
                           For Each r As DataGridViewRow In dv.SelectedRows
                               r.Selected = False
                           Next
                           dv.Rows(RowIndex).Selected = True
                       End Sub)
            End If
            If checkForLtsvcFile(neighbor) Then
                If RowIndex >= 0 Then
                    Invoke(Sub() dv.Rows(RowIndex).Cells("Note").Value = "LTService exists; performing uninstall.")
                End If
                uninstall(neighbor, RowIndex)

            End If
            ' The install goes ahead only once ltsvc.exe is gone, which also catches an uninstall
            ' still running after the poll window in uninstall.
            If checkForLtsvcFile(neighbor) Then
                If RowIndex >= 0 Then
                    Invoke(Sub() dv.Rows(RowIndex).Cells("Note").Value = "The uninstall wasn't successful.")
                End If
                Return False
            End If

            Application.DoEvents()

            If RowIndex >= 0 Then
                Invoke(Sub() dv.Rows(RowIndex).Cells("Note").Value = "Performing install.")
            End If

            'copy file locally so msiexe.exe does not have to be downloaded. Potentially faster.
            My.Computer.FileSystem.CopyFile("c:\windows\temp\agent_install.msi", "\\" & neighbor & "\c$\windows\temp\agent_install.msi", True)

            'We can't get the exit code from psexec when interactive, so run msiexec on the remote computer through the downloaded psexec.exe.
            Dim cmd As String = String.Format("\\{0} -accepteula -n 3 -s cmd /c msiexec.exe /i \\{0}\c$\Windows\temp\agent_install.msi SERVERADDRESS='{1}' SERVERPASS='{2}' LOCATION='{3}' /qn /norestart", neighbor, server, password, locationid)
            ' Placeholders are {0} computer (target and msi share path), {1} server, {2} password,
            ' {3} location id. -s runs as SYSTEM and -n 3 sets a three-second connection timeout.
            ' Only the output is logged; psexec waits for msiexec, so the file check that follows
            ' is the success test.
            log(getCmd("c:\windows\temp\psexec.exe", cmd))


            If checkForLtsvcFile(neighbor) Then
                If RowIndex >= 0 Then
                    Invoke(Sub() dv.Rows(RowIndex).Cells("Note").Value = "Install initiated and LTService exists..")
                End If
                Return True
            Else
                If RowIndex >= 0 Then
                    Invoke(Sub() dv.Rows(RowIndex).Cells("Note").Value = "Install ran but not successful.")
                End If
                Return False
            End If


        Catch ex As Exception
            ' Each failed computer also shows its own message box from its worker thread.
            log(ex.Message)
            MsgBox("Error performing install." & vbCrLf & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies the uninstaller to the remote temp folder, starts it silently as SYSTEM through
    ''' psexec, then polls the remote task list. It returns True even if the uninstaller is still
    ''' running, which is why doInstall checks for ltsvc.exe again.
    ''' </summary>
    Private Function uninstall(neighbor As String, Optional RowIndex As Integer = -1) As Boolean
        Try
            If RowIndex >= 0 Then
                Invoke(Sub() dv.Rows(RowIndex).Cells("Note").Value = "Performing uninstall.")
            End If
            'Do the silent uninstall.
            My.Computer.FileSystem.CopyFile("c:\windows\temp\agent_uninstall.exe", "\\" & neighbor & "\c$\windows\temp\agent_uninstall.exe", True)
            log(getCmd("c:\windows\temp\psexec.exe", "\\" & neighbor & " -accepteula -n 3 -s \\" & neighbor & "\c$\windows\temp\agent_uninstall.exe /s"))
            If RowIndex >= 0 Then
                Invoke(Sub() dv.Rows(RowIndex).Cells("Note").Value = "Uninstall started.")
            End If
            'Wait for it to finish.
            For i As Integer = 0 To 9
                ' Lists processes on the remote computer; the substring test matches the
                ' agent_uninstall.exe image name.
                Dim tasklist As String = getCmd("c:\windows\system32\tasklist.exe", "/s \\" & neighbor)
                If tasklist.Contains("agent_uninstall") Then
                    ' Up to ten polls five seconds apart, so the wait is about 50 seconds plus the
                    ' time of each tasklist call.
                    Snooze(5)
                Else
                    Exit For
                End If
            Next
            'Should be done now.
            Return True
        Catch ex As Exception
            log(ex.Message)
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks through the admin share; any exception, such as access denied or an unreachable host,
    ''' is reported as not installed.
    ''' </summary>
    Private Function checkForLtsvcFile(neighbor As String) As Boolean
        Try
            If My.Computer.FileSystem.FileExists("\\" + neighbor + "\c$\windows\ltsvc\ltsvc.exe") Then
                Return True
            End If
        Catch
            Return False
        End Try
        Return False
    End Function
    ''' <summary>
    ''' A readable c$ share is what buildList treats as installable, since both install steps copy
    ''' files through it.
    ''' </summary>
    Private Function checkShare(neighbor As String) As Boolean
        Try
            If My.Computer.FileSystem.DirectoryExists("\\" + neighbor + "\c$") Then
                Return True
            End If
        Catch
            Return False
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Fills server, locationid and password, and returns True only when installs may proceed. A
    ''' missing registry key makes the first read fail and the empty Catch swallows it; server is
    ''' then Nothing, which VB compares equal to "", so the prompts run.
    ''' </summary>
    Private Function getServerSettings() As Boolean
        Try
            server = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\LabTech\Service", "Server Address", "")
            server = server.Split("|").FirstOrDefault()
            ' TryParse sets the result to 0 on failure, so a missing value ("Not found") gives
            ' location id 0, not the initial 1.
            Integer.TryParse(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\LabTech\Service", "LocationID", "Not found"), locationid)
            password = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\LabTech\Service", "ServerPassword", "Not found")
        Catch ex As Exception
        End Try

        Try
            If server <> "" Then
                Dim answer As MsgBoxResult = MsgBox(String.Format("Detected the Automate server {0} and location id of {1} in use on this computer. Would you like to use the same settings to deploy to other computers on the network?", server, locationid), vbYesNo, "Select Server")
                If answer = MsgBoxResult.Yes Then
                    ' The registry holds the password encrypted; accepting the detected settings
                    ' decrypts it before use.
                    password = TripleDesDecrypt(password)
                    Return True
                End If
            End If

            server = InputBox("Please enter the server you'd like to use. It should include the http(s) at the beginning.", "Enter Server", server)
            ' The current location id is the default; non-numeric input again yields 0.
            Integer.TryParse(InputBox("Enter the location id to assign the computers to.", "Enter location id", locationid), locationid)
            password = InputBox("Enter the server password, which can be retrieved from a working machine in the registry at HKEY_LOCAL_MACHINE\SOFTWARE\LabTech\Service\ServerPassword. Make sure you enter this correctly as it can not be verified prior to deployment.", "Enter server password", "")
            If Not server.StartsWith("http://") AndAlso Not server.StartsWith("https://") Then
                MsgBox("The server doesn't appear to be valid. Loading computers as read-only.", vbOKOnly, "Invalid Server")
                Return False
            End If
            If password = "" Then 'No blank passwords.
                Return False
            Else
                ' The typed password also goes through TripleDesDecrypt, which returns non-Base64
                ' text unchanged, so a plain password passes through.
                password = TripleDesDecrypt(password)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Waits 250 ms per host; exceptions such as an unresolvable name count as offline.
    ''' </summary>
    Private Function pingCheck(neighbor As String) As Boolean
        Try
            If My.Computer.Network.Ping(neighbor, 250) = True Then Return True
        Catch
            Return False
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Runs on listThread. Each found name is probed in turn (a ping, then up to two share checks),
    ''' so scan time grows with the host count. Rows are classified as: offline (red, no check
    ''' values); agent present (installable and installed, Install unticked); share reachable but no
    ''' agent (Install ticked); or no share (row read-only).
    ''' </summary>
    Private Sub buildList()
        Dim neighbor As String

        Dim matches As MatchCollection
        Try
            starttime = Now()
            Invoke(Sub() lblStatus.Text = "Scanning...")
            matches = getNeighbors()
            If matches Is Nothing OrElse matches.Count = 0 Then
                ' No computers disables installing; the grid stays empty.
                MsgBox("There were no computers found on the network. If this is a domain controller, that means that dsquery returned no computer names. Otherwise, the command 'net view' returned no computer names.", vbOKOnly + vbExclamation, "No computers found")
                Invoke(Sub() butInstall.Enabled = False)
                Return
            End If
            For Each m As Match In matches
                neighbor = m.Groups(1).Captures(0).Value
                Dim R As DataGridViewRow

                Dim nameCell As DataGridViewCell
                Dim installableCell As DataGridViewCell
                Dim installedCell As DataGridViewCell
                Dim installCell As DataGridViewCell
                Dim noteCell As DataGridViewCell
                R = New DataGridViewRow

                nameCell = New DataGridViewTextBoxCell()
                installableCell = New DataGridViewCheckBoxCell()
                installedCell = New DataGridViewCheckBoxCell()
                installCell = New DataGridViewCheckBoxCell()
                noteCell = New DataGridViewTextBoxCell()
                nameCell.Value = neighbor
                noteCell.Value = ""

                ' Tag keeps the bare name because the displayed name may gain " (offline)";
                ' doTheInstalls passes the Tag to doInstall.
                R.Tag = neighbor

                If pingCheck(neighbor) = False Then
                    nameCell.Value = neighbor & " (offline)"
                    R.DefaultCellStyle.BackColor = Color.Red
                Else
                    'Check for Automate already installed.
                    If checkForLtsvcFile(neighbor) = False Then
                        installedCell.Value = 0
                        If checkShare(neighbor) = False Then
                            installableCell.Value = 0
                            ' Read-only stops the Install box from being ticked and doubles as the
                            ' marker the hide toggle looks for.
                            R.ReadOnly = True
                            installCell.Value = 0
                        Else
                            installableCell.Value = 1
                            installCell.Value = 1
                        End If

                    Else
                        installableCell.Value = 1
                        installedCell.Value = 1


                    End If
                End If

                ' Cells are added in column order: name, then the cells read elsewhere by the
                ' names LTInstallable, LTInstalled, Install and Note.
                R.Cells.AddRange(nameCell, installableCell, installedCell, installCell, noteCell)
                tempItems.Add(R)


            Next

            If tempItems.Count > 0 Then
                ' One AddRange on the UI thread avoids one cross-thread call per computer.
                Invoke(Sub() dv.Rows.AddRange(tempItems.ToArray()))
            End If
            Invoke(Sub() Me.Text = "Automate Deployment Tool - Done! " & tempItems.Count & " computer(s) found.")
            Dim secs As Integer = CInt((DateTime.Now - starttime).TotalSeconds)
            log(String.Format("Found {0} computers in {1} seconds.", tempItems.Count, secs))
            Invoke(Sub() lblStatus.Text = String.Format("Found {0} computers in {1} seconds.", tempItems.Count, secs))
            ' The new list shows every row, so previously hidden rows are dropped and the hide
            ' item is unticked.
            offlineRows.Clear()
            Invoke(Sub() HideOfflineNonInstallableToolStripMenuItem.Checked = False)
        Catch ex As Exception
            MsgBox("Error adding computers to the list." & vbCrLf & ex.Message, vbCritical + vbOKOnly, "Error")
        End Try


    End Sub
    ''' <summary>
    ''' The picker cannot go below the time it opened, but the chosen time may pass before the
    ''' dialog closes; then mins is 0 or less and the install runs at once. Picking 10:30 at
    ''' 10:00:24 gives 29.6 minutes, reported as 30.
    ''' </summary>
    Private Sub scheduleTheInstall()
        Dim s As New frmSchedule
        s.dt.MinDate = Now
        s.ShowDialog()
        If s.DialogResult = DialogResult.Cancel Then Return
        schedule = s.dt.Value
        Dim mins As Double = (schedule - Now()).TotalMinutes
        If mins > 0 Then
            tmrSchedule.Enabled = True
            MsgBox("Scheduling the deployment to occur in " & Math.Ceiling(mins) & " minute(s). Please keep this application open in order for the deployment to occur. Click the 'Install Selected' button again to reschedule or cancel the scheduled deployment.", vbOKOnly, "Scheduled")
        Else
            doTheInstalls()
        End If
    End Sub
    Private Sub butInstall_Click(sender As Object, e As EventArgs) Handles butInstall.Click
        ' Turning the timer off first means a new click cancels any pending schedule; cancelling
        ' the dialog leaves it off.
        tmrSchedule.Enabled = False
        scheduleTheInstall()

    End Sub
    ''' <summary>
    ''' Each download happens only when the file is absent, so files cached in c:\windows\temp by an
    ''' earlier run are reused. The arguments pass no credentials, show a progress dialog, use a 100
    ''' ms connection timeout and allow overwriting.
    ''' </summary>
    Private Sub doTheInstalls()
        Try
            If My.Computer.FileSystem.FileExists("c:\windows\temp\agent_install.msi") = False Then
                My.Computer.Network.DownloadFile(server + "/Labtech/Deployment.aspx?Probe=1&installType=msi&MSILocations=1", "c:\windows\temp\agent_install.msi", "", "", True, 100, True)
            End If
            If My.Computer.FileSystem.FileExists("c:\windows\temp\agent_uninstall.exe") = False Then
                My.Computer.Network.DownloadFile(server + "/Labtech/Deployment.aspx?ID=-2", "c:\windows\temp\agent_uninstall.exe", "", "", True, 100, True)
            End If
            If My.Computer.FileSystem.FileExists("c:\windows\temp\psexec.exe") = False Then
                My.Computer.Network.DownloadFile("https://share.files.example/index.php/s/SHARE_ID_PLACEHOLDER/download", "c:\windows\temp\psexec.exe", "", "", True, 100, True)
            End If
        Catch ex As Exception
            MsgBox("Encountered an error downloading Automate uninstaller and installer file, and/or psexec.exe." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Download Error")
            Exit Sub
        End Try

        'Now run the install
        dv.ReadOnly = True
        butInstall.Enabled = False

        ' Runs on the UI thread and spins on DoEvents until one of the three slots is free, so at
        ' most three computers are handled at once. A finished Thread cannot be restarted, so the
        ' free slot gets a new Thread object.
        For Each r As DataGridViewRow In dv.Rows
            'Wait for a free thread
            Do Until installThread1.IsAlive = False Or installThread2.IsAlive = False Or installThread3.IsAlive = False
                Application.DoEvents()
            Loop

            ' Install holds 1 when set by code and True after the user clicks the checkbox, so
            ' both are accepted.
            If r.Cells("Install").Value = 1 Or r.Cells("Install").Value = True Then

                Dim threadParams(1) As String
                threadParams(0) = r.Tag
                threadParams(1) = r.Index
                If installThread1.IsAlive = False Then
                    installThread1 = New Threading.Thread(AddressOf doInstall)
                    installThread1.Start(threadParams)
                ElseIf installThread2.IsAlive = False Then
                    installThread2 = New Threading.Thread(AddressOf doInstall)
                    installThread2.Start(threadParams)
                ElseIf installThread3.IsAlive = False Then
                    installThread3 = New Threading.Thread(AddressOf doInstall)
                    installThread3.Start(threadParams)
                End If


            End If
        Next
        ' The grid and button stay locked until every worker has finished.
        Do While installThread1.IsAlive Or installThread2.IsAlive Or installThread3.IsAlive
            Application.DoEvents()
        Loop
        dv.ReadOnly = False
        butInstall.Enabled = True
    End Sub

    ''' <summary>
    ''' Only installable rows are changed; offline rows hold Nothing there, which compares as 0, so
    ''' they are skipped.
    ''' </summary>
    Private Sub SelectAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectAllToolStripMenuItem.Click
        For Each r As DataGridViewRow In dv.Rows
            If r.Cells("LTInstallable").Value = 1 Then
                r.Cells("Install").Value = 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds the already-installed test; offline rows fail the first test before the second is
    ''' reached.
    ''' </summary>
    Private Sub SelectAllNotAlreadyInstalledToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectAllNotAlreadyInstalledToolStripMenuItem.Click
        For Each r As DataGridViewRow In dv.Rows
            If r.Cells("LTInstallable").Value = 1 AndAlso (r.Cells("LTInstalled").Value = 0) Then
                r.Cells("Install").Value = 1
            End If
        Next
    End Sub

    Private Sub DeselectAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeselectAllToolStripMenuItem.Click
        For Each r As DataGridViewRow In dv.Rows
            If r.Cells("LTInstallable").Value = 1 Then
                r.Cells("Install").Value = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' The relative path puts the log in the process's current directory, and each call appends one
    ''' timestamped line.
    ''' </summary>
    Private Sub log(Message As String)
        SyncLock logLock
            My.Computer.FileSystem.WriteAllText("deployment_log.txt", DateTime.Now & " - " & Message & vbCrLf, True)
        End SyncLock
    End Sub
    ''' <summary>
    ''' Sleeps in 10 ms steps with DoEvents between; the loop runs loops + 1 times, so 5 seconds is
    ''' 501 steps, about 5 seconds plus event handling.
    ''' </summary>
    Private Sub Snooze(seconds As Integer)

        Dim loops As Integer
        loops = seconds * 100
        For i As Integer = 0 To loops
            Thread.Sleep(10)
            Application.DoEvents()
        Next


    End Sub

    Private Sub butAbout_Click(sender As Object, e As EventArgs) Handles butAbout.Click
        Dim about As String = "======= Automate Deployment Tool ======="
        about &= vbCrLf & vbCrLf & "Created by Sample Software Works"
        about &= vbCrLf & "https://www.sample-software.example"
        about &= vbCrLf & vbCrLf & vbCrLf & "Space ship icon provided by icons8.com."
        MsgBox(about, vbOKOnly, "About This App")
    End Sub

    ''' <summary>
    ''' Space toggles Install on every selected installable row at once, not just the current cell.
    ''' </summary>
    Private Sub dv_KeyPress(sender As Object, e As KeyPressEventArgs) Handles dv.KeyPress
        If e.KeyChar = Chr(32) Then
            For Each r As DataGridViewRow In dv.SelectedRows
                If r.Cells("LTInstallable").Value = 1 Or r.Cells("LTInstallable").Value = True Then
                    If r.Cells("Install").Value = 1 Or r.Cells("Install").Value = True Then
                        r.Cells("Install").Value = 0
                    Else
                        r.Cells("Install").Value = 1
                    End If
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' The grid and tempItems are cleared before the new scan so its rows are not appended to the
    ''' old ones; a failed Abort is ignored.
    ''' </summary>
    Private Sub RefreshListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshListToolStripMenuItem.Click
        dv.Rows.Clear()
        tempItems.Clear()
        Me.Text = "Automate Deployment Tool - Checking Network ..."
        Try
            If listThread.IsAlive Then listThread.Abort()
        Catch ex As Exception

        End Try

        listThread = New Thread(AddressOf buildList)
        listThread.Start()
    End Sub

    Private Sub butThanks_Click(sender As Object, e As EventArgs) Handles butThanks.Click
        Dim t As New frmThanks
        t.ShowDialog()
    End Sub

    ''' <summary>
    ''' Row 1 holds the column headers, so grid row i goes to sheet row i + 2. Checkbox cells become
    ''' Y when their value equals 1 and N otherwise; other cells are written as text. Rows hidden by
    ''' the toggle are out of dv and are not exported.
    ''' </summary>
    Private Sub newExport(dv As DataGridView)
        Dim excel As New ExcelPackage()
        excel.Workbook.Worksheets.Add("Automate Deployment Tool")
        Dim worksheet As ExcelWorksheet = excel.Workbook.Worksheets(1)
        worksheet.Name = "Results"
        worksheet.Cells.Style.Font.Size = 11
        worksheet.Cells.Style.Font.Name = "Calibri"
        'Header
        For i As Integer = 0 To dv.Columns.Count - 1
            worksheet.Cells(1, i + 1).Style.Font.Bold = True
            worksheet.Cells(1, i + 1).Value = dv.Columns(i).HeaderText
        Next
        'Loop through computers
        For i As Integer = 0 To dv.Rows.Count - 1

            For ii As Integer = 0 To dv.Rows(i).Cells.Count - 1
                If TypeOf (dv.Rows(i).Cells(ii)) Is DataGridViewCheckBoxCell AndAlso dv.Rows(i).Cells(ii).Value = 1 Then
                    worksheet.Cells(i + 2, ii + 1).Value = "Y"
                ElseIf TypeOf (dv.Rows(i).Cells(ii)) Is DataGridViewCheckBoxCell AndAlso dv.Rows(i).Cells(ii).Value <> 1 Then
                    worksheet.Cells(i + 2, ii + 1).Value = "N"
                Else
                    worksheet.Cells(i + 2, ii + 1).Value = dv.Rows(i).Cells(ii).Value.ToString
                End If

            Next
        Next
        worksheet.Cells.AutoFitColumns()
        Dim sfd As New SaveFileDialog
        sfd.Filter = "Excel File (*.xlsx)|*.xlsx"
        sfd.ShowDialog()
        ' Cancelling the dialog leaves FileName empty, and nothing is saved.
        If sfd.FileName = "" Then Return
        excel.SaveAs(New System.IO.FileInfo(sfd.FileName))

    End Sub
    ''' <summary>
    ''' Hidden rows are those that are read-only or red, i.e. no share or no ping reply. They are
    ''' collected first and removed in a second loop, because removing rows while enumerating
    ''' dv.Rows would break the enumeration.
    ''' </summary>
    Private Sub HideOfflineNonInstallableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HideOfflineNonInstallableToolStripMenuItem.Click
        If HideOfflineNonInstallableToolStripMenuItem.Checked = False Then
            'Hide Offline/Non-installable computers
            offlineRows.Clear()
            For Each r As DataGridViewRow In dv.Rows
                If r.ReadOnly = True Or r.DefaultCellStyle.BackColor = Color.Red Then
                    offlineRows.Add(r)
                End If
            Next
            For Each r As DataGridViewRow In offlineRows
                dv.Rows.Remove(r)
            Next
            HideOfflineNonInstallableToolStripMenuItem.Checked = True
            showOffline = False
            ' The appended [Showing n item(s)] suffix is what the show branch later strips by
            ' splitting at "[".
            lblStatus.Text = lblStatus.Text & " [Showing " & dv.Rows.Count & " item(s)]"
        Else
            'Show Offline/Non-installable computers
            dv.Rows.AddRange(offlineRows.ToArray)
            HideOfflineNonInstallableToolStripMenuItem.Checked = False
            showOffline = True
            lblStatus.Text = Trim(Split(lblStatus.Text, "[").FirstOrDefault())

        End If
    End Sub

    Private Sub ExportToExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        newExport(dv)
    End Sub

    Private Sub tmrSchedule_Tick(sender As Object, e As EventArgs) Handles tmrSchedule.Tick
        If Now() >= schedule Then
            ' The timer is stopped before doTheInstalls because its DoEvents loops would otherwise
            ' let further ticks start it again.
            tmrSchedule.Enabled = False
            doTheInstalls()
        End If
    End Sub

    ''' <summary>
    ''' Decrypts through the library's LabTechHash.Decrypt with the fixed key text.
    ''' </summary>
    Private Function serverPass(FoundPassword As String) As String
        Return LabTechCommon.LabTechHash.Decrypt(FoundPassword, "", "<encryption key>")
    End Function
    ''' <summary>
    ''' Base64-decodes the input, uses the LabTechHash digest of the ASCII key string as the
    ''' TripleDES key, and returns the plaintext as UTF-8. Null reaches the outer Catch and comes
    ''' back as Nothing, and empty input is returned unchanged. Non-Base64 input fails in
    ''' FromBase64String and is returned unchanged. Valid Base64 that fails to decrypt is swallowed
    ''' by the inner Catch and yields an empty string.
    ''' </summary>
    Public Function TripleDesDecrypt(ByVal inputString As String) As String
        Dim key As String = ""
        Dim decryptedData As String = ""
        Try
            Dim iv As Byte() = {0, 0, 0, 0, 0, 0, 0, 0}
            key = "<encryption key>"
            If inputString Is Nothing Then
                Throw New ArgumentNullException("inputString")
            End If
            If String.IsNullOrEmpty(inputString) Then
                ''Nothing to decrypt
                decryptedData = inputString
            Else
                Dim inputData As Byte() = Convert.FromBase64String(inputString)
                Using triDes As TripleDES = TripleDES.Create()
                    '' Convert the key to bytes using LabTechHash
                    Dim hash As New LabTechHash
                    hash.ComputeHash(System.Text.Encoding.ASCII.GetBytes(key))
                    triDes.Key = hash.GetDigestBytes()
                    triDes.IV = iv
                    Try
                        Dim plainBytes As Byte() = triDes.CreateDecryptor().TransformFinalBlock(inputData, 0, inputData.Length)
                        decryptedData = System.Text.Encoding.UTF8.GetString(plainBytes)
                    Catch
                    End Try
                End Using
            End If
        Catch
            decryptedData = inputString
        End Try
        Return decryptedData
    End Function

End Class
