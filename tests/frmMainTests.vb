Imports System.Reflection

' One class, so that the tests run one at a time: each lays out its own run folder and makes it the working directory.
Public Class frmMainTests
    ' A run folder laid out by stubs/network/setup, made the program's working directory.
    Private Shared Sub LayOutNetwork(Optional domainController As Boolean = False)
        ' Climbs four folders up from the test binaries' folder to reach the folder that holds
        ' stubs/network/setup.
        Dim root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", ".."))
        ' A random name under the temp folder gives each test a fresh run folder, so one test's
        ' files never meet another's.
        Dim runFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' Both paths are quoted so that a space in either survives bash's word splitting.
        Dim psi As New ProcessStartInfo("bash", String.Format("""{0}/stubs/network/setup"" ""{1}""", root, runFolder))
        ' Setting EnvironmentVariables on a ProcessStartInfo requires UseShellExecute to be False.
        psi.UseShellExecute = False
        ' The setup script is told "1" or "0" for whether the network it lays out has a domain
        ' controller.
        psi.EnvironmentVariables("DOMAIN_CONTROLLER") = If(domainController, "1", "0")
        Using p As Process = Process.Start(psi)
            p.WaitForExit()
            ' A failed setup stops the test here, instead of surfacing later as a confusing scan
            ' result.
            Assert.Equal(0, p.ExitCode)
        End Using
        ' The tests then read files such as "computers" and "deployment_log.txt" by relative path,
        ' so they resolve inside this run folder.
        Environment.CurrentDirectory = runFolder
    End Sub

    Private Shared Function CallPrivate(f As frmMain, name As String, ParamArray args As Object()) As Object
        ' The args array is handed to Invoke as the method's arguments, so a String() meant as one
        ' argument must be wrapped in an Object().
        Return GetType(frmMain).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Function

    ' Refresh List, as a user clicks it: the list is built on its own thread while this one, the form's, pumps messages.
    Private Shared Sub Refresh(f As frmMain)
        f.RefreshListToolStripMenuItem.PerformClick()
        ' The field is read after the click, because the click is what starts the thread. The
        ' changes that thread makes to the grid and status run on this thread, so they happen only
        ' while it pumps messages; a plain Join would leave them waiting.
        Dim listThread As Threading.Thread = GetType(frmMain).GetField("listThread", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
        Do While listThread.IsAlive
            Application.DoEvents()
        Loop
    End Sub

    ' A form with its window made, as on the screen, and the list built.
    Private Shared Function Scanned(Optional domainController As Boolean = False, Optional threads As List(Of Threading.Thread) = Nothing) As frmMain
        LayOutNetwork(domainController)
        Dim f As New frmMain
        ' Reading Handle creates the window, without which nothing could be passed to the form's
        ' thread.
        Assert.NotEqual(IntPtr.Zero, f.Handle)
        If threads IsNot Nothing Then
            ' Each handler records the thread it ran on, so a test can check that every grid and
            ' status change came through the form's thread.
            AddHandler f.dv.RowsAdded, Sub() threads.Add(Threading.Thread.CurrentThread)
            AddHandler f.dv.CellValueChanged, Sub() threads.Add(Threading.Thread.CurrentThread)
            AddHandler f.lblStatus.TextChanged, Sub() threads.Add(Threading.Thread.CurrentThread)
        End If
        Refresh(f)
        Return f
    End Function

    Private Shared Function Column(f As frmMain, name As String) As Object()
        ' Yields one column's cell values in row order, with Nothing where a cell was never set.
        Return f.dv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(name).Value).ToArray()
    End Function

    <Fact>
    Public Sub TripleDesDecryptReadsTheRegistryPasswordAndLeavesOtherTextAlone()
        Dim f As New frmMain
        ' printf s3cret | openssl enc -des-ede-cbc -K <MD5 of "<encryption key>"> -iv 0000000000000000 | base64
        Assert.Equal("s3cret", f.TripleDesDecrypt("0iMi9LDdxOA="))
        ' Text that is not Base64 ciphertext comes back exactly as typed.
        Assert.Equal("typed in plain!", f.TripleDesDecrypt("typed in plain!"))
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub RefreshListFindsTheComputersAndWhatEachCanTake(domainController As Boolean)
        Dim threads As New List(Of Threading.Thread)
        Dim f As frmMain = Scanned(domainController, threads)
        Assert.Equal({"localhost", "127.0.0.2", "127.0.0.3", "offline-pc (offline)"}, Column(f, "ComputerName"))
        Assert.Equal({1, 1, 0, Nothing}, Column(f, "LTInstallable"))
        Assert.Equal({1, 0, 0, Nothing}, Column(f, "LTInstalled"))
        Assert.Equal({Nothing, 1, 0, Nothing}, Column(f, "Install"))
        Assert.Equal({False, False, True, False}, f.dv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.ReadOnly).ToArray())
        Assert.Equal(Color.Red, f.dv.Rows(3).DefaultCellStyle.BackColor)
        Assert.StartsWith("Found 4 computers", f.lblStatus.Text)
        Assert.Contains("Found 4 computers", File.ReadAllText("deployment_log.txt"))
        ' The list thread changes the grid and the status only through the form's own thread.
        Assert.NotEmpty(threads)
        Assert.All(threads, Sub(t) Assert.Same(Threading.Thread.CurrentThread, t))

        ' A listing larger than the pipe's buffer is read while the command runs, not after a 60 second wait.
        File.WriteAllLines("computers", Enumerable.Range(1, 4000).Select(Function(i) "workstation-" & i.ToString("00000") & " no no"))
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Assert.Equal(4000, CType(CallPrivate(f, "getNeighbors"), Text.RegularExpressions.MatchCollection).Count)
        ' The 30-second bound sits well under the 60-second wait a blocked read would end in.
        Assert.InRange(watch.Elapsed.TotalSeconds, 0, 30)
    End Sub

    <Fact>
    Public Sub MenuAndSpaceChangeInstallOnlyOnInstallableRows()
        Dim f As frmMain = Scanned()
        f.DeselectAllToolStripMenuItem.PerformClick()
        Assert.Equal({0, 0, 0, Nothing}, Column(f, "Install"))
        f.SelectAllNotAlreadyInstalledToolStripMenuItem.PerformClick()
        Assert.Equal({0, 1, 0, Nothing}, Column(f, "Install"))
        f.SelectAllToolStripMenuItem.PerformClick()
        Assert.Equal({1, 1, 0, Nothing}, Column(f, "Install"))

        f.dv.Rows(1).Selected = True
        f.dv.Rows(2).Selected = True
        ' OnKeyPress is protected, so it is reached by reflection to act as a space typed into the
        ' grid. Row 1 flips 1 to 0, and row 2, not installable, stays 0.
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.dv, {New KeyPressEventArgs(" "c)})
        Assert.Equal({1, 0, 0, Nothing}, Column(f, "Install"))
    End Sub

    <Fact>
    Public Sub HideOfflineNonInstallableHidesThemUntilTheNextClickOrRefresh()
        Dim f As frmMain = Scanned()
        Dim found As String = f.lblStatus.Text
        f.HideOfflineNonInstallableToolStripMenuItem.PerformClick()
        Assert.Equal({"localhost", "127.0.0.2"}, Column(f, "ComputerName"))
        Assert.Equal(found & " [Showing 2 item(s)]", f.lblStatus.Text)
        f.HideOfflineNonInstallableToolStripMenuItem.PerformClick()
        Assert.Equal(4, f.dv.Rows.Count)
        Assert.Equal(found, f.lblStatus.Text)

        ' After a refresh the menu starts unchecked, and its next click hides again.
        f.HideOfflineNonInstallableToolStripMenuItem.PerformClick()
        ' The refresh rebuilds all four rows and unchecks the menu, so the following click hides
        ' again.
        Refresh(f)
        Assert.Equal(4, f.dv.Rows.Count)
        f.HideOfflineNonInstallableToolStripMenuItem.PerformClick()
        Assert.Equal(2, f.dv.Rows.Count)
    End Sub

    <Fact>
    Public Sub InstallSelectedReplacesTheOldAgentAndInstallsWithTheSettings()
        Dim threads As New List(Of Threading.Thread)
        Dim f As frmMain = Scanned(threads:=threads)
        ' The private fields are set directly, as if the settings had been loaded; locationid
        ' takes an Integer.
        For Each setting In {("server", "http://127.0.0.1:8123"), ("password", "s3cret"), ("locationid", 5)}
            GetType(frmMain).GetField(setting.Item1, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, setting.Item2)
        Next
        File.WriteAllText("c:\windows\temp\agent_install.msi", "installer")
        File.WriteAllText("c:\windows\temp\agent_uninstall.exe", "uninstaller")
        f.SelectAllToolStripMenuItem.PerformClick()
        ' Thread records from the scan are dropped, so only events raised by the installs are
        ' checked.
        threads.Clear()

        ' Install Selected, to deploy now: it returns when each install has ended.
        CallPrivate(f, "doTheInstalls")
        Assert.Equal({"Install initiated and LTService exists..", "Install initiated and LTService exists..", "", ""}, Column(f, "Note"))
        Assert.True(f.butInstall.Enabled)
        ' Localhost already had the agent (LTInstalled 1), so its uninstaller runs before the
        ' install.
        Assert.Contains("agent_uninstall.exe exited on localhost", File.ReadAllText("deployment_log.txt"))
        ' The file written to the share holds the three install settings, one per line, which
        ' shows what the install was given.
        Assert.Equal("SERVERADDRESS=http://127.0.0.1:8123" & vbLf & "SERVERPASS=s3cret" & vbLf & "LOCATION=5" & vbLf, File.ReadAllText("\\127.0.0.2\c$\windows\ltsvc\ltsvc.exe"))
        Assert.All(threads, Sub(t) Assert.Same(Threading.Thread.CurrentThread, t))
    End Sub

    <Fact>
    Public Sub DoInstallRefusesAComputerOrServerThatFailsItsPattern()
        Dim f As frmMain = Scanned()
        Dim server As FieldInfo = GetType(frmMain).GetField("server", BindingFlags.NonPublic Or BindingFlags.Instance)
        server.SetValue(f, "http://127.0.0.1:8123")
        ' The " & del" suffix fails the computer-name pattern, so doInstall returns False and
        ' writes the refusal into row 1's Note.
        Assert.False(CallPrivate(f, "doInstall", New Object() {New String() {"127.0.0.2 & del", "1"}}))
        Assert.Equal("Invalid computer or server name.", f.dv.Rows(1).Cells("Note").Value)
        ' A quote and " & calc" in the server address fail its pattern, even with a valid computer
        ' name.
        server.SetValue(f, "http://127.0.0.1:8123' & calc")
        Assert.False(CallPrivate(f, "doInstall", New Object() {New String() {"localhost", "0"}}))
        Assert.Equal("Invalid computer or server name.", f.dv.Rows(0).Cells("Note").Value)
        ' Localhost's existing agent file is still there, so the refused install left the machine
        ' untouched.
        Assert.True(File.Exists("\\localhost\c$\windows\ltsvc\ltsvc.exe"))
    End Sub
End Class
