''' <summary>
''' Checks that the main form, once shown, fills both register lists with 8000 rows each, shows both
''' servers as offline, and names its tabs Serial and TCP/IP.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub ProgramStartShowsBothRegisterListsOffline()
        Ui.Run(Sub()
                   Dim form = Ui.Shown()
                   Assert.Equal(8000, form.serialRegLv.Items.Count)
                   Assert.Equal(8000, form.networkRegLv.Items.Count)
                   ' Row 7999 is the last of 8000 rows, and RowText joins its second and third
                   ' columns with "|".
                   Assert.Equal("00000000 00000000|0", Ui.RowText(form.serialRegLv, 7999))
                   ' The status labels may be set after loading, so WaitFor pumps messages for up
                   ' to five seconds.
                   Assert.True(Ui.WaitFor(Function() form.serServerStatusLab.Text = "Offline" AndAlso form.netServerStatusLab.Text = "Offline"))
                   Assert.Equal({"Serial", "TCP/IP"}, {form.serialTab.Text, form.networkTab.Text})
               End Sub)
    End Sub

End Class
