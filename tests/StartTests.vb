''' <summary>
''' Checks the trial handling at start, which rests on a four-byte registry value under the current
''' user that holds the expiry date. Each test saves the value first, then deletes it or overwrites
''' it, and starts the form through TestHost. The finally block puts the earlier value back, or
''' deletes the value if there was none. With no value, the start writes a new expiry. With a past
''' expiry, the start asks its question, opens the survey address through the FakeOpener and closes
''' the window.
''' </summary>
Public Class StartTests

    <Fact>
    Sub J1_StartShowsMainWindowAndStoresTrialExpiry()
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\VELVEMEX\App")
        Dim before As Object = key.GetValue("ValueAdded")
        key.DeleteValue("ValueAdded", False)
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            Assert.StartsWith("Quick.SVG 2005", f.Text)
            Assert.EndsWith(" Demo", f.Text)
            Assert.True(f.DocumentContainer1.Documents.Contains(f.DockControl1))
            Assert.True(f.DocumentContainer1.Documents.Contains(f.DockControl2))
            ' The first start stores today plus 30 days: day, month, year low byte, year high byte.
            Dim expiry As Date = Date.Today.AddDays(30)
            Dim stored As Byte() = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VELVEMEX\App").GetValue("ValueAdded")
            ' The year is split into two bytes. For a year of 1000, the low byte is 1000 And 255 =
            ' 232 and the high byte is 1000 >> 8 = 3, since 3 × 256 + 232 = 1000.
            Assert.Equal(New Byte() {expiry.Day, expiry.Month, expiry.Year And 255, expiry.Year >> 8}, stored)
        Finally
            f.Dispose()
            If before Is Nothing Then key.DeleteValue("ValueAdded", False) Else key.SetValue("ValueAdded", before)
            key.Close()
        End Try
    End Sub

    <Fact>
    Sub J1_ExpiredTrialShowsDemoExpiredAndExits()
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\VELVEMEX\App")
        Dim before As Object = key.GetValue("ValueAdded")
        Using opener As New UiHelp.FakeOpener()
            Try
                ' Expired on 1 January 2000: day, month, year low byte, year high byte.
                key.SetValue("ValueAdded", New Byte() {1, 1, 2000 And 255, 2000 >> 8})
                TestHost.Dialogs.Clear()
                Dim f As VBCGM.Form1 = TestHost.StartForm1()
                Assert.Contains("Demo - Expired: Yes No", TestHost.Dialogs)
                ' Not answered Yes: the survey address is opened and the program exits.
                Assert.Equal(System.Configuration.ConfigurationManager.AppSettings("SurveyUrl"), opener.NextLine())
                ' The window closes only through the message loop, so the loop is pumped for up to
                ' 5 seconds.
                Assert.True(TestHost.PumpUntil(Function() f.IsDisposed, 5), "the window stayed open")
            Finally
                If before Is Nothing Then key.DeleteValue("ValueAdded", False) Else key.SetValue("ValueAdded", before)
                key.Close()
            End Try
        End Using
    End Sub
End Class
