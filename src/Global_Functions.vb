''' <summary>
''' The values that frmMain and Frm_LiveUpdate share, the silent run's log and the decryption of
''' the main application's connection string.
''' </summary>
Module Global_Functions
    Public FullPath As String
    Public ProductName1 As String
    Public EXEName As String
    Public NewExeName As String
    ''' <summary>The first command-line argument. Empty means an interactive run.</summary>
    Public parameterstring As String = ""
    Public GlobalVersionType As Integer
    Public GlobalDataBasePath As String
    Public GlobalDestinationPath As String
    Public GlobalSourcePath As String
    ''' <summary>Set when the wizard cannot open the main application's database.</summary>
    Public ApplicationNotFound As Boolean

    ''' <summary>The key under which the main application encrypts its connection string.</summary>
    Friend Const CipherKey As String = "Valrelix eTDS Returns 2012"

    ''' <summary>
    ''' Appends the text as one line to eTDSServicePack.log beside the exe.
    ''' </summary>
    Public Sub WriteDataToFile(ByVal text As String)
        System.IO.File.AppendAllText(My.Application.Info.DirectoryPath & "\eTDSServicePack.log", text & vbCrLf)
    End Sub

    ''' <summary>
    ''' Returns the plain text of a Base64 string encrypted with TripleDES under CipherKey.
    ''' </summary>
    Public Function DecryptString(ByVal text As String) As String
        Dim data() As Byte = Convert.FromBase64String(text)
        Using des As New System.Security.Cryptography.TripleDESCryptoServiceProvider
            des.Key = New System.Security.Cryptography.MD5CryptoServiceProvider().ComputeHash(System.Text.Encoding.UTF8.GetBytes(CipherKey))
            des.Mode = System.Security.Cryptography.CipherMode.ECB
            Return System.Text.Encoding.UTF8.GetString(des.CreateDecryptor().TransformFinalBlock(data, 0, data.Length))
        End Using
    End Function
End Module
