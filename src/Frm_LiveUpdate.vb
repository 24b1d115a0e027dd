' Runs a step-by-step updater form that lists the update numbers already recorded in a database,
' compares them with a version list file, then copies update files into place and records each
' applied update. The form's step counter ibtnState drives everything: Next and Back change it,
' Set_BtnState turns it into button and label states, and CmdNext_Click starts the check at step 1
' and the copy at step 3. Load, the check and the copy each read the connection string from the
' same config file and open their own OLE DB connection. When parameterstring is non-empty,
' message boxes are suppressed or written through WriteDataToFile instead, and Load and the check
' each call CmdNext_Click themselves so the steps run without clicks. Many paths end the whole
' process with End rather than closing the form.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Xml
Imports System.Data.OleDb


Friend Class Frm_LiveUpdate
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Current wizard step: 0 start, 1 checking, 2 updates found, 3 copying, and 4, 5 and 10 to 12
    ''' for end states, as handled in Set_BtnState.
    ''' </summary>
    Dim ibtnState As Short
    Dim recdataString() As Byte
    ''' <summary>
    ''' Update numbers parsed from the version list file, one per line; it runs parallel to
    ''' sCurVerDesc and sCurVerState, and all three are sized to the line count.
    ''' </summary>
    Dim sCurVerList() As String
    Dim sCurVerDesc() As String
    ''' <summary>
    ''' Set to 0 for each line, or to the list view index of the item added for that line in
    ''' CheckForNewUpdates.
    ''' </summary>
    Dim sCurVerState() As Short
    ''' <summary>
    ''' Load sets this to False; CmdExit_Click asks for a restart only when it is True at the Finish
    ''' step.
    ''' </summary>
    Dim bExitFlag As Boolean


    ''' <summary>
    ''' Back is enabled only at step 2, so the decrement lands on 1 and the form is reloaded; Load
    ''' then resets the step to 0.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdBack.Click
        ibtnState = ibtnState - 1
        ' Runs before the reload, so the step 1 labels show while Load kills processes and queries
        ' the database.
        Call Set_BtnState()
        Select Case ibtnState
            Case 0
            Case 1
                Frm_LiveUpdate_Load(Me, New System.EventArgs())
        End Select

    End Sub

    Private Sub CmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdNext.Click

        ' From step 0 this reaches 1 and starts the check; from step 2 it reaches 3 and starts the
        ' copy. Other results only change the buttons and labels through Set_BtnState.
        ibtnState = ibtnState + 1
        Set_BtnState()
        Select Case ibtnState
            Case 1
                CheckForNewUpdates()
            Case 3
                DownLoadUpdates()
            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' Kills every running process whose lower-cased name contains any of the listed strings. A
    ''' name can match more than one test, so Kill may be called twice on the same process; any
    ''' failure from Kill is ignored.
    ''' </summary>
    Public Sub deleteProcess()
        Dim pro As Process

        For Each pro In Process.GetProcesses
            If pro.ProcessName.ToLower.Contains("etds2021") Then

                Try
                    pro.Kill()
                Catch ex As Exception

                End Try

            End If
            If pro.ProcessName.ToLower.Contains("etds2012") Then


                Try
                    pro.Kill()
                Catch ex As Exception

                End Try


            End If
            If pro.ProcessName.ToLower.Contains("etds2012_c") Then


                Try
                    pro.Kill()
                Catch ex As Exception

                End Try


            End If

            If pro.ProcessName.ToLower.Contains("etdsliveupdate") Then


                Try
                    pro.Kill()
                Catch ex As Exception

                End Try

            End If

            If pro.ProcessName.ToLower.Contains("etdsliveupdatepop") Then


                Try
                    pro.Kill()
                Catch ex As Exception

                End Try

            End If
        Next
        ' Waits one second after the kills, before Load goes on to read the config file and open
        ' the database.
        Threading.Thread.Sleep(1000)
    End Sub


    ''' <summary>
    ''' Every branch ends the process with End; the only difference is the restart notice, which is
    ''' shown or logged only at a Finish step with bExitFlag set.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click

        If CmdExit.Text = "Finish" Then
            If bExitFlag Then
                If parameterstring = "" Then
                    MsgBox("Please restart the application")
                Else
                    WriteDataToFile("Please restart the application")
                End If
                End

            Else
                End
            End If

        Else
            End
        End If
    End Sub

    ''' <summary>
    ''' Clears the update list and fills it with the installed updates, but first ends the program
    ''' when the base version is one of the listed old ones. A failure anywhere in the Try shows a
    ''' message (when parameterstring is empty), sets ApplicationNotFound and closes the form, and
    ''' the lines after the Try still run.
    ''' </summary>
    Private Sub Frm_LiveUpdate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim lstItemX As ListViewItem
        Dim connectString As String
        Dim conn As New System.Data.OleDb.OleDbConnection

        deleteProcess()
        Try
            ' Removes every occurrence of EXEName and then NewExeName from FullPath, ignoring
            ' case, to get the folder that is expected to hold the config file.
            Dim path1 = Trim(Replace(FullPath, EXEName, "", 1, -1, CompareMethod.Text))
            path1 = Trim(Replace(path1, NewExeName, "", 1, -1, CompareMethod.Text))

            ' If the config file is missing, End stops the process at once, with no message and no
            ' log entry.
            If System.IO.File.Exists(path1 & "\eTDS2012.exe.config") Then

                Dim text As String = System.IO.File.ReadAllText(path1 & "\eTDS2012.exe.config")
                Dim doc = New XmlDocument()
                doc.LoadXml(text)
                Dim nodeList As XmlNodeList = doc.GetElementsByTagName("connectionStrings")
                ' Takes the second attribute of the first child of the first connectionStrings
                ' element, so this depends on attribute order: in an entry like add name="x"
                ' connectionString="y", index 1 is the connectionString value.
                connectString = (nodeList.Item(0).FirstChild.Attributes.Item(1).InnerText)
                connectString = DecryptString(connectString).Trim()

            Else
                End

            End If


            conn = New System.Data.OleDb.OleDbConnection(connectString)
            conn.Open()
            bExitFlag = False

            ibtnState = 0
            Dim baseVersionCommand As OleDbCommand = New OleDbCommand("SELECT max(CurVer) From BaseVersion ", conn)
            ' CInt fails if the table has no rows (max returns DBNull), and that failure goes to
            ' the Catch below.
            Dim baseVersion = CInt(baseVersionCommand.ExecuteScalar)
            ' Only the exact values in the Case list stop the program, each with its own message;
            ' any other value below 2600, for example 2550, falls through and loads the list as
            ' usual.
            If baseVersion < 2600 Then

                Select Case baseVersion
                    Case 2500
                        If parameterstring = "" Then
                            MsgBox("Unable to update ETDS-2024. Please upgrade into ETDS-2025.", MsgBoxStyle.Information)
                        End If
                        End
                    Case 2400
                        If parameterstring = "" Then
                            MsgBox("Unable to update ETDS-2023. Please upgrade into ETDS-2024.", MsgBoxStyle.Information)
                        End If
                        End
                    Case 2300
                        If parameterstring = "" Then
                            MsgBox("Unable to update ETDS-2022. Please upgrade into ETDS-2023.", MsgBoxStyle.Information)
                        End If

                        End
                    Case 2200
                        If parameterstring = "" Then
                            MsgBox("Unable to update ETDS-2021. Please upgrade into ETDS-2022.", MsgBoxStyle.Information)
                        End If
                        End
                    Case 2100
                        If parameterstring = "" Then
                            MsgBox("Unable to update ETDS-2020. Please upgrade into ETDS-2021.", MsgBoxStyle.Information)
                        End If
                        End
                    Case 2000
                        If parameterstring = "" Then
                            MsgBox("Unable to update ETDS-2019. Please upgrade into ETDS-2020.", MsgBoxStyle.Information)
                        End If
                        End
                    Case 1000

                        If parameterstring = "" Then
                            MsgBox("Unable to update ETDS-2018. Please upgrade into ETDS-2019.", MsgBoxStyle.Information)
                        End If
                        End
                    Case 900
                        If parameterstring = "" Then
                            MsgBox("Unable to update ETDS-2017. Please upgrade into ETDS-2018.", MsgBoxStyle.Information)
                        End If

                        End
                    Case 800
                        If parameterstring = "" Then
                            MsgBox("Unable to update ETDS-2016. Please upgrade into ETDS-2017.", MsgBoxStyle.Information)
                        End If

                        End
                    Case 700
                        If parameterstring = "" Then
                            MsgBox("Unable to update ETDS-2015. Please upgrade into ETDS-2016.", MsgBoxStyle.Information)
                        End If

                        End
                End Select
            End If

            Call ListView_Ver.Items.Clear()
            ' baseVersion is an Integer, so it goes into the SQL text as a plain number.
            Dim qdt As OleDbDataAdapter = New OleDbDataAdapter("SELECT * From etdsLiveUpdate WHERE LiveUpdateNo >= " & baseVersion & " ORDER BY LiveUpdateNo", conn)
            Dim installedUpdates As DataTable = New DataTable
            qdt.Fill(installedUpdates)

            If installedUpdates.Rows.Count > 0 Then
                For iIndex = 0 To installedUpdates.Rows.Count - 1
                    lstItemX = ListView_Ver.Items.Add("Update " & Trim(installedUpdates.Rows(iIndex)("LiveUpdateNo")), 2)
                    ' A newly added item normally holds only its text subitem, so the Insert
                    ' branch is what usually adds the description as column 1.
                    If lstItemX.SubItems.Count > 1 Then
                        lstItemX.SubItems(1).Text = Trim(installedUpdates.Rows(iIndex)("Description"))
                    Else
                        lstItemX.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, Trim(installedUpdates.Rows(iIndex)("Description"))))
                    End If
                Next
            End If

        Catch ex As Exception
            If parameterstring = "" Then
                MsgBox("Unable to find the Application. Please Browse the Application")
            End If
            ' Set before Close so that whatever checks ApplicationNotFound can tell that this form
            ' could not load the application.
            ApplicationNotFound = True
            Me.Close()


        End Try

        ' Also runs after a failure in the Try, so the controls still match the current ibtnState.
        Call Set_BtnState()

        Me.Cursor = Cursors.Default
        conn.Close()
        WriteDataToFile("form loading completes on time:- " & Date.Now.ToLongTimeString & "")

        ' With parameterstring set, the form moves on to step 1 by itself; the check then calls
        ' Next again, which chains on to the copy.
        If parameterstring <> "" Then
            WriteDataToFile("parameter :- " & parameterstring & "")
            CmdNext_Click(CmdNext, Nothing)
        End If

    End Sub
    ''' <summary>
    ''' Turns ibtnState into button, progress bar and label states. The Finish caption set for steps
    ''' 4, 5 and 10 to 12 is the text CmdExit_Click checks for; any other value, for example 6,
    ''' leaves the controls as they were.
    ''' </summary>
    Private Sub Set_BtnState()
        Select Case ibtnState
            Case 0 ' Starting point
                CmdNext.Enabled = True
                CmdBack.Enabled = False
                CmdExit.Text = "Cancel"
                ProgressBar1.Visible = False
                _Label1_1.Text = "The following version and updates are installed on your computer."
                _Label1_2.Text = "Click Next to see what updates are available."

            Case 1 ' Connecting to Server
                CmdNext.Enabled = False
                CmdBack.Enabled = False
                CmdExit.Text = "Cancel"
                ProgressBar1.Visible = False
                _Label1_1.Text = "LiveUpdate is searching for Updates." & vbCrLf & " This could take a few minutes. Please be patient."
                _Label1_2.Text = "Connecting to www.valrelix.com"

            Case 2 ' Found - No Action
                CmdNext.Enabled = True
                CmdBack.Enabled = True
                CmdExit.Text = "Cancel"
                ProgressBar1.Visible = False
                _Label1_1.Text = "New Updates found."
                _Label1_2.Text = "Click Next to download new updates."

            Case 3 ' Downloading and installing
                CmdNext.Enabled = False
                CmdBack.Enabled = False
                CmdExit.Text = "Cancel"
                ProgressBar1.Visible = True
                _Label1_1.Text = "Downloading new Updates." & vbCrLf & " This could take a few minutes. Please be patient."
                _Label1_2.Text = ""

            Case 4  ' Finished OK 
                CmdNext.Enabled = False
                CmdBack.Enabled = False
                CmdExit.Text = "Finish"
                ProgressBar1.Visible = False
                _Label1_1.Text = "Valrelix's eTDS Updated successfully."
                _Label1_2.Text = ""

            Case 5 ' Error During Download/Update
                CmdNext.Enabled = False
                CmdBack.Enabled = False
                CmdExit.Text = "Finish"
                ProgressBar1.Visible = False
                _Label1_1.Text = "Error in Downloading/Installing Update."
                _Label1_2.Text = ""

            Case 10
                CmdNext.Enabled = False
                CmdBack.Enabled = False
                CmdExit.Text = "Finish"
                ProgressBar1.Visible = False
                _Label1_1.Text = ""
                _Label1_2.Text = "No New Updates found."

            Case 11 ' Not a registered user
                CmdNext.Enabled = False
                CmdBack.Enabled = False
                CmdExit.Text = "Finish"
                ProgressBar1.Visible = False
                _Label1_1.Text = "You have not subscribed to this service."
                _Label1_2.Text = ""


            Case 12 ' Disconnect
                CmdNext.Enabled = False
                CmdBack.Enabled = False
                CmdExit.Text = "Finish"
                ProgressBar1.Visible = False
                _Label1_2.Text = "Disconnecting ....."
                _Label1_1.Text = ""

            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Reads the version list file, decides which updates are new, adds them to the list view with
    ''' image index 3, and moves the step to 2 if anything was added or to 10 if not. Any exception
    ''' is shown or logged and then ends the process.
    ''' </summary>
    Private Sub CheckForNewUpdates()

        Dim connectString As String
        Dim lstItemX As ListViewItem
        Dim sCurVerString() As String
        Dim iTemp As Short
        Dim bNewUpdAvail As Boolean
        Dim conn As New System.Data.OleDb.OleDbConnection

        Try
            Dim path1 = Trim(Replace(FullPath, EXEName, "", 1, -1, CompareMethod.Text))
            path1 = Trim(Replace(path1, NewExeName, "", 1, -1, CompareMethod.Text))

            If System.IO.File.Exists(path1 & "\eTDS2012.exe.config") Then

                Dim text As String = System.IO.File.ReadAllText(path1 & "\eTDS2012.exe.config")
                Dim doc = New XmlDocument()
                doc.LoadXml(text)
                Dim nodeList As XmlNodeList = doc.GetElementsByTagName("connectionStrings")
                connectString = (nodeList.Item(0).FirstChild.Attributes.Item(1).InnerText)
                connectString = DecryptString(connectString).Trim()

            Else

                End

            End If


            conn = New System.Data.OleDb.OleDbConnection(connectString)
            conn.Open()

            bNewUpdAvail = False
            Dim srfile As String
            ' Each line of this file is expected as number;description, in ascending order, with
            ' the last line holding the newest update.
            srfile = My.Application.Info.DirectoryPath & "\Updates\Base2012eTDSVer.txt"
            Me.Cursor = Cursors.WaitCursor

            Dim sr As StreamReader = File.OpenText(srfile)

            Dim sInput As String

            sInput = sr.ReadToEnd().TrimEnd(ControlChars.Cr, ControlChars.Lf)
            sr.Close()
            Me.Cursor = Cursors.Default
            ' An empty file goes straight to step 10 (no new updates); the connection opened above
            ' is not closed on this path.
            If Len(sInput) = 0 Then
                ibtnState = 10
                Call Set_BtnState()
            Else
                ' Every line must contain ";". A line without it gives Mid a negative length and
                ' throws; line breaks at the end of the file are dropped when it is read.
                sCurVerString = Split(sInput, vbCrLf)

                Dim bFirstFlag As Boolean = False
                Erase sCurVerList
                Erase sCurVerDesc
                Erase sCurVerState


                ReDim sCurVerList(UBound(sCurVerString))
                ReDim sCurVerDesc(UBound(sCurVerString))
                ReDim sCurVerState(UBound(sCurVerString))
                Dim dt As DataTable = New DataTable()

                For iTemp = 0 To UBound(sCurVerString)
                    sCurVerList(iTemp) = Mid(sCurVerString(iTemp), 1, InStr(1, sCurVerString(iTemp), ";") - 1)
                    sCurVerDesc(iTemp) = Mid(sCurVerString(iTemp), InStr(1, sCurVerString(iTemp), ";") + 1)
                    sCurVerState(iTemp) = 0
                    ' The same max query runs again on each pass, and each Fill adds its row to
                    ' the same table, so only Rows(0) from the first Fill is ever compared.
                    Dim qdt As OleDbDataAdapter = New OleDbDataAdapter("SELECT max(LiveUpdateNo) From etdsLiveUpdate ", conn)
                    qdt.Fill(dt)
                    ' The database value is compared with the number from the last line; under
                    ' Option Strict Off the string is converted so that the two are compared as
                    ' numbers.
                    If dt.Rows(0).Item(0) > Mid(sCurVerString(UBound(sCurVerString)), 1, InStr(1, sCurVerString(UBound(sCurVerString)), ";") - 1) Then
                        If parameterstring = "" Then
                            MsgBox("No Update Found", MsgBoxStyle.Information)
                        End If
                        End
                    ElseIf dt.Rows(0).Item(0) = CDbl(sCurVerList(iTemp)) - 1 Then
                        bFirstFlag = True
                        Exit For
                    ElseIf dt.Rows(0).Item(0) = sCurVerList(iTemp) Then
                        bFirstFlag = True
                        Exit For
                    Else
                        bFirstFlag = False

                    End If

                Next
                ' The list is built only when some line matched; otherwise the user is asked to
                ' install the version one above the newest installed update, and the step then
                ' becomes 10.
                If bFirstFlag = True Then

                    For iTemp = 0 To UBound(sCurVerString)
                        sCurVerList(iTemp) = Mid(sCurVerString(iTemp), 1, InStr(1, sCurVerString(iTemp), ";") - 1)
                        sCurVerDesc(iTemp) = Mid(sCurVerString(iTemp), InStr(1, sCurVerString(iTemp), ";") + 1)
                        sCurVerState(iTemp) = 0
                        dt = New DataTable
                        ' Uses a parameter placeholder, so the update number from the file is
                        ' bound as a value and not put into the SQL text.
                        Dim qdt As OleDbDataAdapter = New OleDbDataAdapter("SELECT * From etdsLiveUpdate where LiveUpdateNo = ?", conn)
                        qdt.SelectCommand.Parameters.AddWithValue("@LiveUpdateNo", sCurVerList(iTemp))
                        qdt.Fill(dt)
                        ' Lists each line whose update number has no row in the table, and always
                        ' lists the last line. Example: if 2601 is installed and the lines are
                        ' 2601 to 2603, items are added for 2602 and 2603.
                        If dt.Rows.Count < 1 Or iTemp = UBound(sCurVerString) Then
                            lstItemX = ListView_Ver.Items.Add("Update " & sCurVerList(iTemp), 3)
                            If lstItemX.SubItems.Count > 1 Then
                                lstItemX.SubItems(1).Text = sCurVerDesc(iTemp)
                            Else
                                lstItemX.SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, sCurVerDesc(iTemp)))
                            End If
                            sCurVerState(iTemp) = lstItemX.Index
                            lstItemX.EnsureVisible()
                            bNewUpdAvail = True
                            ' Shows the range from the first line's number to the last line's
                            ' number; it is rewritten each time an item is added, with the same
                            ' result.
                            Label2.Text = "Version(s) in current service pack : - " & Mid(sCurVerString(0), 1, InStr(1, sCurVerString(0), ";") - 1) & " to " & Mid(sCurVerString(UBound(sCurVerString)), 1, InStr(1, sCurVerString(UBound(sCurVerString)), ";") - 1) & " "
                        End If
                    Next

                Else
                    If parameterstring = "" Then
                        MsgBox("Please Install Version No.:- " & dt.Rows(0).Item(0) + 1 & ".", MsgBoxStyle.Information)
                    End If
                End If
                conn.Close()
                WriteDataToFile("checking of updates is complete on time :-" & Date.Now.ToLongTimeString & "")
                ListView_Ver.Refresh()
                ' Here the step is normally 1, so a new update moves it to 2, where Next starts
                ' the copy.
                If bNewUpdAvail Then
                    ibtnState = ibtnState + 1
                    Call Set_BtnState()
                Else
                    ibtnState = 10
                    Call Set_BtnState()
                End If

            End If

            ' With parameterstring set, this chains to the next step at once: from 2 it goes to 3,
            ' which starts the copy.
            If parameterstring <> "" Then
                CmdNext_Click(CmdNext, Nothing)
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            If parameterstring = "" Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Else
                WriteDataToFile(ex.Message)
            End If

            End
        End Try

    End Sub

    ''' <summary>
    ''' Applies each update folder under GlobalSourcePath in turn: it creates the listed
    ''' directories, copies the exe and file entries named in the folder's eTDSLiveUpdate.xml, then
    ''' records the folder's version rows in etdsLiveUpdate. When it succeeds it starts the
    ''' application and ends the process; an error stops the loop and leaves the form at step 3,
    ''' with Next and Back disabled.
    ''' </summary>
    Private Sub DownLoadUpdates()
        Dim fpath, dpath As String
        ' This directory listing runs before the Try, so a missing GlobalSourcePath throws
        ' straight out of this method into the Next handler.
        Dim sourceFolder As New IO.DirectoryInfo(GlobalSourcePath)
        Dim folders() As IO.DirectoryInfo = Nothing
        folders = sourceFolder.GetDirectories()


        Dim s As String
        Dim configFile As String
        Dim xmldoc As New XmlDocument
        ' The bar only shows activity: it moves one step for each exe or file entry, wraps back to
        ' 1 when it reaches 200, and is filled at the end.
        ProgressBar1.Step = 1
        ProgressBar1.Maximum = 200
        Dim connectString As String
        Dim command As OleDbCommand
        Dim lastUpdateNo As String
        Try
            connectString = ""
            Dim path1 = Trim(Replace(FullPath, EXEName, "", 1, -1, CompareMethod.Text))
            path1 = Trim(Replace(path1, NewExeName, "", 1, -1, CompareMethod.Text))

            If System.IO.File.Exists(path1 & "\eTDS2012.exe.config") Then

                Dim text As String = System.IO.File.ReadAllText(path1 & "\eTDS2012.exe.config")
                Dim doc = New XmlDocument()
                doc.LoadXml(text)
                Dim nodeList As XmlNodeList = doc.GetElementsByTagName("connectionStrings")
                connectString = (nodeList.Item(0).FirstChild.Attributes.Item(1).InnerText)
                connectString = DecryptString(connectString).Trim()
            Else
                End
            End If


            Dim connection As OleDbConnection = New OleDbConnection(connectString)
            command = New OleDbCommand("select max(LiveUpdateNo) from etdsLiveUpdate", connection)
            connection.Open()

            ' With Option Strict Off the scalar is stored as a String, so the folder test below
            ' compares text.
            lastUpdateNo = command.ExecuteScalar
            connection.Close()
            ' Folders are applied in name (version) order, since the listing's own order is not defined.
            For Each folder As String In My.Computer.FileSystem.GetDirectories(GlobalSourcePath).OrderBy(Function(f) f, StringComparer.Ordinal)
                fpath = folder
                configFile = fpath & "\eTDSLiveUpdate.xml"
                Dim folderInfo As New IO.DirectoryInfo(folder)
                ' Folder names are compared with the last recorded number as text, character by
                ' character. Only folders that sort below it are skipped, so with 2601 recorded,
                ' folder 2600 is skipped while 2601 and 2602 are applied again or for the first
                ' time.
                If lastUpdateNo > folderInfo.Name Then
                    Continue For
                End If

                ' Load replaces the document's whole content, so each folder's entries are read
                ' from its own file only.
                xmldoc.Load(configFile)
                Dim nodeList As XmlNodeList = xmldoc.SelectNodes("BaseVersion/ProductName/VersionNumber/PerformAction/MakeDirectory/MDir")
                For Each node As XmlNode In nodeList
                    ' The path is the drive part of fpath, up to and including the colon, plus
                    ' DirectoryPath. For example, fpath D:\Src\2602 with \App\Reports gives
                    ' D:\App\Reports.
                    If Not Directory.Exists(Mid(fpath, 1, InStr(fpath, ":", CompareMethod.Text)) & node.Attributes("DirectoryPath").Value) Then
                        Directory.CreateDirectory(Mid(fpath, 1, InStr(fpath, ":", CompareMethod.Text)) & node.Attributes("DirectoryPath").Value)
                    End If
                Next
                Dim exeNodes As XmlNodeList = xmldoc.SelectNodes("BaseVersion/ProductName/VersionNumber/PerformAction/ExeFile/Exe")

                For Each node As XmlNode In exeNodes
                    If ProgressBar1.Value < ProgressBar1.Maximum Then
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        ProgressBar1.Refresh()
                    Else
                        ProgressBar1.Value = 1
                        ProgressBar1.Refresh()
                    End If
                    ' Entries with an empty SourceDirectory are skipped, though they still move
                    ' the progress bar.
                    If node.Attributes("SourceDirectory").Value <> "" Then
                        s = node.Attributes("SourceDirectory").Value
                        s = My.Application.Info.DirectoryPath & s
                        Dim sList(), dataSVersion As String
                        ' If there are several VersionNumber nodes, the loop keeps the ID of the
                        ' last one.
                        Dim versionNodes As XmlNodeList = xmldoc.SelectNodes("BaseVersion/ProductName/VersionNumber")
                        dataSVersion = ""
                        For Each node1 As XmlNode In versionNodes
                            dataSVersion = node1.Attributes("ID").Value
                        Next
                        ' The text after the first ID followed by a backslash becomes the relative
                        ' target. For example, ...\Downloads\2602\bin\a.exe with ID 2602 gives
                        ' bin\a.exe. If the ID does not appear in the path, sList has only one
                        ' element and reading sList(1) throws into the outer Catch.
                        sList = Split(s, dataSVersion & "\")
                        WriteDataToFile("4 Source=" & s & " Dest=" & GlobalDestinationPath & "\" & sList(1) & "")

                        If Not System.IO.File.Exists(GlobalDestinationPath & "\" & sList(1)) Then
                            Try
                                ' A copy failure ends the run in the outer Catch, before the update
                                ' is recorded in the database below.
                                File.Copy(s, GlobalDestinationPath & "\" & sList(1), True)
                            Catch ex As Exception
                                Throw
                            End Try
                        Else
                            ' An existing target is set to Normal attributes and deleted before
                            ' the copy; if any of that fails, one more overwrite copy is tried,
                            ' and a second failure ends the run.
                            Try
                                Dim destinationFile As FileInfo = New FileInfo(GlobalDestinationPath & "\" & sList(1))
                                destinationFile.Attributes = FileAttributes.Normal
                                File.Delete(GlobalDestinationPath & "\" & sList(1))
                                File.Copy(s, GlobalDestinationPath & "\" & sList(1), True)
                            Catch ex As Exception
                                Try
                                    File.Copy(s, GlobalDestinationPath & "\" & sList(1), True)
                                Catch ex1 As Exception
                                    Throw
                                End Try

                            End Try
                        End If
                        If node.Attributes("Type").Value = "LiveUpdate" Then

                            If parameterstring = "" Then
                                MsgBox("Service Pack needs to restart. Run Service Pack again to verify if all updates have been applied.", MsgBoxStyle.Information)
                            End If

                        End If
                        ' Cuts fpath just after Downloads, since InStr gives the start of the word
                        ' and its 9 letters end 8 places later. For example, C:\X\Downloads\2602
                        ' becomes C:\X\Downloads. fpath is not read again before the next folder
                        ' resets it.
                        fpath = Mid(fpath, 1, InStr(fpath, "Downloads") + 8)
                    End If

                Next

                Dim fileNodes As XmlNodeList = xmldoc.SelectNodes("BaseVersion/ProductName/VersionNumber/PerformAction/File/FileSpecifications")
                For Each node As XmlNode In fileNodes

                    If ProgressBar1.Value < ProgressBar1.Maximum Then
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        ProgressBar1.Refresh()
                    Else
                        ProgressBar1.Value = 1
                        ProgressBar1.Refresh()
                    End If
                    ' Both source and destination must be non-empty; DestinationDirectory holds a
                    ' full file path below GlobalDestinationPath, and its parent folder is created
                    ' if needed.
                    If node.Attributes("SourceDirectory").Value <> "" And node.Attributes("DestinationDirectory").Value <> "" Then
                        s = node.Attributes("SourceDirectory").Value
                        s = My.Application.Info.DirectoryPath & s
                        dpath = node.Attributes("DestinationDirectory").Value
                        dpath = GlobalDestinationPath & dpath
                        If Not Directory.Exists(System.IO.Path.GetDirectoryName(dpath)) Then
                            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(dpath))
                        End If
                        ' Before the new file is copied over, the current destination file is
                        ' copied to the OldFileName path. This has to come first, because the copy
                        ' below overwrites the destination. Failures here, including a destination
                        ' that does not exist yet, are ignored after one retry.
                        If node.Attributes("OldFileName").Value <> "" Then
                            Try
                                If System.IO.File.Exists(GlobalDestinationPath & node.Attributes("OldFileName").Value) Then
                                    Dim fsl As FileInfo = New FileInfo(GlobalDestinationPath & node.Attributes("OldFileName").Value)
                                    fsl.Attributes = FileAttributes.Normal
                                    File.Delete(GlobalDestinationPath & node.Attributes("OldFileName").Value)
                                End If
                                File.Copy(dpath, GlobalDestinationPath & node.Attributes("OldFileName").Value, True)
                            Catch ex As Exception
                                Try
                                    File.Copy(dpath, GlobalDestinationPath & node.Attributes("OldFileName").Value, True)
                                Catch ex1 As Exception

                                End Try
                            End Try
                        End If
                        ' Same replacement rule as for the exe entries: a missing target is copied
                        ' directly; an existing one is cleared, deleted and copied, with one retry
                        ' before the error is passed up.
                        If Not System.IO.File.Exists(dpath) Then
                            Try
                                File.Copy(s, dpath, True)
                            Catch ex As Exception
                                Throw
                            End Try

                        Else
                            Try
                                WriteDataToFile("4 Source=" & s & " Dest=" & dpath)
                                Dim fsl As FileInfo = New FileInfo(dpath)
                                fsl.Attributes = FileAttributes.Normal
                                File.Delete(dpath)
                                File.Copy(s, dpath, True)
                            Catch ex As Exception
                                Try
                                    File.Copy(s, dpath, True)
                                Catch ex1 As Exception
                                    Throw
                                End Try
                            End Try
                        End If

                    End If
                Next

                Dim ConnectionObj As New OleDbConnection

                Dim OleDbCmd As OleDbCommand

                ' Runs once per folder, after all of that folder's files are copied. A database
                ' error here is only reported, and the loop goes on to the next folder.
                Try
                    ConnectionObj = New OleDbConnection(connectString)
                    ConnectionObj.Open()
                    Dim versionNodes As XmlNodeList = xmldoc.SelectNodes("BaseVersion/ProductName/VersionNumber")
                    For Each node As XmlNode In versionNodes
                        ' Deleting before inserting keeps a single row per update number when a
                        ' folder is applied again.
                        OleDbCmd = New OleDbCommand("Delete from etdsLiveUpdate where LiveUpdateNo=?", ConnectionObj)
                        OleDbCmd.Parameters.AddWithValue("@LiveUpdateNo", node.Attributes("ID").Value)
                        OleDbCmd.ExecuteNonQuery()


                        OleDbCmd = New OleDbCommand("insert into etdsLiveUpdate(LiveUpdateNo,Description,DateOfLiveUpdate) values (?,?,?)", ConnectionObj)
                        OleDbCmd.Parameters.AddWithValue("@LiveUpdateNo", node.Attributes("ID").Value)
                        OleDbCmd.Parameters.AddWithValue("@Description", node.Attributes("Description").Value)
                        OleDbCmd.Parameters.AddWithValue("@DateOfLiveUpdate", node.Attributes("DateOfLiveUpdate").Value)
                        OleDbCmd.ExecuteNonQuery()
                        WriteDataToFile("QueryExecuted")
                    Next


                    ConnectionObj.Close()
                Catch ex As Exception
                    ConnectionObj.Close()
                    If parameterstring = "" Then
                        MsgBox(ex.Message, MsgBoxStyle.Information)
                    Else
                        WriteDataToFile(ex.Message)
                    End If
                End Try
            Next
            ' Reached only when every folder was processed without an error reaching the outer
            ' Catch.
            ProgressBar1.Value = ProgressBar1.Maximum
            If parameterstring = "" Then
                MessageBox.Show("Updated successfully. Application will start automatically.")
            End If
            Dim loc As String
            loc = FullPath
            ' Lower-cases the whole path and replaces one name fragment with the other; the new
            ' program is started only when that file exists and parameterstring is empty, and End
            ' follows in both cases.
            loc = loc.ToLower().Replace("etds2012", "etds2021")
            If System.IO.File.Exists(loc) Then
                If parameterstring = "" Then
                    Process.Start(loc)
                End If
            End If

            End

        Catch ex As Exception
            ' Copy failures land here after the files already copied and the rows of earlier
            ' folders are committed; the form stays at step 3 with Next and Back disabled, so
            ' Cancel is the only way out.
            If parameterstring = "" Then
                MsgBox(ex.Message, MsgBoxStyle.Information)
            Else
                WriteDataToFile(ex.Message)
            End If

        End Try
    End Sub

End Class
