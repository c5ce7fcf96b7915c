''' <summary>
''' Opens the About box through the main form's menu handler, with Ui.Answering giving OK. It then
''' checks that the box is hidden again, that the main form is enabled, and that lblVersion reads
''' "Version " followed by the assembly's informational version.
''' </summary>
Public Class AboutTests
    <Fact>
    Public Sub AboutBoxShowsTheVersionAndOkClosesIt()
        Ui.Run(Sub()
                   Ui.Answering(Sub() Main.AboutNovaBenchToolStripMenuItemClick(Nothing, EventArgs.Empty), DialogResult.OK)
                   Dim about As frmAbout = novabench3.My.Forms.frmAbout
                   Assert.False(about.Visible)
                   Assert.True(Main.Enabled)
                   Dim version As String = GetType(frmAbout).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyInformationalVersionAttribute), False)(0).InformationalVersion
                   Assert.Equal("Version " & version, about.Controls("lblVersion").Text)
               End Sub)
    End Sub
End Class
