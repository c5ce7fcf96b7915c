''' <summary>
''' Lists running processes that have a main window title, each with its file icon, before the
''' benchmarks start. showProcs builds the list and records the process count, and RefreshTimer
''' rebuilds the list whenever that count changes. If no windowed process is left, the form hides
''' and asks whether to run the benchmarks. Connect starts them directly, and Cancel only hides the
''' form.
''' </summary>
Public Class frmTest
    ''' <summary>
    ''' Counts every process from the last scan, including ones without windows, so a process
    ''' starting or exiting anywhere triggers a rebuild.
    ''' </summary>
    Dim procCount As Integer
    Public runGfx As Boolean = True

    Sub BtnStopClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        BenchmarkRunner.CancelBenchmarks()
    End Sub
    Sub TmrMainTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMain.Tick
        ' One-shot: tmrMain fires once after the interval the test sets, then disables itself.
        BenchmarkRunner.TestCompleted = True
        tmrMain.Enabled = False
    End Sub
    Sub TmrProgTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrProg.Tick
        ' Advances by one per tick and stops once it reaches 100.
        If progress.Value <> 100 Then progress.Value += 1
    End Sub
    Public Sub showProcs(ByVal firstTime As Boolean)
        ProcessList.Items.Clear()
        IconImages.Images.Clear()
        pnlClose.Visible = True

        Dim hIcon As IntPtr
        Dim procs() As Process = Process.GetProcesses
        procCount = procs.Length
        For i As Integer = 0 To procCount - 1
            If procs(i).MainWindowTitle <> Nothing And procs(i).MainWindowTitle <> "" Then
                ' Any failure while reading the module or icon skips that process entirely, so it
                ' gets neither an image nor a list entry.
                Try
                    hIcon = NativeMethods.ExtractIcon(System.IntPtr.Zero, procs(i).MainModule.FileName, 0)
                    Dim ico As Icon = Icon.FromHandle(hIcon)

                    IconImages.Images.Add(ico)
                    ' The list keeps its own copy, so each extracted handle is released here.
                    NativeMethods.DestroyIcon(hIcon)
                    ProcessList.Items.Add(procs(i).MainWindowTitle)
                Catch
                End Try
            End If
        Next
        ' Icons and titles are added in pairs, so item i lines up with image i.
        For i As Integer = 0 To ProcessList.Items.Count - 1
            ProcessList.Items.Item(i).ImageIndex = i
        Next
        If ProcessList.Items.Count = 0 Then
            Me.Hide()
            RefreshTimer.Enabled = False
            Dim result As System.Windows.Forms.DialogResult
            result = MessageBox.Show("procCheck", AppInfo.CheckCaption(), _
                                       MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
            If result = DialogResult.OK Then BenchmarkRunner.RunBenchmarks(runGfx) Else Exit Sub
        Else
            RefreshTimer.Enabled = True
            ' firstTime is passed ByVal, so this reset stays local; refresh calls pass False so
            ' the dialog is not reopened.
            If firstTime = True Then
                firstTime = False
                Me.ShowDialog()
            End If
        End If
    End Sub
    Public Sub showProg()
        RefreshTimer.Enabled = False
        pnlClose.Visible = False
    End Sub

    Private Sub ConnectButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectButton.Click
        Me.Hide()
        RefreshTimer.Enabled = False
        BenchmarkRunner.RunBenchmarks(runGfx)
    End Sub
    Private Sub CancelButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        RefreshTimer.Enabled = False
        Me.Hide()
    End Sub
    Private Sub refreshTime(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
        Dim procs() As Process = Process.GetProcesses
        ' Only the count is compared, so one process exiting while another starts leaves the list
        ' unchanged.
        If procs.Length <> procCount Then showProcs(False)
    End Sub
End Class
