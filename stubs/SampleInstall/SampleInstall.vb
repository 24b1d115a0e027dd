' Stand-in for the main application's installer: makes a sample install of it in the folder that
' the one argument names. It writes bin\Debug\eTDS2012.exe.config with the encrypted connection
' string, the database bin\Debug\ValrelixeData\eTDS2012.mdb (SQLite, for stubs\OleDb.vb) with
' base version 2600 and one installed update, a file that the sample service pack replaces, and
' the uninstall key's InstallLocation in HKLM.
Module SampleInstall
    Sub Main(ByVal args() As String)
        Dim folder As String = Path.GetFullPath(args(0))
        Dim dataFolder As String = Path.Combine(folder, "bin", "Debug", "ValrelixeData")
        Directory.CreateDirectory(dataFolder)
        File.Delete(Path.Combine(dataFolder, "eTDS2012.mdb"))
        Using conn As New SqliteConnection("Data Source=" & Path.Combine(dataFolder, "eTDS2012.mdb"))
            conn.Open()
            Dim cmd As New SqliteCommand("CREATE TABLE BaseVersion(CurVer INTEGER); " &
                "CREATE TABLE etdsLiveUpdate(LiveUpdateNo INTEGER, Description TEXT, DateOfLiveUpdate TEXT); " &
                "INSERT INTO BaseVersion(CurVer) VALUES (@CurVer); " &
                "INSERT INTO etdsLiveUpdate(LiveUpdateNo, Description, DateOfLiveUpdate) VALUES (@CurVer, @Description, @DateOfLiveUpdate)", conn)
            cmd.Parameters.AddWithValue("@CurVer", 2600)
            cmd.Parameters.AddWithValue("@Description", "eTDS Returns 2025")
            cmd.Parameters.AddWithValue("@DateOfLiveUpdate", "01/04/2025")
            cmd.ExecuteNonQuery()
        End Using
        File.WriteAllText(Path.Combine(folder, "bin", "Debug", "eTDSHelp.txt"), "eTDS Returns 2025 help")

        Dim connectString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & folder & "\bin\Debug\ValrelixeData\eTDS2012.mdb"
        File.WriteAllText(Path.Combine(folder, "bin", "Debug", "eTDS2012.exe.config"),
            "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & "<configuration>" & vbCrLf & "  <connectionStrings>" & vbCrLf &
            "    <add name=""eTDS2012.My.MySettings.ConnectionString"" connectionString=""" & EncryptString(connectString) &
            """ providerName=""System.Data.OleDb"" />" & vbCrLf & "  </connectionStrings>" & vbCrLf & "</configuration>" & vbCrLf)

        Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{08AAA9D4-1C22-4D62-BAC7-F53A587DD8A5}").SetValue("InstallLocation", folder & "\")
    End Sub

    ''' <summary>Encrypts as the main application does, for DecryptString to read.</summary>
    Function EncryptString(ByVal text As String) As String
        Dim data() As Byte = System.Text.Encoding.UTF8.GetBytes(text)
        Using des As New System.Security.Cryptography.TripleDESCryptoServiceProvider
            des.Key = New System.Security.Cryptography.MD5CryptoServiceProvider().ComputeHash(System.Text.Encoding.UTF8.GetBytes(CipherKey))
            des.Mode = System.Security.Cryptography.CipherMode.ECB
            Return Convert.ToBase64String(des.CreateEncryptor().TransformFinalBlock(data, 0, data.Length))
        End Using
    End Function
End Module
