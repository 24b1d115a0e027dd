Public Class FirstWindowTests
    <Fact>
    Public Sub FindsTheInstallFromTheUninstallKey()
        Using m As New Machine()
            m.Run("frmMain.Text1?,quit")
            Assert.Contains("frmMain.Text1=Enabled The current version of Valrelix's eTDS Returns Found in = " & m.Install & "\bin\Debug\eTDS2012.exe", m.Output)
        End Using
    End Sub
End Class
