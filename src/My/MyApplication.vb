' Sets up the application model: one running instance, visual styles, no saving of settings on
' exit, shutdown when the main form closes, and a dialog for unhandled exceptions. When the
' program is started again, the new command line goes to the running instance, which opens each
' matching file as results.
Namespace My
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            ' A second launch does not start another copy; its arguments reach
            ' OnStartupNextInstance in this instance instead.
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf NativeMethods.UnhandledExceptionHandler
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = My.Forms.MainForm
        End Sub

        Protected Overrides Sub OnStartupNextInstance(ByVal eventArgs As Global.Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs)
            If eventArgs.CommandLine.Count > 0 Then
                For Each fileName As String In eventArgs.CommandLine
                    Try
                        ' Matches on the last three characters, lowercased. A name under three
                        ' characters makes Substring throw, and the empty Catch then skips that file
                        ' alone.
                        If fileName.Substring(fileName.Length - 3, 3).ToLower() = StringLookup.GetString(-2120330502) Then
                            My.Forms.MainForm.ShowResults(fileName)
                            ' Advances one tab; on the last tab SelectTab throws, and the empty
                            ' Catch swallows it.
                            My.Forms.MainForm.tabControl.SelectTab(My.Forms.MainForm.tabControl.SelectedIndex + 1)
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If
            MyBase.OnStartupNextInstance(eventArgs)
        End Sub

    End Class
End Namespace
