' J2-J4: login form load, login, licence question, main form.
Public Class LoginTests

    <Fact>
    Public Sub RightPasswordOpensMainFormAsDemoAfterUpdateCheck()
        ProgramHarness.ClearMessages()
        ProgramHarness.FreshDatabase()
        ProgramHarness.InstallErp()
        Using http As New LocalHttpServer
            http.Add("/Dateien/V5/Minodor/Minodor.php", "Kein Update vorhanden")
            ProgramHarness.Login("geheim")
            Assert.Contains("/Dateien/V5/Minodor/Minodor.php?prgversion=4509", http.Requests)
        End Using
        Dim main = ProgramHarness.OpenForm(Of Minodor.FrmHauptform)()
        Assert.NotNull(main)
        Assert.Contains("Ungültige Lizenz", ProgramHarness.MessagesText())
        Assert.Equal("Keine Lizenz gefunden - DEMOVERSION", ProgramHarness.OnUi(Function() main.lblToolStripStatusLizenzende.Text))
        Assert.NotNull(Minodor.mdlBPKonstVorgangArchiv.BPVorgangArchiv)
    End Sub
End Class
