''' <summary>
''' Shows the main form on the test thread and checks that its version summary holds the processor
''' text, which must not be empty.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainFormShowsTheProcessorInItsSummary()
        Ui.Run(Sub()
                   Dim form As MainForm = Main
                   form.Show()
                   ' Processes pending window messages so the shown form settles before its
                   ' summary text is read.
                   Application.DoEvents()
                   Assert.Contains(BuildInfo.g_Processor, form.txtVersion.Text)
                   Assert.NotEmpty(BuildInfo.g_Processor)
               End Sub)
    End Sub
End Class
