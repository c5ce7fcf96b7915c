Imports BenchmarkRunner

''' <summary>
''' Tests > single tests: each shows its measured figure in a message.
''' </summary>
Public Class SingleTests
    Private Shared Function Shown(ByVal menuItem As Action) As String
        Dim count As Integer = Ui.Messages.Count
        Ui.Answering(menuItem, DialogResult.OK, DialogResult.OK)
        Assert.Equal(count + 1, Ui.Messages.Count)
        Return Ui.Messages.Last()
    End Function

    ''' <summary>
    ''' Each processor item runs its own test: the figure lands in that test's slot.
    ''' </summary>
    <Fact>
    Public Sub IntegerOperations()
        Ui.Run(Sub()
                   CpuIntegerTicks(0) = 0
                   Dim message As String = Shown(Sub() Main.IntegerOperationsToolStripMenuItemClick(Nothing, EventArgs.Empty))
                   Assert.True(CpuIntegerTicks(0) > 0)
                   Assert.StartsWith(CStr(CpuIntegerTicks(0)), message)
               End Sub)
    End Sub

    <Fact>
    Public Sub FloatingPointOperations()
        Ui.Run(Sub()
                   CpuFloatTicks(0) = 0
                   Dim message As String = Shown(Sub() Main.FloatingPointOperationsToolStripMenuItemClick(Nothing, EventArgs.Empty))
                   Assert.True(CpuFloatTicks(0) > 0)
                   Assert.StartsWith(CStr(CpuFloatTicks(0)), message)
               End Sub)
    End Sub

    <Fact>
    Public Sub Md5Hashing()
        Ui.Run(Sub()
                   Dim message As String = Shown(Sub() Main.Md5HashingToolStripMenuItemClick(Nothing, EventArgs.Empty))
                   Assert.True(HashTicks(0) > 0)
                   Assert.StartsWith(CStr(HashTicks(0)), message)
               End Sub)
    End Sub

    <Fact>
    Public Sub RamTransferSpeed()
        Ui.Run(Sub()
                   Dim message As String = Shown(Sub() Main.RAMTranferSpeedToolStripMenuItem.PerformClick())
                   Assert.True(RamTransferTicks(0) > 0)
                   Assert.StartsWith(CStr(RamTransferTicks(0)), message)
               End Sub)
    End Sub

    ''' <summary>
    ''' The folder dialog chooses where the test file goes; it is gone afterwards.
    ''' </summary>
    <Fact>
    Public Sub WriteSpeedIntoAChosenFolder()
        Ui.Run(Sub()
                   Dim folder As String = TempFolder()
                   Dialog(Of FolderBrowserDialog)("folderBt").SelectedPath = folder
                   Dim count As Integer = Ui.Messages.Count
                   Ui.Answering(Sub() Main.WriteSpeedTestToolStripMenuItemClick(Nothing, EventArgs.Empty), DialogResult.OK, DialogResult.OK)
                   Assert.Equal(count + 2, Ui.Messages.Count)
                   Assert.True(DiskTicks(0) > 0)
                   Assert.StartsWith(CStr(DiskTicks(0)), Ui.Messages.Last())
                   Assert.False(IO.File.Exists(folder & StringLookup.GetText(-2120331724)))
               End Sub)
    End Sub

    ''' <summary>
    ''' Cancel runs nothing, also when the dialog still holds the folder of an earlier test.
    ''' </summary>
    <Fact>
    Public Sub CancellingTheFolderDialogRunsNothing()
        Ui.Run(Sub()
                   For Each folder As String In {String.Empty, TempFolder()}
                       Dialog(Of FolderBrowserDialog)("folderBt").SelectedPath = folder
                       DiskTicks(0) = -1
                       Ui.Answering(Sub() Main.WriteSpeedTestToolStripMenuItemClick(Nothing, EventArgs.Empty), DialogResult.Cancel, DialogResult.OK)
                       Assert.Equal(-1, DiskTicks(0))
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' The 3D test through its dialog: Start, then the frame rate that the engine stand-in measured.
    ''' </summary>
    <Fact>
    Public Sub GraphicsTestShowsAFrameRate()
        Ui.Run(Sub()
                   Dim count As Integer = Ui.Messages.Count
                   Ui.Answering(Sub() Main.DGraphicsTestToolStripMenuItem.PerformClick(), DialogResult.OK, DialogResult.OK)
                   Assert.Equal(count + 2, Ui.Messages.Count)
                   Dim fps As String = Ui.Messages.Last().Split(" "c)(0)
                   Assert.True(CInt(fps) > 0, Ui.Messages.Last())
               End Sub)
    End Sub
End Class
