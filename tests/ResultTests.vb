Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Xml
Imports BenchmarkRunner

''' <summary>
''' One full run without the GPU tests, made once for the tests of its results tab, whose
''' results are then saved through File > Save results.
''' </summary>
Public Class FullRun
    ''' <summary>
    ''' The RunIndex value read just after the run. The tests use it to index the shared per-run
    ''' arrays (CpuScore, TotalScore and the rest) for this run's figures.
    ''' </summary>
    Public Slot As Integer
    Public Tab As TabPage
    ''' <summary>
    ''' Taken before saving, because saving renames the tab to the saved file's name, as the second
    ''' test checks.
    ''' </summary>
    Public TitleBeforeSaving As String
    ''' <summary>
    ''' Each fixture gets a new random temp folder from TempFolder. The edited and copied files the
    ''' tests write beside this file therefore land in a folder of their own.
    ''' </summary>
    Public File As String = IO.Path.Combine(TempFolder(), "run." & StringLookup.GetText(-2120330502))

    ''' <summary>
    ''' xUnit builds a class fixture once and shares it with every test of ResultTests, so the
    ''' benchmark runs only once for all four tests.
    ''' </summary>
    Public Sub New()
        Ui.Run(Sub()
                   Dim tabs As Integer = Main.tabControl.TabCount
                   Ui.Answering(Sub() Main.RunWithoutGPUTestsToolStripMenuItem.PerformClick(), DialogResult.OK)
                   Assert.Equal(tabs + 1, Main.tabControl.TabCount)
                   ' Must be read before anything else opens a results tab, since opening one
                   ' moves RunIndex to a new slot.
                   Slot = RunIndex
                   Tab = Main.tabControl.SelectedTab
                   TitleBeforeSaving = Tab.Text
                   ' The private SaveFileDialog1 field is reached by reflection and given the path
                   ' beforehand, so that answering the save dialog with OK saves to this file.
                   Dialog(Of SaveFileDialog)("SaveFileDialog1").FileName = File
                   Ui.Answering(Sub() Main.SaveResultsToolStripMenuItemClick(Nothing, EventArgs.Empty), DialogResult.OK)
               End Sub)
    End Sub
End Class

Public Class ResultTests
    Implements IClassFixture(Of FullRun)
    Private ReadOnly run As FullRun

    ''' <summary>
    ''' xUnit passes in the shared FullRun instance; the tests read its figures and never rerun the
    ''' benchmark.
    ''' </summary>
    Public Sub New(ByVal run As FullRun)
        Me.run = run
    End Sub

    ''' <summary>
    ''' The scores follow their formulas from the measured figures, the RAM size and the disk size.
    ''' </summary>
    <Fact>
    Public Sub FullRunScoresFollowTheMeasuredFigures()
        Dim i As Integer = run.Slot
        Assert.Equal(StringLookup.GetText(-2120334805), run.TitleBeforeSaving)
        ' The tab's TabIndex is the slot number, and later tests index the per-run arrays through
        ' TabIndex.
        Assert.Equal(i, run.Tab.TabIndex)
        ' Every measured figure must be non-zero, so the formulas below are checked against real
        ' measurements and not against zeros that would make both sides trivially equal.
        Assert.True(CpuIntegerTicks(i) > 0 AndAlso CpuFloatTicks(i) > 0 AndAlso HashTicks(i) > 0 AndAlso RamTransferTicks(i) > 0 AndAlso DiskTicks(i) > 0)
        ' The CPU score is the cube root of 1.25·integer·float·1.66·hash ticks, rounded, divided
        ' by 100000 and rounded again. For example, a product of 8e15 has a cube root of 200000,
        ' which gives a score of 2.
        Dim cpu As Double = Math.Round(Math.Round(Math.Pow(1.25 * CpuIntegerTicks(i) * CpuFloatTicks(i) * 1.66 * HashTicks(i), 1.0 / 3.0)) / 100000)
        Assert.Equal(CSng(cpu), CpuScore(i))
        ' A run without the GPU tests leaves the graphics score at zero.
        Assert.Equal(0.0F, GraphicsScore(i))
        ' getHDDSize reports megabytes, so dividing by 1024 gives gigabytes for the system drive.
        Dim sizeGb As Double = NativeMethods.getHDDSize(Left(Environment.SystemDirectory, 3)) / 1024
        ' The disk score is sqrt(GB·0.3·ticks·0.1). For example, 512 GB and 1000 ticks give
        ' sqrt(15360) ≈ 123.9, which rounds to 124.
        Assert.Equal(CSng(Math.Round(Math.Sqrt(sizeGb * 0.3 * DiskTicks(i) * 0.1))), DiskScore(i))
        ' Two log curves meet at 2500. For example, RamSize 2048 gives −103 + 25·ln 2048 ≈ 87.6,
        ' and 10000 transfer ticks add 50, so the rounded score is 138.
        Dim memory As Double = If(BuildInfo.RamSize < 2500, -103.0 + 25.0 * Math.Log(BuildInfo.RamSize), -405.0 + 60.0 * Math.Log(BuildInfo.RamSize)) + RamTransferTicks(i) / 200
        Assert.Equal(CSng(Math.Round(memory)), MemoryScore(i))
        Assert.Equal(CpuScore(i) + GraphicsScore(i) + DiskScore(i) + MemoryScore(i), TotalScore(i))
        Assert.Equal(BuildInfo.g_Processor, ProcessorNames(i))
        Assert.Equal(CInt(BuildInfo.RamSize), RamSizes(i))
        Assert.Equal(6, CpuIntegerCodes(i).Length)
    End Sub

    ''' <summary>
    ''' The saved file opens in a new tab with the same figures; with one value edited by hand it
    ''' is refused with the error box and no tab.
    ''' </summary>
    <Fact>
    Public Sub SavedResultsOpenWithTheSameFiguresAndAnEditedFileIsRefused()
        Ui.Run(Sub()
                   Dim file As String = run.File
                   ' After saving, the tab title becomes a fixed prefix followed by the saved
                   ' file's name.
                   Assert.Equal(StringLookup.GetText(-2120333798) & IO.Path.GetFileName(file), run.Tab.Text)
                   Dim tabs As Integer = Main.tabControl.TabCount
                   ' The private openFileDialog field is given the path beforehand, so that
                   ' answering OK opens the fixture's file.
                   Dialog(Of OpenFileDialog)("openFileDialog").FileName = file
                   Ui.Answering(Sub() Main.OpenResultsToolStripMenuItemClick(Nothing, EventArgs.Empty), DialogResult.OK)
                   Assert.Equal(tabs + 1, Main.tabControl.TabCount)
                   ' A successful load moves RunIndex to the new tab's slot; the loaded figures
                   ' are then compared slot by slot with the original run.
                   Dim i As Integer = RunIndex
                   Assert.Equal(StringLookup.GetText(-2120333798) & IO.Path.GetFileName(file), Main.tabControl.SelectedTab.Text)
                   Assert.Equal(TotalScore(run.Slot), TotalScore(i))
                   Assert.Equal(CpuIntegerTicks(run.Slot), CpuIntegerTicks(i))
                   Assert.Equal(DiskTicks(run.Slot), DiskTicks(i))
                   Assert.Equal(CpuFloatCodes(run.Slot), CpuFloatCodes(i))
                   Assert.Equal(ReportTitles(run.Slot), ReportTitles(i))

                   Dim doc As New XmlDocument
                   doc.Load(file)
                   ' Only the first element with this tag is changed, by adding 100. RuleTests
                   ' shows that each saved value carries a checksum of its text as an attribute,
                   ' and that attribute is left untouched here.
                   Dim score As XmlNode = doc.GetElementsByTagName(StringLookup.GetText(-2120335076))(0)
                   score.InnerText = CStr(CSng(score.InnerText) + 100)
                   Dim edited As String = IO.Path.Combine(IO.Path.GetDirectoryName(file), "edited." & StringLookup.GetText(-2120330502))
                   doc.Save(edited)
                   Dim count As Integer = Ui.Messages.Count
                   Ui.Answering(Sub() Main.ShowResults(edited), DialogResult.OK)
                   ' The refused file brings up exactly one message box and adds no tab. RunIndex
                   ' stays on the earlier loaded slot, so a rejected load claims no slot.
                   Assert.Equal(count + 1, Ui.Messages.Count)
                   Assert.Equal(tabs + 1, Main.tabControl.TabCount)
                   Assert.Equal(i, RunIndex)
               End Sub)
    End Sub

    ''' <summary>
    ''' Once an older results tab has closed, the next file opened takes a slot of its own: the
    ''' newer tab's figures stay, and the new tab is the one selected.
    ''' </summary>
    <Fact>
    Public Sub ClosingAnOlderTabKeepsTheNewerTabsSlot()
        Ui.Run(Sub()
                   Dialog(Of OpenFileDialog)("openFileDialog").FileName = run.File
                   ' Each call opens the fixture's file again through the reflected dialog, so
                   ' every call adds a new tab holding the same figures.
                   Dim open As Action = Sub() Ui.Answering(Sub() Main.OpenResultsToolStripMenuItemClick(Nothing, EventArgs.Empty), DialogResult.OK)
                   open()
                   Dim older As TabPage = Main.tabControl.SelectedTab
                   open()
                   Dim newer As TabPage = Main.tabControl.SelectedTab
                   ' −1 marks the newer tab's slot, so that any later load which reused that slot
                   ' would overwrite the mark.
                   TotalScore(newer.TabIndex) = -1
                   Main.tabControl.SelectedTab = older
                   ClickClose()
                   ' Once the older tab has closed, this load must take a TabIndex different from
                   ' the newer tab's. Its figures must equal the original run's, and the newer
                   ' tab's −1 must stay.
                   open()
                   Dim opened As TabPage = Main.tabControl.SelectedTab
                   Assert.NotSame(newer, opened)
                   Assert.NotEqual(newer.TabIndex, opened.TabIndex)
                   Assert.Equal(-1.0F, TotalScore(newer.TabIndex))
                   Assert.Equal(TotalScore(run.Slot), TotalScore(opened.TabIndex))
                   ' Both remaining tabs are closed, so the later tests start with the same tabs
                   ' as before this one.
                   For Each tab As TabPage In {opened, newer}
                       Main.tabControl.SelectedTab = tab
                       ClickClose()
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' A result file named on the command line opens, whatever the case of its extension; other
    ''' names are passed over. A loaded tab then closes without asking.
    ''' </summary>
    <Fact>
    Public Sub CommandLineFileOpensAndItsTabClosesWithoutAsking()
        Ui.Run(Sub()
                   ' The copy has the extension in upper case, to show that the file-type check
                   ' ignores case.
                   Dim upper As String = IO.Path.Combine(IO.Path.GetDirectoryName(run.File), "copy." & StringLookup.GetText(-2120330502).ToUpper())
                   IO.File.Copy(run.File, upper)
                   Dim tabs As Integer = Main.tabControl.TabCount
                   Dim count As Integer = Ui.Messages.Count
                   ' OnStartupNextInstance is protected, so it is invoked by reflection on
                   ' My.Application with the argument list that a second launch would pass on.
                   Dim nextInstance As MethodInfo = GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnStartupNextInstance", BindingFlags.NonPublic Or BindingFlags.Instance)
                   ' Only the last argument has the result extension. "x" and the .txt name must
                   ' be passed over, so exactly one tab is added.
                   Dim args As New ReadOnlyCollection(Of String)({"x", IO.Path.ChangeExtension(run.File, "txt"), upper})
                   Ui.Answering(Sub() nextInstance.Invoke(novabench3.My.Application, {New ApplicationServices.StartupNextInstanceEventArgs(args, False)}), DialogResult.OK)
                   Assert.Equal(tabs + 1, Main.tabControl.TabCount)
                   ' The loaded tab is appended after the existing tabs, so it sits at index tabs.
                   Dim loaded As TabPage = Main.tabControl.TabPages(tabs)
                   Assert.Equal(StringLookup.GetText(-2120333798) & IO.Path.GetFileName(upper), loaded.Text)

                   Main.tabControl.SelectedTab = loaded
                   Ui.Answering(AddressOf ClickClose, DialogResult.OK)
                   ' The message count is back at its starting value: neither the load nor the
                   ' close of a loaded tab showed any box.
                   Assert.Equal(count, Ui.Messages.Count)
                   Assert.Equal(tabs, Main.tabControl.TabCount)
               End Sub)
    End Sub
End Class

Public Class CancelTests
    ''' <summary>
    ''' Stop in the progress window ends the run with no results tab, and gives its slot back with
    ''' the earlier run's frame rate untouched.
    ''' </summary>
    <Fact>
    Public Sub StopCancelsTheRunAndGivesItsSlotBack()
        Ui.Run(Sub()
                   Dim tabs As Integer = Main.tabControl.TabCount
                   Dim slot As Integer = RunIndex
                   ' 60 marks the frame rate in the slot the cancelled run will use, to show that
                   ' cancelling leaves that slot's earlier data alone.
                   GraphicsFps(slot) = 60
                   ' After 1.5 s a Windows Forms timer clicks Stop on whichever frmTest progress
                   ' window is visible. The timer stops itself first, so it fires only once.
                   Dim stopper As New System.Windows.Forms.Timer With {.Interval = 1500}
                   AddHandler stopper.Tick, Sub()
                                                stopper.Stop()
                                                Application.OpenForms.OfType(Of frmTest)().First(Function(f) f.Visible).btnStop.PerformClick()
                                            End Sub
                   stopper.Start()
                   Ui.Answering(Sub() Main.RunWithoutGPUTestsToolStripMenuItem.PerformClick(), DialogResult.OK, DialogResult.OK)
                   ' A cancelled run leaves IsCancelled set, adds no tab, returns RunIndex to the
                   ' slot it started from, and re-enables the tab control.
                   Assert.True(IsCancelled)
                   Assert.Equal(tabs, Main.tabControl.TabCount)
                   Assert.Equal(slot, RunIndex)
                   Assert.Equal(60, GraphicsFps(slot))
                   Assert.True(Main.tabControl.Enabled)
               End Sub)
    End Sub
End Class

Public Class UnsavedTabTests
    ''' <summary>
    ''' Closing a new run's tab, or File > Exit, asks first: No keeps it, Yes removes it and gives
    ''' its slot back.
    ''' </summary>
    <Fact>
    Public Sub ClosingAnUnsavedTabAsksFirst()
        Ui.Run(Sub()
                   Dim slot As Integer = RunIndex
                   Ui.Answering(Sub() Main.RunWithoutGPUTestsToolStripMenuItem.PerformClick(), DialogResult.OK)
                   Dim tabs As Integer = Main.tabControl.TabCount
                   Dim count As Integer = Ui.Messages.Count
                   Ui.Answering(AddressOf ClickClose, DialogResult.No)
                   Assert.Equal(tabs, Main.tabControl.TabCount)
                   Ui.Answering(Sub() Main.ExitToolStripMenuItemClick(Nothing, EventArgs.Empty), DialogResult.No)
                   Assert.True(Main.Visible)
                   Assert.Equal(tabs, Main.tabControl.TabCount)
                   Ui.Answering(AddressOf ClickClose, DialogResult.Yes)
                   ' Three prompts were answered: close with No, Exit with No and close with Yes.
                   ' With Yes the tab goes and RunIndex returns to the slot read before the run.
                   Assert.Equal(count + 3, Ui.Messages.Count)
                   Assert.Equal(tabs - 1, Main.tabControl.TabCount)
                   Assert.Equal(slot, RunIndex)
               End Sub)
    End Sub
End Class
