' Finds where the target application is installed, lets the user confirm or browse for it, then
' prepares paths and opens the live-update form. On load it reads the install location from the
' machine-wide uninstall registry entry, trying the native view first and then the 32-bit view,
' and builds the executable path from it. If nothing is found, it scans each drive for the default
' install folder and restarts the load logic once. A first command-line argument turns on silent
' mode: messages go to a log file and the update starts without any clicks. The two registry
' helpers share objParent and sAns, so a lookup that finds no key returns the previous result.
Option Strict On
Option Explicit On

Imports System.IO
Imports Microsoft.Win32

Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Public sAns As String
    ''' <summary>
    ''' Set to a root hive by each registry helper. A hive value that no case matches leaves it as
    ''' before, and while it is Nothing, OpenSubKey throws into the helper's Catch.
    ''' </summary>
    Public objParent As RegistryKey
    Dim source As String
    Dim destination As String
    Dim WindowsDir As String
    Dim HoursOffGMT As Integer
    Dim TotalDirList() As String
    Dim CurrentDir As Integer
    Dim IconCount As Integer
    Dim FilesFound As Integer
    Dim StopSearch As Boolean
    ''' <summary>
    ''' Becomes True once the drive scan finds a default folder. The restarted load then skips the
    ''' registry lookup, and a second scan cannot start.
    ''' </summary>
    Public PathNotFound As Boolean = False
    ''' <summary>
    ''' Appends the executable name to the chosen folder without checking that it exists.
    ''' Command2_Click checks the folder later by looking for its data file.
    ''' </summary>
    Private Sub cmdBrows_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrows.Click

        Dim newInputDir As New FolderBrowserDialog()
        newInputDir.Description = "Select a folder"
        newInputDir.ShowNewFolderButton = True
        If newInputDir.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            FullPath = newInputDir.SelectedPath & "\eTDS2012.exe"
            Text1.Text = "The current version of " & Trim(ProductName1) & " Found in = " & FullPath
        End If
    End Sub

    ''' <summary>
    ''' Reads whichever value name GetValueNames lists first, not a named value. Value is only the
    ''' default passed to GetValue. ErrInfo receives the exception message, or a not-found message
    ''' when the result is empty.
    ''' </summary>
    Public Function RegValue(ByVal Hive As RegistryHive, ByVal Key As String, ByVal Value As Object, Optional ByRef ErrInfo As String = "") As String
        '-----------------------------------------------------
        'PURPOSE:
        '   Retrieve value of specified key from registry
        '
        'PARAMETERS:
        '   Key - Key name to look up in registry
        '
        'RETURNS:
        '   Value stored in specified registry key
        '-----------------------------------------------------
        Dim objSubkey As RegistryKey
        Select Case Hive
            Case RegistryHive.ClassesRoot
                Me.objParent = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                Me.objParent = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                Me.objParent = Registry.CurrentUser
            Case RegistryHive.DynData
                Me.objParent = Registry.DynData
            Case RegistryHive.LocalMachine
                Me.objParent = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                Me.objParent = Registry.PerformanceData
            Case RegistryHive.Users
                Me.objParent = Registry.Users
        End Select
        Try
            ' A missing key leaves objSubkey as Nothing, so no value is read, and the function
            ' returns whatever sAns already holds.
            objSubkey = Me.objParent.OpenSubKey(Key)
            If Not objSubkey Is Nothing Then
                Dim skeyOs() As String = objSubkey.GetValueNames()
                sAns = CStr(objSubkey.GetValue(skeyOs(0), Value))
            End If
        Catch exErr As Exception
            ErrInfo = exErr.Message
        Finally
            ' Finally also runs after the Catch. The not-found message is written only when no
            ' message is already in ErrInfo, including one the caller passed in.
            If ErrInfo = "" And sAns = "" Then
                ErrInfo = "No value found for requested registry key"
            End If
        End Try
        RegValue = sAns
    End Function

    ''' <summary>
    ''' Order matters here: uninstall the sync service, validate the path, wait for running
    ''' instances in silent mode, then set the global paths before opening the updater form.
    ''' Interactive runs open it modally and show this form again afterwards. Silent runs open it
    ''' modelessly.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Try
            UnInstallSyncronizationService(Path.GetDirectoryName(FullPath))

            If Len(Trim(FullPath)) = 0 Then
                If parameterstring = "" Then
                    MsgBox("Invalid Path", MsgBoxStyle.Critical)
                End If
                Exit Sub
            Else
                If parameterstring = "" Then

                    Select Case GlobalVersionType
                        Case 0, 1, 3 'eTDS2012
                            ' Stripping the executable name leaves its folder with a trailing
                            ' backslash. For example, C:\App\bin\Debug\eTDS2012.exe becomes
                            ' C:\App\bin\Debug\ plus the data subfolder and .mdb file. Dir$
                            ' returns an empty string when that file is missing.
                            If Dir$(Trim(Replace(FullPath, EXEName, "", 1, -1, CompareMethod.Text)) & "ValrelixeData\eTDS2012.mdb") = "" Then
                                MsgBox("Selected path is not currect." & vbNewLine & "Please reselect path to click on browse button.", MsgBoxStyle.Critical)
                                Command2.Enabled = False
                                Exit Sub
                            End If

                        ' Other version types skip the data-file check.
                        Case Else
                    End Select
                End If
            End If

            ' Polls every ten seconds, on the UI thread, until each running process with either
            ' name has exited, so the update starts only after they end.
            If parameterstring <> "" Then
                Dim pcProcess As System.Diagnostics.Process
                Dim pcProcesses() As System.Diagnostics.Process
                pcProcesses = System.Diagnostics.Process.GetProcesses()

                For Each pcProcess In pcProcesses
                    If pcProcess.ProcessName = "eTDS2012" Then
                        Do Until pcProcess.HasExited
                            System.Threading.Thread.Sleep(10000)
                        Loop
                    End If

                    If pcProcess.ProcessName = "eTDS2012_C" Then
                        Do Until pcProcess.HasExited
                            System.Threading.Thread.Sleep(10000)
                        Loop
                    End If
                Next
            End If

            Me.Visible = False
            Command2.Enabled = False
            cmdBrows.Enabled = False
            Dim g_PathArray() As String

            ' Worked example: for C:\App\bin\Debug\eTDS2012.exe the database path is
            ' C:\App\bin\Debug\ValrelixeData\. Splitting the folder on \bin gives C:\App as the
            ' destination. Replace with CompareMethod.Text ignores case.
            GlobalDataBasePath = Trim(Replace(FullPath, EXEName, "", 1, -1, CompareMethod.Text)) & "ValrelixeData\"
            g_PathArray = Split(Trim(Replace(FullPath, EXEName, "", 1, -1, CompareMethod.Text)), "\bin")
            GlobalDestinationPath = Trim(Replace(g_PathArray(0), NewExeName, "", 1, -1, CompareMethod.Text))
            ' Updates are taken from a subfolder of this updater's own folder, not of the target.
            GlobalSourcePath = Trim(My.Application.Info.DirectoryPath) & "\Updates\VerUpdate"

            If parameterstring = "" Then
                Frm_LiveUpdate.ShowDialog()
                Me.Visible = True
            Else
                Frm_LiveUpdate.Show()
            End If
            cmdBrows.Enabled = True
        Catch ex As Exception
            ' Silent runs have no user to see a message box, so errors go to the log instead.
            If parameterstring = "" Then
                MsgBox(ex.Message)
            Else
                Global_Functions.WriteDataToFile(ex.Message)
            End If
        End Try
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Frm_LiveUpdate.deleteProcess()
        Text1.Text = ""
        Dim applicationArguments As String() = Nothing
        Try
            applicationArguments = Environment.GetCommandLineArgs()
        Catch ex As Exception
        End Try

        ' Element 0 is the program's own path, so index 1 is the first real argument. Any value
        ' there switches on silent mode and also serves as the fallback install folder.
        If applicationArguments.Length > 1 Then
            parameterstring = applicationArguments(1)
        End If
' Jump target used after the drive scan finds a default folder.
StartHere:

        Try
            ' The type is forced to 0, so the product and executable names are always set here.
            GlobalVersionType = 0
            If GlobalVersionType = 0 Then
                ProductName1 = "Valrelix's eTDS Returns"
                EXEName = "eTDS2012.exe"
                NewExeName = "eTDS2012.exe"
            End If
            Command2.Enabled = True

            If PathNotFound = False Then
                Dim uninstallKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{08AAA9D4-1C22-4D62-BAC7-F53A587DD8A5}"

                Dim regValueName As String = "InstallLocation"
                Dim stdValue1 As String = ""
                ' An empty result is retried under Wow6432Node, where 64-bit Windows places
                ' entries written by 32-bit installers.
                FullPath = RegValueNew(Microsoft.Win32.RegistryHive.LocalMachine, uninstallKey, regValueName, stdValue1)
                If FullPath = "" Or FullPath Is Nothing Then
                    Dim wowUninstallKey As String = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall\{08AAA9D4-1C22-4D62-BAC7-F53A587DD8A5}"

                    Dim stdValue2 As String = ""
                    FullPath = RegValueNew(Microsoft.Win32.RegistryHive.LocalMachine, wowUninstallKey, regValueName, stdValue2)
                End If

            End If

            ' Worked example: InstallLocation C:\App\ gives installFolder C:\App\ and FullPath
            ' C:\App\bin\Debug\eTDS2012.exe. An empty FullPath makes LastIndexOf return -1 and
            ' Substring(0, 0) return an empty string, so the command-line argument is used
            ' instead.
            Dim lastSlashIndex As Integer = FullPath.LastIndexOf("\")
            Dim installFolder = FullPath.Substring(0, lastSlashIndex + 1)
            If installFolder.Trim() = "" Then
                installFolder = parameterstring
                FullPath = installFolder & "\eTDS2012.exe"
            Else
                FullPath = installFolder & "bin\Debug\eTDS2012.exe"

            End If


            ' Interactive runs only report the path. Silent runs start the update straight away by
            ' calling the button handler.
            If parameterstring = "" Then
                If installFolder.Trim() <> "" Then
                    Text1.Text = "The current version of " & Trim(ProductName1) & " Found in = " & FullPath
                Else
                    Text1.Text = "Could not locate the current version of " & Trim(ProductName1) & " 2025 on the system. Use manual method to update."
                End If
            Else

                Call Command2_Click(Me.Command2, Nothing)
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default

        Catch ex As Exception
            If parameterstring = "" Then
                MsgBox("Unable to Locate path. Please browse manually.", MsgBoxStyle.Information)
            Else
                Global_Functions.WriteDataToFile("Unable to Locate path. Please browse manually.")
            End If
        End Try

        ' Silent runs leave Text1 empty, so PathNotFound keeps the scan to one pass.
        If Text1.Text.Trim() = "" And PathNotFound = False Then
            ' Each drive root is joined with the default install folder. A drive root already ends
            ' in a backslash, so the path contains a doubled separator, which Directory.Exists
            ' accepts. The first match strips bin\Debug, so the restarted load appends it again.
            ' In silent mode the argument is also replaced with the found folder.
            Dim drives As System.IO.DriveInfo() = System.IO.DriveInfo.GetDrives()
            For Each d As System.IO.DriveInfo In drives
                Dim defaultFolder As String = d.RootDirectory.ToString() & "\Program Files (x86)\Valrelix\eTDSReturns2012\bin\Debug"
                If System.IO.Directory.Exists(defaultFolder) Then
                    PathNotFound = True
                    FullPath = Replace(defaultFolder, "bin\Debug", "")
                    If parameterstring <> "" Then
                        parameterstring = defaultFolder
                    End If
                    GoTo StartHere
                End If

            Next
        End If
    End Sub


    ''' <summary>
    ''' Unlike RegValue, reads the value named by slocation, with an empty string as the default.
    ''' Error reporting follows the same rules.
    ''' </summary>
    Public Function RegValueNew(ByVal Hive As RegistryHive, ByVal Key As String, ByVal slocation As String, Optional ByRef ErrInfo As String = "") As String
        Dim objSubkey As RegistryKey
        Select Case Hive
            Case RegistryHive.ClassesRoot
                Me.objParent = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                Me.objParent = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                Me.objParent = Registry.CurrentUser
            Case RegistryHive.DynData
                Me.objParent = Registry.DynData
            Case RegistryHive.LocalMachine
                Me.objParent = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                Me.objParent = Registry.PerformanceData
            Case RegistryHive.Users
                Me.objParent = Registry.Users
        End Select
        Try
            ' The same rule applies here: with a missing key the shared field sAns is returned
            ' unchanged.
            objSubkey = Me.objParent.OpenSubKey(Key)
            If Not objSubkey Is Nothing Then
                sAns = CStr(objSubkey.GetValue(slocation, ""))
            End If
        Catch exErr As Exception
            ErrInfo = exErr.Message
        Finally
            If ErrInfo = "" And sAns = "" Then
                ErrInfo = "No value found for requested registry key"
            End If
        End Try
        RegValueNew = sAns
    End Function
    ''' <summary>
    ''' Starts the service executable with -uninstall only if it is present in the given folder, and
    ''' does not wait for it to finish. Any exception is swallowed, so the update continues either
    ''' way.
    ''' </summary>
    Public Sub UnInstallSyncronizationService(ByVal sourcePath As String)
        Try

            If System.IO.File.Exists(sourcePath & "\eTDS2021SyncService.exe") Then

                Dim startInfo As ProcessStartInfo = New ProcessStartInfo
                startInfo.FileName = sourcePath & "\eTDS2021SyncService.exe"
                startInfo.Arguments = "-uninstall"
                Process.Start(startInfo)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    End Sub
End Class
