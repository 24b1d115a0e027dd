''' <summary>The wizard's check and apply steps, its exits, and the silent run.</summary>
Public Class UpdateTests
    ''' <summary>
    ''' The etdsLiveUpdate rows after 2601 and 2602 are applied on top of SampleInstall's 2600 row,
    ''' in Machine.Sql's format: columns joined by "|", rows by ";", ordered by LiveUpdateNo. The
    ''' descriptions and dates of 2601 and 2602 come from the sample service pack.
    ''' </summary>
    Private Const Rows As String = "2600|eTDS Returns 2025|01/04/2025;2601|Form 16 changes for FY 2025-26|10/12/2026;2602|Challan import from OLTAS|15/12/2026"

    <Fact>
    Public Sub NextListsTheNewUpdatesOfTheServicePack()
        Using m As New Machine()
            ' The list file ends with a line break, as text files do.
            IO.File.AppendAllText(Path.Combine(m.App, "Updates", "Base2012eTDSVer.txt"), vbCrLf)
            ' Command2 opens the wizard and the first CmdNext runs the check. The remaining steps
            ' only read controls, and "quit" ends the run because the wizard stays open.
            m.Run("frmMain.Command2,Frm_LiveUpdate.CmdNext,Frm_LiveUpdate.ListView_Ver?,Frm_LiveUpdate.Label2?,Frm_LiveUpdate._Label1_1?,Frm_LiveUpdate.CmdBack?,Frm_LiveUpdate.CmdNext?,quit")
            ' Describe prints each row as the item text and its first subitem. The installed 2600
            ' comes first, then the two new updates from the list file.
            Assert.Contains("Frm_LiveUpdate.ListView_Ver=Enabled Update 2600|eTDS Returns 2025;Update 2601|Form 16 changes for FY 2025-26;Update 2602|Challan import from OLTAS" & vbLf, m.Output)
            ' The range runs from the first to the last listed version above the installed 2600,
            ' here 2601 and 2602.
            Assert.Contains("Frm_LiveUpdate.Label2=Enabled Version(s) in current service pack : - 2601 to 2602 ", m.Output)
            Assert.Contains("Frm_LiveUpdate._Label1_1=Enabled New Updates found.", m.Output)
            Assert.Contains("Frm_LiveUpdate.CmdBack=Enabled", m.Output)
            Assert.Contains("Frm_LiveUpdate.CmdNext=Enabled", m.Output)
        End Using
    End Sub

    <Fact>
    Public Sub InstalledAboveTheListFindsNoUpdateAndEnds()
        Using m As New Machine()
            ' With 2603 installed, the highest installed number is above every version in the list
            ' (up to 2602). The check then shows "No Update Found", and the program ends by itself
            ' with exit code 0.
            m.Sql("INSERT INTO etdsLiveUpdate VALUES (?, ?, ?)", 2603, "Later update", "01/01/2027")
            m.Run("frmMain.Command2,Frm_LiveUpdate.CmdNext")
            Assert.Contains("MsgBox: No Update Found", m.Output)
            Assert.Equal(0, m.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub InstalledOutsideTheListAsksForTheNextVersion()
        Using m As New Machine()
            ' The installed number is 2600 and the list starts at 2605, so the next version needed
            ' is 2600 + 1 = 2601. The program asks for it rather than skipping the gap.
            IO.File.WriteAllText(Path.Combine(m.App, "Updates", "Base2012eTDSVer.txt"), "2605;Later" & vbCrLf & "2606;Latest")
            m.Run("frmMain.Command2,Frm_LiveUpdate.CmdNext,Frm_LiveUpdate._Label1_2?,quit")
            Assert.Contains("MsgBox: Please Install Version No.:- 2601.", m.Output)
            Assert.Contains("Frm_LiveUpdate._Label1_2=Enabled No New Updates found.", m.Output)
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyListFindsNoUpdatesAndFinishEnds()
        Using m As New Machine()
            IO.File.WriteAllText(Path.Combine(m.App, "Updates", "Base2012eTDSVer.txt"), "")
            ' With an empty list, the exit button turns into Finish, and clicking it ends the
            ' program with exit code 0.
            m.Run("frmMain.Command2,Frm_LiveUpdate.CmdNext,Frm_LiveUpdate._Label1_2?,Frm_LiveUpdate.CmdExit?,Frm_LiveUpdate.CmdExit")
            Assert.Contains("Frm_LiveUpdate._Label1_2=Enabled No New Updates found.", m.Output)
            Assert.Contains("Frm_LiveUpdate.CmdExit=Enabled Finish", m.Output)
            Assert.Equal(0, m.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub BackReturnsToTheFirstPage()
        Using m As New Machine()
            ' After Back, the list shows only the installed 2600 again, and Back is disabled as on
            ' the first page.
            m.Run("frmMain.Command2,Frm_LiveUpdate.CmdNext,Frm_LiveUpdate.CmdBack,Frm_LiveUpdate.ListView_Ver?,Frm_LiveUpdate._Label1_1?,Frm_LiveUpdate.CmdBack?,Frm_LiveUpdate.CmdNext?,quit")
            Assert.Contains("Frm_LiveUpdate.ListView_Ver=Enabled Update 2600|eTDS Returns 2025" & vbLf, m.Output)
            Assert.Contains("Frm_LiveUpdate._Label1_1=Enabled The following version and updates are installed on your computer.", m.Output)
            Assert.Contains("Frm_LiveUpdate.CmdBack=Disabled", m.Output)
            Assert.Contains("Frm_LiveUpdate.CmdNext=Enabled", m.Output)
        End Using
    End Sub

    <Fact>
    Public Sub NextAppliesTheUpdatesAndEnds()
        Using m As New Machine()
            ' The first CmdNext checks and the second applies. No "quit" step is given, so exit
            ' code 0 means the program closed itself after the success message.
            m.Run("frmMain.Command2,Frm_LiveUpdate.CmdNext,Frm_LiveUpdate.CmdNext")
            Assert.Contains("MsgBox: Updated successfully. Application will start automatically.", m.Output)
            Assert.Equal(0, m.ExitCode)
            AssertApplied(m)
        End Using
    End Sub

    <Fact>
    Public Sub AnUpdateWhoseFileCannotBeCopiedIsNotRecorded()
        ' Each pass uses a fresh Machine and deletes one payload file: first 2601's, then 2602's.
        ' If 2601's file is missing, only 2600 stays recorded. If 2602's file is missing, 2601
        ' stays recorded without 2602. So an update is recorded only once its own files have
        ' copied, and updates applied before it keep their rows.
        For Each missing In {"2601/bin/Debug/eTDSUtility.exe", "2602/bin/Debug/Templates/Challan.txt"}
            Using m As New Machine()
                Dim source = Path.Combine(m.App, "Updates", "VerUpdate", missing)
                IO.File.Delete(source)
                m.Run("frmMain.Command2,Frm_LiveUpdate.CmdNext,Frm_LiveUpdate.CmdNext,Frm_LiveUpdate.CmdExit")
                ' The message box shows the exception text, which names the full path of the
                ' missing source file.
                Assert.Contains("MsgBox: Could not find file """ & source & """", m.Output)
                Assert.DoesNotContain("Updated successfully", m.Output)
                Assert.Equal(If(missing.StartsWith("2601"), "2600", "2600;2601"), m.Sql("SELECT LiveUpdateNo FROM etdsLiveUpdate ORDER BY LiveUpdateNo"))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub UpdatesBelowTheInstalledOneAreNotAppliedAgain()
        Using m As New Machine()
            ' Recording 2602 as installed makes the program skip 2601, so eTDSUtility.exe (2601's
            ' payload in AssertApplied) must not appear. 2602 is still applied: its row ends as
            ' one row with the pack's description, not the inserted "Installed" one.
            m.Sql("INSERT INTO etdsLiveUpdate VALUES (?, ?, ?)", 2602, "Installed", "01/12/2026")
            m.Run("frmMain.Command2,Frm_LiveUpdate.CmdNext,Frm_LiveUpdate.CmdNext")
            Assert.False(IO.File.Exists(Path.Combine(m.Debug, "eTDSUtility.exe")))
            Assert.True(IO.File.Exists(Path.Combine(m.Debug, "eTDSImport.exe")))
            Assert.Equal("2600|eTDS Returns 2025;2602|Challan import from OLTAS", m.Sql("SELECT LiveUpdateNo, Description FROM etdsLiveUpdate ORDER BY LiveUpdateNo"))
        End Using
    End Sub

    <Fact>
    Public Sub CancelEndsTheProgram()
        Using m As New Machine()
            ' Cancel on the wizard's first page ends the program with exit code 0, without the
            ' driver's "quit".
            m.Run("frmMain.Command2,Frm_LiveUpdate.CmdExit")
            Assert.Equal(0, m.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub TheSilentRunAppliesTheUpdatesAlone()
        Using m As New Machine()
            ' StartMainApplication runs a process named eTDS2012. Because HasExited must be true
            ' afterwards, the silent run stops that process on its own.
            Dim mainApplication = m.StartMainApplication()
            ' An empty step list with an argument makes a silent run. No message box may appear,
            ' and the log beside the exe records the argument and the executed query.
            m.Run("", m.Debug)
            Assert.True(mainApplication.HasExited)
            Assert.Equal(0, m.ExitCode)
            Assert.DoesNotContain("MsgBox", m.Output)
            Dim log = IO.File.ReadAllText(Path.Combine(m.App, "eTDSServicePack.log"))
            Assert.Contains("parameter :- " & m.Debug, log)
            Assert.Contains("QueryExecuted", log)
            AssertApplied(m)
        End Using
    End Sub

    <Fact>
    Public Sub TheSilentRunTakesThePlaceFromTheArgumentWithoutInstallLocation()
        Using m As New Machine()
            Dim values = Directory.GetFiles(m.Registry, "values.xml", SearchOption.AllDirectories).Single()
            ' Renaming the value in the key's values.xml keeps the uninstall key but drops
            ' InstallLocation. The argument, written with backslashes, is then the only source of
            ' the install folder.
            IO.File.WriteAllText(values, IO.File.ReadAllText(values).Replace("InstallLocation", "DisplayName"))
            m.Run("", m.Install & "\bin\Debug")
            Assert.Equal(0, m.ExitCode)
            AssertApplied(m)
        End Using
    End Sub

    <Fact>
    Public Sub TheFoldersAreAppliedInVersionOrder()
        Using m As New Machine()
            Dim updates = Path.Combine(m.App, "Updates")
            Directory.Delete(Path.Combine(updates, "VerUpdate"), True)
            ' The folders are created in the order 2604, 2602, 2605, 2601, 2603. Each one copies
            ' its rates.txt to Data\rates.txt and keeps the file it replaces as rates_(version -
            ' 1).txt.
            For Each version In {2604, 2602, 2605, 2601, 2603}
                Dim folder = Path.Combine(updates, "VerUpdate", CStr(version))
                Directory.CreateDirectory(Path.Combine(folder, "bin", "Debug"))
                IO.File.WriteAllText(Path.Combine(folder, "bin", "Debug", "rates.txt"), "rates " & version)
                IO.File.WriteAllText(Path.Combine(folder, "eTDSLiveUpdate.xml"), "<BaseVersion><ProductName><VersionNumber ID=""" & version & """ Description=""Rates " & version & """ DateOfLiveUpdate=""15/12/2026""><PerformAction><File>" &
                    "<FileSpecifications SourceDirectory=""\Updates\VerUpdate\" & version & "\bin\Debug\rates.txt"" DestinationDirectory=""\bin\Debug\Data\rates.txt"" OldFileName=""\bin\Debug\Data\rates_" & version - 1 & ".txt"" />" &
                    "</File></PerformAction></VersionNumber></ProductName></BaseVersion>")
            Next
            ' Enumerable.Range(2601, 5) lists 2601 to 2605, one "version;description" line each.
            IO.File.WriteAllText(Path.Combine(updates, "Base2012eTDSVer.txt"), String.Join(vbCrLf, Enumerable.Range(2601, 5).Select(Function(v) v & ";Rates " & v)))
            m.Run("", m.Debug)
            ' In version order, 2605 is applied last, so rates.txt holds "rates 2605".
            ' rates_2604.txt keeps 2604's file, which 2605 replaced, and rates_2601.txt keeps
            ' 2601's, which 2602 replaced. In creation order, 2603 would have been last.
            Assert.Equal("rates 2605", IO.File.ReadAllText(Path.Combine(m.Debug, "Data", "rates.txt")))
            Assert.Equal("rates 2604", IO.File.ReadAllText(Path.Combine(m.Debug, "Data", "rates_2604.txt")))
            Assert.Equal("rates 2601", IO.File.ReadAllText(Path.Combine(m.Debug, "Data", "rates_2601.txt")))
            Assert.Equal("2600;2601;2602;2603;2604;2605", m.Sql("SELECT LiveUpdateNo FROM etdsLiveUpdate ORDER BY LiveUpdateNo"))
        End Using
    End Sub

    Private Sub AssertApplied(ByVal m As Machine)
        Dim payload = Path.Combine(m.App, "Updates", "VerUpdate")
        Assert.Equal(Rows, m.Sql("SELECT * FROM etdsLiveUpdate ORDER BY LiveUpdateNo"))
        ' Machine's constructor deletes this folder tree before each run, so the Backup/2602
        ' folder can only come from this apply.
        Assert.True(Directory.Exists("/tmp/Valrelix/eTDSReturns2012/Backup/2602"))
        Assert.Equal(IO.File.ReadAllText(Path.Combine(payload, "2601/bin/Debug/eTDSUtility.exe")), IO.File.ReadAllText(Path.Combine(m.Debug, "eTDSUtility.exe")))
        Assert.Equal(IO.File.ReadAllText(Path.Combine(payload, "2601/bin/Debug/eTDSHelp.txt")), IO.File.ReadAllText(Path.Combine(m.Debug, "eTDSHelp.txt")))
        ' SampleInstall's help text survives under the old-file name, after 2601's payload
        ' replaced eTDSHelp.txt.
        Assert.Equal("eTDS Returns 2025 help", IO.File.ReadAllText(Path.Combine(m.Debug, "eTDSHelp_2600.txt")))
        Assert.Equal(IO.File.ReadAllText(Path.Combine(payload, "2602/bin/Debug/Templates/Challan.txt")), IO.File.ReadAllText(Path.Combine(m.Debug, "Templates/Challan.txt")))
    End Sub
End Class
