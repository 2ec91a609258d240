Public Class StartTests

    <Fact>
    Sub J1_StartShowsMainWindowAndStoresTrialExpiry()
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            Assert.StartsWith("Quick.SVG 2005", f.Text)
            Assert.EndsWith(" Demo", f.Text)
            Assert.True(f.DocumentContainer1.Documents.Contains(f.DockControl1))
            Assert.True(f.DocumentContainer1.Documents.Contains(f.DockControl2))
            Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VELVEMEX\App")
            Assert.NotNull(key)
            Dim v As Byte() = key.GetValue("ValueAdded")
            Assert.Equal(4, v.Length)
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
