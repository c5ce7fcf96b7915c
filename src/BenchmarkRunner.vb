''' <summary>
''' Runs a fixed sequence of benchmark tests on the UI thread, keeps each run's raw results in
''' parallel arrays indexed by RunIndex, and turns them into component and total scores.
''' RunBenchmarks grows every array to the new RunIndex and calls BeginTest. It then runs the
''' integer, float, hash, RAM, optional graphics and disk tests in order, each only while
''' IsCancelled is False, and finishes with EndTest. Each test method starts a background worker,
''' pumps messages until the shared ProgressOutput string holds a marker, and parses its result from
''' that text. fullRun is set only by RunBenchmarks and cleared by EndTest, and it decides whether
''' codes and report titles are recorded.
''' </summary>
Module BenchmarkRunner
    ''' <summary>
    ''' Slot of the current run in every per-run array. It starts at 0, so the first RunBenchmarks
    ''' call writes slot 1. CancelBenchmarks steps it back so the next run reuses the slot.
    ''' </summary>
    Public RunIndex As Integer
    ''' <summary>
    ''' The graphics wait loop ends only once this is True. Nothing in this module sets it True.
    ''' </summary>
    Public TestCompleted As Boolean
    Public IsQuickMode As Boolean
    ''' <summary>
    ''' Workers write their output here. Each test method clears it before starting its worker, then
    ''' polls it for the end marker.
    ''' </summary>
    Public ProgressOutput As String
    Public ProgressStep As Integer
    ''' <summary>
    ''' Set by CancelBenchmarks. RunBenchmarks checks it before each test and before scoring, so a
    ''' cancel skips the remaining tests and all scoring.
    ''' </summary>
    Public IsCancelled As Boolean
    Public ReportTitle As String
    ''' <summary>
    ''' Per-run arrays with one slot per run at index RunIndex. RunBenchmarks resizes them all
    ''' together with ReDim Preserve so earlier runs keep their values.
    ''' </summary>
    Public CpuIntegerTicks(1) As Long
    ''' <summary>
    ''' Six-character codes cut from ProgressOutput, stored only while fullRun is True.
    ''' </summary>
    Public CpuIntegerCodes(1) As String
    Public CpuFloatTicks(1) As Long
    Public CpuFloatCodes(1) As String
    Public HashTicks(1) As Long
    Public HashCodes(1) As String
    Public GraphicsFps(1) As Integer
    Public RamTransferTicks(1) As Single
    Public RamTransferCodes(1) As String
    Public DiskTicks(1) As Single
    Public DiskCodes(1) As String
    Public TotalScore(1) As Single
    Public ReportTitles(1) As String
    Public ProcessorCounts(1) As Integer
    Public CpuScore(1) As Single
    Public GraphicsScore(1) As Single
    Public DiskScore(1) As Single
    Public MemoryScore(1) As Single
    Public OsNames(1) As String
    Public RunDates(1) As String
    Public RamSizes(1) As Integer
    Public ProcessorNames(1) As String
    Public ClockSpeeds(1) As Integer
    Public BiosNames(1) As String
    Public FreeDiskSpaces(1) As Integer
    ''' <summary>
    ''' True from the start of RunBenchmarks until EndTest. When False, the tests show a different
    ''' progress label and record no codes or report title.
    ''' </summary>
    Private fullRun As Boolean = False
    ''' <summary>
    ''' A single progress window created with the module and reused by every test. It is only shown
    ''' and hidden, never replaced.
    ''' </summary>
    Private frmTest As New novabench3.frmTest
    ''' <summary>True while BeginTest has turned desktop composition off, so EndTest turns it back on.</summary>
    Private compositionTurnedOff As Boolean = False

    ''' <summary>
    ''' _3D chooses whether the graphics test runs. Without it GraphicsFps is 0, and 0.19 × 0^1.09
    ''' makes GraphicsScore 0.
    ''' </summary>
    Public Sub RunBenchmarks(ByVal _3D As Boolean)
        ' Incremented first so that every ReDim below makes room for the new run's slot. A new
        ' slot starts at 0 or Nothing.
        RunIndex += 1
        fullRun = True

        ReDim Preserve CpuIntegerTicks(RunIndex)
        ReDim Preserve CpuIntegerCodes(RunIndex)

        ReDim Preserve CpuFloatTicks(RunIndex)
        ReDim Preserve CpuFloatCodes(RunIndex)

        ReDim Preserve HashTicks(RunIndex)
        ReDim Preserve HashCodes(RunIndex)

        ReDim Preserve RamTransferTicks(RunIndex)
        ReDim Preserve RamTransferCodes(RunIndex)

        ReDim Preserve GraphicsFps(RunIndex)
        ReDim Preserve DiskTicks(RunIndex)
        ReDim Preserve DiskCodes(RunIndex)
        ReDim Preserve TotalScore(RunIndex)
        ReDim Preserve ReportTitles(RunIndex)
        ReDim Preserve ProcessorCounts(RunIndex)
        ReDim Preserve CpuScore(RunIndex)
        ReDim Preserve GraphicsScore(RunIndex)
        ReDim Preserve DiskScore(RunIndex)
        ReDim Preserve MemoryScore(RunIndex)
        ReDim Preserve OsNames(RunIndex)
        ReDim Preserve RamSizes(RunIndex)
        ReDim Preserve ProcessorNames(RunIndex)
        ReDim Preserve ClockSpeeds(RunIndex)
        ReDim Preserve RunDates(RunIndex)
        ReDim Preserve BiosNames(RunIndex)
        ReDim Preserve FreeDiskSpaces(RunIndex)

        ' Cleared so that a cancel from an earlier run cannot skip this run's tests.
        IsCancelled = False
        NativeMethods.DiskTestPath = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120331724)
        ProcessorCounts(RunIndex) = Environment.ProcessorCount
        ' BeginTest reads fullRun, so fullRun must be set before this call.
        BeginTest()

        ' A test skipped by a cancel leaves its slot at the default 0.
        If Not IsCancelled Then CpuIntegerTicks(RunIndex) = RunMathTest()
        If Not IsCancelled Then CpuFloatTicks(RunIndex) = RunFloatTest()
        If Not IsCancelled Then HashTicks(RunIndex) = RunHashTest()

        If Not IsCancelled Then RamTransferTicks(RunIndex) = RunRamTransferTest()

        ' Renders 600 high by 800 wide, windowed, with 4 samples and singleTest off.
        If Not IsCancelled And _3D Then GraphicsFps(RunIndex) = RunGraphicsTest(600, 800, False, 4, False)
        If Not IsCancelled And Not _3D Then GraphicsFps(RunIndex) = 0

        If Not IsCancelled Then DiskTicks(RunIndex) = RunDiskTest()

        ' Runs whether or not the run was cancelled, so the cursor, controls and composition state
        ' are always restored.
        EndTest()

        If Not IsCancelled Then
            ' The cube root of 1.25 × integer × float × 1.66 × hash, divided by 100000. The
            ' leading Double factor makes the product Double, so the Long results cannot overflow
            ' it. Example: with all three results at 1e8, the product is 2.075e24. Its cube root
            ' is about 1.2755e8, which gives a CPU score of about 1275.5, rounded to 1276.
            Dim a1 As Double = System.Math.Round(System.Math.Pow((1.25 * CpuIntegerTicks(RunIndex) * CpuFloatTicks(RunIndex) * (1.66 * HashTicks(RunIndex))), 1.0 / 3.0), 0)
            CpuScore(RunIndex) = System.Math.Round(a1 / 100000, 0)

            ' Example: 100 fps gives 100^1.09 ≈ 151.4, and 0.19 × 151.4 ≈ 28.8, rounded to 29.
            GraphicsScore(RunIndex) = System.Math.Round(0.19 * System.Math.Pow(GraphicsFps(RunIndex), 1.09), 0)

            ' Square root of (getHDDSize of the system drive root ÷ 1024 × 0.3 × disk result ×
            ' 0.1). The root is the first three characters of the system directory. Example: a
            ' size of 102400 and a disk result of 100 give 100 × 0.3 × 10 = 300, whose root 17.3
            ' rounds to 17.
            DiskScore(RunIndex) = System.Math.Round(System.Math.Pow(NativeMethods.getHDDSize(Left(Environment.SystemDirectory, 3)) / 1024 * 0.3 * (DiskTicks(RunIndex) * 0.1), 0.5), 0)

            ' Log is the natural logarithm of the RAM size in MB that MainFormLoad keeps. Below the
            ' threshold, 1000 MB and a RAM transfer result of 4000 give -103 + 25 × 6.908 + 20 ≈ 89.7,
            ' rounded to 90.
            If BuildInfo.RamSize < 2500 Then
                MemoryScore(RunIndex) = System.Math.Round(-103.0 + 25.0 * System.Math.Log(BuildInfo.RamSize) + RamTransferTicks(RunIndex) / 200, 0)
            Else
                ' Above the threshold, 3000 MB and a RAM transfer result of 4000 give -405 + 60 ×
                ' 8.006 + 20 ≈ 95.4, rounded to 95.
                MemoryScore(RunIndex) = System.Math.Round(-405.0 + 60.0 * System.Math.Log(BuildInfo.RamSize) + RamTransferTicks(RunIndex) / 200, 0)
            End If

            ' The total is the plain sum of the four rounded component scores. A cancelled run
            ' never reaches this point, so its total stays 0.
            TotalScore(RunIndex) = CpuScore(RunIndex) + GraphicsScore(RunIndex) + DiskScore(RunIndex) + MemoryScore(RunIndex)
            My.Forms.MainForm.ShowResults(StringLookup.GetString(-2120335052))
        End If
    End Sub
    ''' <summary>
    ''' Flags the cancel, restores the UI through EndTest, and steps RunIndex back so the cancelled
    ''' run's slot is reused by the next run.
    ''' </summary>
    Public Sub CancelBenchmarks()
        IsCancelled = True
        EndTest()
        RunIndex -= 1
        MessageBox.Show(StringLookup.GetString(-2120322247))
    End Sub
    ''' <summary>
    ''' Prepares the machine and UI for testing. It turns desktop composition off when it is on, and
    ''' from minor version 1 it sets the main window's taskbar button to indeterminate progress. It
    ''' then records the hardware id, sets wait cursors, disables the main form's controls and shows
    ''' the progress window.
    ''' </summary>
    Public Sub BeginTest()
        If Environment.OSVersion.Version.Major >= 6 AndAlso NativeMethods.IsCompositionEnabled() Then
            Try
                DesktopCompositor.DwmEnableComposition(False)
            Catch
            End Try
            ' Set even when the call throws, so EndTest will still try to turn composition back
            ' on.
            compositionTurnedOff = True
            If Environment.OSVersion.Version.Minor >= 1 Then
                Dim BenchTB As New TaskbarLib.TaskbarList
                BenchTB.HrInit()
                BenchTB.SetProgressState(My.Forms.MainForm.Handle.ToInt32, TaskbarLib.TBPFLAG.TBPF_INDETERMINATE)
            End If
        End If

        ' Refreshed on every call, but copied into ReportTitles only during a full run.
        ReportTitle = HardwareId.ComputeId()

        If fullRun Then ReportTitles(RunIndex) = ReportTitle

        frmTest.Cursor = Cursors.WaitCursor
        My.Forms.MainForm.Cursor = Cursors.WaitCursor
        NativeMethods.disableControls(True, My.Forms.MainForm)
        frmTest.btnStop.Cursor = Cursors.AppStarting
        frmTest.showProg()
        frmTest.Show()
    End Sub
    ''' <summary>
    ''' Reverses BeginTest. It hides the progress window, restores the main cursor, composition and
    ''' taskbar state, clears fullRun and re-enables the main form's controls.
    ''' </summary>
    Public Sub EndTest()
        frmTest.Hide()

        My.Forms.MainForm.Cursor = Cursors.Default

        ' Turns composition back on only when BeginTest turned it off, then clears the taskbar progress.
        If Environment.OSVersion.Version.Major >= 6 AndAlso compositionTurnedOff AndAlso Not NativeMethods.IsCompositionEnabled() Then
            Try
                DesktopCompositor.DwmEnableComposition(True)
            Catch
            End Try
            If Environment.OSVersion.Version.Minor >= 1 Then
                Dim BenchTB As New TaskbarLib.TaskbarList
                BenchTB.HrInit()
                BenchTB.SetProgressState(My.Forms.MainForm.Handle.ToInt32, TaskbarLib.TBPFLAG.TBPF_NOPROGRESS)
            End If
        End If
        ' Cleared on every call, so a second EndTest does not try to restore composition again.
        compositionTurnedOff = False

        ' Any test started later outside RunBenchmarks uses the non-full label and stores no
        ' codes.
        fullRun = False

        NativeMethods.disableControls(False, My.Forms.MainForm)
    End Sub

    ''' <summary>
    ''' Centres the progress window, starts both timers and the math worker, then pumps messages
    ''' until ProgressOutput contains the result marker. It returns the parsed number multiplied by
    ''' the processor count, so a worker value of 50000 on 4 processors returns 200000.
    ''' </summary>
    Public Function RunMathTest() As Integer
        frmTest.lblCurrent.Text = StringLookup.GetString(-2120322276)

        If fullRun Then
            frmTest.lblProgress.Text = StringLookup.GetString(-2120322826)
        Else
            frmTest.lblProgress.Text = StringLookup.GetString(-2120322855)
        End If

        frmTest.progress.Value = 0
        ' Centres the window on the primary screen. Flag 1 (SWP_NOSIZE) keeps its current size, so
        ' the zero width and height are ignored.
        NativeMethods.SetWindowPos(frmTest.Handle.ToInt32, 0, (Screen.PrimaryScreen.Bounds.Width - frmTest.Width) / 2, (Screen.PrimaryScreen.Bounds.Height - frmTest.Height) / 2, 0, 0, 1)
        frmTest.tmrProg.Interval = 59
        frmTest.tmrProg.Enabled = True

        frmTest.tmrMain.Interval = 6000
        frmTest.tmrMain.Enabled = True

        TestCompleted = False
        ProgressOutput = String.Empty

        Dim x As New System.Threading.Thread(AddressOf BenchmarkWorkers.MathThread)
        x.IsBackground = True
        x.Start()

        ' The loop ends only by returning once the marker appears. DoEvents keeps the window and
        ' its timers responsive meanwhile.
        While True
            Application.DoEvents()
            If ProgressOutput.IndexOf(StringLookup.GetString(-2120322890)) > -1 Then
                frmTest.progress.Style = ProgressBarStyle.Blocks
                x.Abort()
                If fullRun Then
                    ' The code is the six characters that start four characters past the code
                    ' marker.
                    CpuIntegerCodes(RunIndex) = ProgressOutput.Substring(ProgressOutput.IndexOf(StringLookup.GetString(-2120322899)) + 4, 6)
                End If
                ' The number is the text from four characters past the result marker, minus its
                ' last 11 characters.
                Dim tempStr As String = ProgressOutput.Substring(ProgressOutput.IndexOf(StringLookup.GetString(-2120322890)) + 4)
                Return CInt(CDbl(tempStr.Substring(0, tempStr.Length - 11)) * Environment.ProcessorCount)
            End If
        End While
    End Function

    ''' <summary>
    ''' Same sequence as RunMathTest, but with the float worker, its own labels and CpuFloatCodes.
    ''' The result is also scaled by the processor count.
    ''' </summary>
    Public Function RunFloatTest() As Integer
        frmTest.lblCurrent.Text = StringLookup.GetString(-2120322912)

        If fullRun Then
            frmTest.lblProgress.Text = StringLookup.GetString(-2120322941)
        Else
            frmTest.lblProgress.Text = StringLookup.GetString(-2120322855)
        End If

        frmTest.progress.Value = 0
        NativeMethods.SetWindowPos(frmTest.Handle.ToInt32, 0, (Screen.PrimaryScreen.Bounds.Width - frmTest.Width) / 2, (Screen.PrimaryScreen.Bounds.Height - frmTest.Height) / 2, 0, 0, 1)
        frmTest.tmrProg.Interval = 59
        frmTest.tmrProg.Enabled = True

        frmTest.tmrMain.Interval = 6000
        frmTest.tmrMain.Enabled = True

        TestCompleted = False
        ProgressOutput = String.Empty

        Dim x As New System.Threading.Thread(AddressOf BenchmarkWorkers.FloatThread)
        x.IsBackground = True
        x.Start()

        While True
            Application.DoEvents()
            If ProgressOutput.IndexOf(StringLookup.GetString(-2120322890)) > -1 Then
                frmTest.progress.Style = ProgressBarStyle.Blocks
                x.Abort()
                If fullRun Then
                    CpuFloatCodes(RunIndex) = ProgressOutput.Substring(ProgressOutput.IndexOf(StringLookup.GetString(-2120322899)) + 4, 6)
                End If
                Dim tempStr As String = ProgressOutput.Substring(ProgressOutput.IndexOf(StringLookup.GetString(-2120322890)) + 4)
                Return CInt(CDbl(tempStr.Substring(0, tempStr.Length - 11)) * Environment.ProcessorCount)
            End If
        End While
    End Function

    ''' <summary>
    ''' Unlike the math and float tests, this neither resets TestCompleted nor starts tmrMain. It
    ''' returns the parsed number without scaling it by the processor count.
    ''' </summary>
    Public Function RunHashTest() As Integer
        frmTest.progress.Value = 0
        NativeMethods.SetWindowPos(frmTest.Handle.ToInt32, 0, (Screen.PrimaryScreen.Bounds.Width - frmTest.Width) / 2, (Screen.PrimaryScreen.Bounds.Height - frmTest.Height) / 2, 0, 0, 1)

        frmTest.lblCurrent.Text = StringLookup.GetString(-2120322976)

        If fullRun Then
            frmTest.lblProgress.Text = StringLookup.GetString(-2120323006)
        Else
            frmTest.lblProgress.Text = StringLookup.GetString(-2120322855)
        End If

        frmTest.tmrProg.Interval = 59
        frmTest.tmrProg.Enabled = True

        ProgressOutput = String.Empty

        Dim x As New System.Threading.Thread(AddressOf BenchmarkWorkers.HashThread)
        x.IsBackground = True
        x.Start()

        While True
            Application.DoEvents()
            If ProgressOutput.IndexOf(StringLookup.GetString(-2120322890)) > -1 Then
                frmTest.progress.Style = ProgressBarStyle.Blocks
                x.Abort()
                If fullRun Then
                    HashCodes(RunIndex) = ProgressOutput.Substring(ProgressOutput.IndexOf(StringLookup.GetString(-2120322899)) + 4, 6)
                End If
                Dim tempStr As String = ProgressOutput.Substring(ProgressOutput.IndexOf(StringLookup.GetString(-2120322890)) + 4)
                Return CInt(tempStr.Substring(0, tempStr.Length - 11))
            End If
        End While
    End Function

    ''' <summary>
    ''' Checks free space on the application's drive root, not the system drive used for DiskScore.
    ''' Below 512 it shows an error box and returns 0, which later yields a DiskScore of 0.
    ''' </summary>
    Public Function RunDiskTest() As Double
        If NativeMethods.getHDDSize(Left(AppDomain.CurrentDomain.BaseDirectory, 3)) < 512 Then
            MessageBox.Show(StringLookup.GetString(-2120323037), AppInfo.GetTitle(), MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return 0
        End If

        frmTest.progress.Value = 0
        NativeMethods.SetWindowPos(frmTest.Handle.ToInt32, 0, (Screen.PrimaryScreen.Bounds.Width - frmTest.Width) / 2, (Screen.PrimaryScreen.Bounds.Height - frmTest.Height) / 2, 0, 0, 1)

        frmTest.lblCurrent.Text = StringLookup.GetString(-2120322680)

        ' This label does not depend on fullRun.
        frmTest.lblProgress.Text = StringLookup.GetString(-2120322855)

        frmTest.tmrProg.Interval = 59
        frmTest.tmrProg.Enabled = True

        ProgressOutput = String.Empty

        Dim x As New System.Threading.Thread(AddressOf BenchmarkWorkers.DiskThread)
        x.IsBackground = True
        x.Start()

        While True
            Application.DoEvents()
            If ProgressOutput.IndexOf(StringLookup.GetString(-2120322890)) > -1 Then
                frmTest.progress.Style = ProgressBarStyle.Blocks
                x.Abort()
                If fullRun Then
                    DiskCodes(RunIndex) = ProgressOutput.Substring(ProgressOutput.IndexOf(StringLookup.GetString(-2120322899)) + 4, 6)
                End If
                Dim tempStr As String = ProgressOutput.Substring(ProgressOutput.IndexOf(StringLookup.GetString(-2120322890)) + 4)
                Return CDbl(tempStr.Substring(0, tempStr.Length - 11))
            End If
        End While
    End Function

    ''' <summary>
    ''' Starts no timer. The bar shows a marquee while the worker runs and switches back to blocks
    ''' once the marker appears. The parsed number is returned unscaled.
    ''' </summary>
    Public Function RunRamTransferTest() As Double
        frmTest.progress.Value = 0
        NativeMethods.SetWindowPos(frmTest.Handle.ToInt32, 0, (Screen.PrimaryScreen.Bounds.Width - frmTest.Width) / 2, (Screen.PrimaryScreen.Bounds.Height - frmTest.Height) / 2, 0, 0, 1)

        frmTest.lblCurrent.Text = StringLookup.GetString(-2120322711)

        If fullRun Then
            frmTest.lblProgress.Text = StringLookup.GetString(-2120322747)
        Else
            frmTest.lblProgress.Text = StringLookup.GetString(-2120322855)
        End If

        ProgressOutput = String.Empty

        Dim x As New System.Threading.Thread(AddressOf BenchmarkWorkers.RamTransferThread)
        x.IsBackground = True
        x.Start()

        frmTest.progress.Style = ProgressBarStyle.Marquee

        While True
            Application.DoEvents()
            If ProgressOutput.IndexOf(StringLookup.GetString(-2120322890)) > -1 Then
                frmTest.progress.Style = ProgressBarStyle.Blocks
                x.Abort()
                If fullRun Then
                    RamTransferCodes(RunIndex) = ProgressOutput.Substring(ProgressOutput.IndexOf(StringLookup.GetString(-2120322899)) + 4, 6)
                End If
                Dim tempStr As String = ProgressOutput.Substring(ProgressOutput.IndexOf(StringLookup.GetString(-2120322890)) + 4)
                Return CDbl(tempStr.Substring(0, tempStr.Length - 11))
            End If
        End While
    End Function

    ''' <summary>
    ''' Places the progress window near the bottom-right corner and builds a fresh graphics form
    ''' with the given size and options. Render3d then runs on a highest-priority background thread.
    ''' When loadSet is True it waits for TestCompleted and returns the average fps, adjusted by the
    ''' pixel shader result.
    ''' </summary>
    Public Function RunGraphicsTest(ByVal screenHeight As Integer, ByVal screenWidth As Integer, ByVal fullScreen As Boolean, ByVal samples As Integer, ByVal singleTest As Boolean) As Integer
        frmTest.progress.Value = 0
        NativeMethods.SetWindowPos(frmTest.Handle.ToInt32, 0, (Screen.PrimaryScreen.Bounds.Width - 526), (Screen.PrimaryScreen.Bounds.Height - 231), 0, 0, 1)

        frmTest.lblCurrent.Text = StringLookup.GetString(-2120322782)

        If fullRun Then
            frmTest.lblProgress.Text = StringLookup.GetString(-2120322809)
        Else
            frmTest.lblProgress.Text = StringLookup.GetString(-2120322855)
        End If

        Dim bench3d As New novabench3.frmGfx
        Dim numFrames As Integer = 0

        TestCompleted = False
        bench3d.Init3d(screenHeight, screenWidth, fullScreen, samples, singleTest)
        bench3d.Show()
        Dim playThr As New System.Threading.Thread(AddressOf bench3d.Render3d)
        playThr.IsBackground = True
        playThr.Priority = System.Threading.ThreadPriority.Highest
        playThr.Start()
        If bench3d.loadSet Then
            frmTest.tmrProg.Interval = 49
            frmTest.tmrProg.Enabled = True

            frmTest.tmrMain.Interval = 12000
            frmTest.tmrMain.Enabled = True

            TestCompleted = False

            While True
                Application.DoEvents()
                If TestCompleted Then
                    ' Average fps is fpsTotal ÷ frameCount, so 6000 over 100 frames gives 60.
                    ' Assigning it to an Integer rounds the value.
                    numFrames = bench3d.fpsTotal / bench3d.frameCount
                    Dim shaderName As String = bench3d.gpushader
                    Dim pShad As String = bench3d.pixelShader
                    ' The form is closed and its render thread stopped before unset3d and Dispose
                    ' release it. Cursor.Show then brings the cursor back.
                    bench3d.Close()
                    playThr.Abort()
                    bench3d.unset3d()
                    bench3d.Dispose()
                    GC.Collect()
                    Cursor.Show()
                    frmTest.tmrProg.Enabled = False
                    frmTest.progress.Value = 100

                    ' pShad is a String converted for each numeric comparison. And binds tighter
                    ' than Or, so the second branch is pShad = 1, or pShad = 0 with singleTest
                    ' off. For example, 60 fps with pShad 2 returns 30. With singleTest on, pShad
                    ' 2 or 0 returns the full numFrames.
                    If pShad = 2 And Not singleTest Then
                        MessageBox.Show(StringLookup.GetString(-2120330474) & shaderName)
                        Return (numFrames / 2)
                    ElseIf pShad = 1 Or pShad = 0 And Not singleTest Then
                        MessageBox.Show(StringLookup.GetString(-2120330474) & shaderName)
                        Return 0
                    Else
                        Return numFrames
                    End If
                End If
            End While
        Else
            ' Without a loaded scene the window and its render thread are released as after a run.
            bench3d.Close()
            playThr.Abort()
            bench3d.unset3d()
            bench3d.Dispose()
        End If
        ' Reached only when loadSet is False, so this returns 0.
        Return numFrames
    End Function
End Module
