''' <summary>The first window: finding the install, Browse and Exit.</summary>
Public Class FirstWindowTests
    ''' <summary>
    ''' Found is the start of the line the driver prints for "frmMain.Text1?": the control's state
    ''' followed by its text. Each test appends the exe path it expects, so one match checks both
    ''' that Text1 is enabled and the path the program found.
    ''' </summary>
    Private Const Found As String = "frmMain.Text1=Enabled The current version of Valrelix's eTDS Returns Found in = "

    <Fact>
    Public Sub FindsTheInstallFromTheUninstallKey()
        Using m As New Machine()
            m.Run("frmMain.Text1?,quit")
            Assert.Contains(Found & m.Install & "\bin\Debug\eTDS2012.exe", m.Output)
        End Using
    End Sub

    <Fact>
    Public Sub FindsTheInstallFromTheWow6432NodeKey()
        Using m As New Machine()
            ' Keys are kept as folders under m.Registry, with lower-case names as these paths
            ' show. Moving "microsoft" under "wow6432node" leaves the uninstall key only at the
            ' Wow6432Node path.
            Dim software = Path.Combine(m.Registry, "LocalMachine", "software")
            Directory.CreateDirectory(Path.Combine(software, "wow6432node"))
            Directory.Move(Path.Combine(software, "microsoft"), Path.Combine(software, "wow6432node", "microsoft"))
            m.Run("frmMain.Text1?,quit")
            Assert.Contains(Found & m.Install & "\bin\Debug\eTDS2012.exe", m.Output)
        End Using
    End Sub

    <Fact>
    Public Sub WithNeitherKeyFindsTheDefaultFolderOnADrive()
        Using m As New Machine()
            ' Removing the whole registry folder leaves neither key, so the expected path can only
            ' come from the search of the drives, after the "Unable to Locate path" message.
            Directory.Delete(m.Registry, True)
            Dim drive = RunWithTheDefaultFolderOnADrive(m, "frmMain.Text1?,quit")
            Assert.Contains("MsgBox: Unable to Locate path. Please browse manually.", m.Output)
            ' The trailing vbLf is the end of the driver's Console.WriteLine on Linux, so the
            ' match proves the path ends right after eTDS2012.exe.
            Assert.Contains(Found & drive & "\Program Files (x86)\Valrelix\eTDSReturns2012\bin\Debug\eTDS2012.exe" & vbLf, m.Output)
        End Using
    End Sub

    <Fact>
    Public Sub TheSilentRunWithNothingToApplyLooksAtTheDrivesOnce()
        Using m As New Machine()
            ' An empty list file gives the silent run, started with m.Debug as its argument,
            ' nothing to apply.
            IO.File.WriteAllText(Path.Combine(m.App, "Updates", "Base2012eTDSVer.txt"), "")
            RunWithTheDefaultFolderOnADrive(m, "Frm_LiveUpdate.CmdExit?,quit", m.Debug)
            Assert.Contains("Frm_LiveUpdate.CmdExit=Enabled Finish", m.Output)
        End Using
    End Sub

    <Fact>
    Public Sub BrowseShowsThePickedFolder()
        Using m As New Machine()
            ' The browse step sets SelectedPath on the open FolderBrowserDialog and closes it with
            ' OK. The program is then expected to show the picked folder with \eTDS2012.exe
            ' appended.
            m.Run("frmMain.cmdBrows,browse:" & m.Root & ",frmMain.Text1?,quit")
            Assert.Contains(Found & m.Root & "\eTDS2012.exe", m.Output)
        End Using
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        Using m As New Machine()
            ' There is no "quit" step, so the driver's exit code 99 cannot occur. An exit code of
            ' 0 shows that the program ended itself.
            m.Run("frmMain.Command3")
            Assert.Equal(0, m.ExitCode)
        End Using
    End Sub

    ''' <summary>Runs with a folder holding the default install folder bind-mounted, so Mono lists it as a drive.</summary>
    Private Function RunWithTheDefaultFolderOnADrive(ByVal m As Machine, ByVal steps As String, Optional ByVal argument As String = "") As String
        Dim drive = Path.Combine(m.Root, "drive")
        ' Run ends with the mount still in place, so the Finally block unmounts the folder even
        ' when Run throws. Otherwise the mount would outlive the test and Dispose's delete of
        ' Root.
        Directory.CreateDirectory(drive & "/Program Files (x86)/Valrelix/eTDSReturns2012/bin/Debug")
        Process.Start("mount", "--bind " & drive & " " & drive).WaitForExit()
        Try
            m.Run(steps, argument)
        Finally
            Process.Start("umount", drive).WaitForExit()
        End Try
        Return drive
    End Function
End Class
