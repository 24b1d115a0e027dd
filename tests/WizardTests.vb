''' <summary>The Update button and the wizard's first page.</summary>
Public Class WizardTests
    <Fact>
    Public Sub UpdateWithoutTheDatabaseRejectsThePathAfterStartingTheUninstaller()
        Using m As New Machine()
            ' Without the database the chosen path is rejected. The executable script in place of
            ' the sync service records its arguments in Root/uninstalled, so the test can check
            ' that Update started it with "-uninstall".
            IO.File.Delete(Path.Combine(m.Debug, "ValrelixeData", "eTDS2012.mdb"))
            Dim service = Path.Combine(m.Debug, "eTDS2021SyncService.exe")
            IO.File.WriteAllText(service, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & m.Root & "/uninstalled""" & vbLf)
            Process.Start("chmod", "+x " & service).WaitForExit()
            m.Run("frmMain.Command2,frmMain.Command2?,quit")
            Assert.Contains("MsgBox: Selected path is not currect. Please reselect path to click on browse button.", m.Output)
            Assert.Contains("frmMain.Command2=Disabled", m.Output)
            ' echo ends its line with a line feed, hence the vbLf after "-uninstall".
            Assert.Equal("-uninstall" & vbLf, IO.File.ReadAllText(Path.Combine(m.Root, "uninstalled")))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateOpensTheWizardWithTheUpdatesFromTheBaseVersionUp()
        Using m As New Machine()
            ' 2599 lies below the base version 2600. The first page lists only "Update 2600", so
            ' installed rows below CurVer are left out.
            m.Sql("INSERT INTO etdsLiveUpdate VALUES (?, ?, ?)", 2599, "Older update", "01/01/2025")
            Dim mainApplication = m.StartMainApplication()
            m.Run("frmMain.Command2,Frm_LiveUpdate.ListView_Ver?,Frm_LiveUpdate._Label1_1?,Frm_LiveUpdate._Label1_2?,Frm_LiveUpdate.CmdBack?,Frm_LiveUpdate.CmdNext?,quit")
            ' The eTDS2012 process has exited by the time the wizard is shown, so pressing Update
            ' stopped the running main application.
            Assert.True(mainApplication.HasExited)
            Assert.Contains("Frm_LiveUpdate.ListView_Ver=Enabled Update 2600|eTDS Returns 2025" & vbLf, m.Output)
            Assert.Contains("Frm_LiveUpdate._Label1_1=Enabled The following version and updates are installed on your computer.", m.Output)
            Assert.Contains("Frm_LiveUpdate._Label1_2=Enabled Click Next to see what updates are available.", m.Output)
            Assert.Contains("Frm_LiveUpdate.CmdBack=Disabled", m.Output)
            Assert.Contains("Frm_LiveUpdate.CmdNext=Enabled", m.Output)
        End Using
    End Sub

    <Fact>
    Public Sub BaseVersion2500IsRefusedAndTheProgramEnds()
        Using m As New Machine()
            ' With CurVer 2500, Update shows the upgrade message, and the program ends with exit
            ' code 0, without the driver's "quit".
            m.Sql("UPDATE BaseVersion SET CurVer = ?", 2500)
            m.Run("frmMain.Command2")
            Assert.Contains("MsgBox: Unable to update ETDS-2024. Please upgrade into ETDS-2025.", m.Output)
            Assert.Equal(0, m.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyBaseVersionTableAsksToBrowseInTheFirstWindowAgain()
        Using m As New Machine()
            ' An empty BaseVersion table leaves the first window open after its message. Browse
            ' and Text1 still work there, and Command3 then exits with code 0.
            m.Sql("DELETE FROM BaseVersion")
            m.Run("frmMain.Command2,frmMain.cmdBrows,browse:" & m.Root & ",frmMain.Text1?,frmMain.Command3")
            Assert.Contains("MsgBox: Unable to find the Application. Please Browse the Application", m.Output)
            Assert.Contains("Found in = " & m.Root & "\eTDS2012.exe", m.Output)
            Assert.Equal(0, m.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub AMissingConfigEndsTheProgram()
        Using m As New Machine()
            ' Without the config there is no connection string. The program ends with exit code 0
            ' and shows no message box.
            IO.File.Delete(Path.Combine(m.Debug, "eTDS2012.exe.config"))
            m.Run("frmMain.Command2")
            Assert.Equal(0, m.ExitCode)
            Assert.DoesNotContain("MsgBox", m.Output)
        End Using
    End Sub
End Class
