Imports System.Reflection

' One class, so that the tests run one at a time: each lays out its own run folder and makes it the working directory.
Public Class frmMainTests
    ' A run folder laid out by stubs/network/setup, made the program's working directory.
    Private Shared Sub LayOutNetwork(Optional domainController As Boolean = False)
        Dim root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", ".."))
        Dim runFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim psi As New ProcessStartInfo("bash", String.Format("""{0}/stubs/network/setup"" ""{1}""", root, runFolder))
        psi.UseShellExecute = False
        psi.EnvironmentVariables("DOMAIN_CONTROLLER") = If(domainController, "1", "0")
        Using p As Process = Process.Start(psi)
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
        Environment.CurrentDirectory = runFolder
    End Sub

    Private Shared Function CallPrivate(f As frmMain, name As String, ParamArray args As Object()) As Object
        Return GetType(frmMain).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Function

    Private Shared Function Scanned(Optional domainController As Boolean = False) As frmMain
        LayOutNetwork(domainController)
        Dim f As New frmMain
        CallPrivate(f, "buildList")
        Return f
    End Function

    Private Shared Function Column(f As frmMain, name As String) As Object()
        Return f.dv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(name).Value).ToArray()
    End Function

    <Fact>
    Public Sub TripleDesDecryptReadsTheRegistryPasswordAndLeavesOtherTextAlone()
        Dim f As New frmMain
        ' printf s3cret | openssl enc -des-ede-cbc -K <MD5 of "<encryption key>"> -iv 0000000000000000 | base64
        Assert.Equal("s3cret", f.TripleDesDecrypt("0iMi9LDdxOA="))
        Assert.Equal("typed in plain!", f.TripleDesDecrypt("typed in plain!"))
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub RefreshListFindsTheComputersAndWhatEachCanTake(domainController As Boolean)
        Dim f As frmMain = Scanned(domainController)
        Assert.Equal({"localhost", "127.0.0.2", "127.0.0.3", "offline-pc (offline)"}, Column(f, "ComputerName"))
        Assert.Equal({1, 1, 0, Nothing}, Column(f, "LTInstallable"))
        Assert.Equal({1, 0, 0, Nothing}, Column(f, "LTInstalled"))
        Assert.Equal({Nothing, 1, 0, Nothing}, Column(f, "Install"))
        Assert.Equal({False, False, True, False}, f.dv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.ReadOnly).ToArray())
        Assert.Equal(Color.Red, f.dv.Rows(3).DefaultCellStyle.BackColor)
        Assert.StartsWith("Found 4 computers", f.lblStatus.Text)
        Assert.Contains("Found 4 computers", File.ReadAllText("deployment_log.txt"))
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
        f.RefreshListToolStripMenuItem.PerformClick()
        CType(GetType(frmMain).GetField("listThread", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Threading.Thread).Join()
        Assert.Equal(4, f.dv.Rows.Count)
        f.HideOfflineNonInstallableToolStripMenuItem.PerformClick()
        Assert.Equal(2, f.dv.Rows.Count)
    End Sub

    <Fact>
    Public Sub UninstallRemovesTheAgentThroughPsexec()
        Dim f As frmMain = Scanned()
        File.WriteAllText("c:\windows\temp\agent_uninstall.exe", "uninstaller")
        Assert.True(CallPrivate(f, "uninstall", "localhost", 0))
        Assert.False(File.Exists("\\localhost\c$\windows\ltsvc\ltsvc.exe"))
        Assert.Equal("Uninstall started.", f.dv.Rows(0).Cells("Note").Value)
        Assert.Contains("agent_uninstall.exe exited on localhost", File.ReadAllText("deployment_log.txt"))
    End Sub

    <Fact>
    Public Sub DoInstallRefusesAComputerOrServerThatFailsItsPattern()
        Dim f As frmMain = Scanned()
        Dim server As FieldInfo = GetType(frmMain).GetField("server", BindingFlags.NonPublic Or BindingFlags.Instance)
        server.SetValue(f, "http://127.0.0.1:8123")
        Assert.False(CallPrivate(f, "doInstall", New Object() {New String() {"127.0.0.2 & del", "1"}}))
        Assert.Equal("Invalid computer or server name.", f.dv.Rows(1).Cells("Note").Value)
        server.SetValue(f, "http://127.0.0.1:8123' & calc")
        Assert.False(CallPrivate(f, "doInstall", New Object() {New String() {"localhost", "0"}}))
        Assert.Equal("Invalid computer or server name.", f.dv.Rows(0).Cells("Note").Value)
        Assert.True(File.Exists("\\localhost\c$\windows\ltsvc\ltsvc.exe"))
    End Sub
End Class
