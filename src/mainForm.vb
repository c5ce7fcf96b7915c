' Drives the main window of a hardware benchmark: on load it reads result files named on the
' command line, CPU feature flags, a measured clock speed, RAM size and BIOS caption into
' BuildInfo and the version text box. Each result, whether a finished run or a file loaded through
' ShowResults, gets a numbered slot in the parallel BenchmarkRunner arrays. Its tab stores that
' slot in TabIndex, so the save, compare, copy, print and close handlers find the slot and its
' browser in resWeb. RunIndex marks the newest slot; ShowResults and DirectX raise it, and the
' close paths lower it only when the newest tab goes. A result is shown by writing a temporary
' page file per slot and navigating that tab's browser to it, while genXML turns the selected slot
' back into XML for saving or posting.
Imports System.IO
Imports System.Management
Imports System.Xml
Imports System.Net
Imports System.ComponentModel

Partial Public Class MainForm

    ''' <summary>
    ''' One browser per slot, indexed by the same RunIndex value that a result tab keeps in
    ''' TabIndex; it is grown with ReDim Preserve as slots are added, and entries of closed tabs
    ''' stay in the array.
    ''' </summary>
    Public resWeb() As WebBrowser

    Private Declare Ansi Function rdtsc Lib "rdtsc.dll" () As Long
    ''' <summary>
    ''' Bound without an Alias, so each declaration uses its own name as the entry point in
    ''' rdtsc.dll. MainFormLoad calls rdtsc2 twice around a one-second Stopwatch wait and uses only
    ''' the difference of the two readings.
    ''' </summary>
    Private Declare Auto Function rdtsc2 Lib "rdtsc.dll" () As Long

    ''' <summary>
    ''' Rebuilds the designer layout and rewrites the version line from the BuildInfo globals, so it
    ''' gives meaningful text only after MainFormLoad has filled them.
    ''' </summary>
    Public Sub RefreshMe()
        ' Nothing is done while components is Nothing, so a form whose designer container was
        ' never created is left as it is.
        If components IsNot Nothing Then
            components.Dispose()
            Me.Controls.Clear()
            InitializeComponent()
            ' RamSize always holds megabytes; as in MainFormLoad, 958 MB or more is shown as whole
            ' gigabytes rounded up (e.g. 8072 / 1024 = 7.88, shown as 8), and less is shown as
            ' megabytes unchanged.
            txtVersion.Text = BuildInfo.g_Processor & StringLookup.GetText(-2120334768) & _
                                BuildInfo.g_pSpeed & StringLookup.GetText(-2120334778) & _
                                BuildInfo.g_DirectX & StringLookup.GetText(-2120334778) & _
                                IIf(BuildInfo.RamSize >= 958, Math.Ceiling(BuildInfo.RamSize / 1024), BuildInfo.RamSize) & BuildInfo.measureRam & StringLookup.GetText(-2120334785) & _
                                BuildInfo.SysName
        End If
    End Sub

    Public Sub New()
        InitializeComponent() ' Initialisation of the form  
        Randomize() ' Create Random SEED

    End Sub

    Sub RunAllTestsToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles runAllTestsToolStripMenuItem.Click
        ' Each click creates a fresh frmTest, so no test state carries over from an earlier run of
        ' the full suite.
        Dim tmp As New frmTest
        tmp.showProcs(True)
    End Sub

    ''' <summary>
    ''' Closing the main window ends the program after FormClosing has offered each unsaved run.
    ''' </summary>
    Sub ExitToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles exitToolStripMenuItem.Click
        ' Close raises FormClosing, where any unsaved result tab can still cancel the exit.
        Me.Close()
    End Sub

    Sub AboutNovaBenchToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles aboutNovaBenchToolStripMenuItem.Click
        ' Uses the default form instance, shown modally until the user closes it.
        frmAbout.ShowDialog()
    End Sub

    Private Sub MainFormFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' MessageBox.Show returns a DialogResult; comparing it with MsgBoxResult.Yes works because
        ' both enumerations give Yes the same numeric value.
        Dim rslt As Integer
        For Each Tab As TabPage In Me.tabControl.TabPages
            ' Only tabs still carrying the unsaved-run caption set at the end of ShowResults are
            ' asked about; a saved or loaded result closes without a question.
            If Tab.Text = StringLookup.GetText(-2120334805) Then
                rslt = MessageBox.Show(StringLookup.GetText(-2120334829), AppInfo.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If rslt = MsgBoxResult.Yes Then
                    ' RunIndex follows the newest slot, so it is stepped back only when the newest
                    ' tab is removed; an older tab's slot is not reused while newer tabs hold theirs.
                    If Tab.TabIndex = BenchmarkRunner.RunIndex Then BenchmarkRunner.RunIndex -= 1
                    ' Under Mono, removing the selected tab with the focus inside it throws.
                    Me.tabControl.Focus()
                    Me.tabControl.TabPages.Remove(Tab)
                    ' Moves the selection to the position matching the new newest slot; after
                    ' earlier tabs were removed, that position can hold a different tab.
                    Me.tabControl.SelectedIndex = BenchmarkRunner.RunIndex
                Else
                    ' A No on any unsaved tab cancels the whole exit at once, and tabs after it
                    ' are not asked about.
                    e.Cancel = True
                    Return

                End If
            End If

        Next
        ' Reached only when every unsaved tab was confirmed, so the window closes.
        e.Cancel = False
    End Sub


    ''' <summary>
    ''' Loads the main form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Check when application is loaded with a 
    ''' File associated. It Loads it.
    ''' Then reads the system information.
    ''' </remarks>

    Sub MainFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Slot 0 serves as the scratch slot for the single-test menu items, so the first file or
        ' tab takes slot 1 because every caller raises RunIndex before use.
        BenchmarkRunner.RunIndex = 0 ' here we reset the counter for our tabpages
        ' The list includes the program's own path as its first element; it only loads when its
        ' last three characters match the fixed extension text.
        For Each Str As String In Environment.GetCommandLineArgs
            Try
                ' An argument shorter than three characters makes Substring throw, and the empty
                ' Catch passes over that argument alone.
                If (Str.Substring(Str.Length - 3, 3).ToLower = StringLookup.GetText(-2120330502)) Then
                    ' Command-line files are loaded before the system is probed below, since
                    ' loading reads all machine fields from the file itself.
                    ShowResults(Str)
                End If
            Catch

            End Try
        Next


        ' Here we check the capabilities of the system

        Dim features As CpuFeatures = New CpuFeatures

        ' Starts from an empty label so each feature present adds its own text; if the last one
        ' found is not the final check, the text ends with a trailing separator.
        BuildInfo.g_DirectX = String.Empty
        If (features.IsPresent(7)) Then BuildInfo.g_DirectX += "Direct X 9 - "
        If (features.IsPresent(3)) Then BuildInfo.g_DirectX += "Direct 3D - "
        If (features.IsPresent(6)) Then BuildInfo.g_DirectX += "3DNow! - "
        If (features.IsPresent(10)) Then BuildInfo.g_DirectX += "SSE - "
        If (features.IsPresent(13)) Then BuildInfo.g_DirectX += "SSE2"

        ' Take the Processors Speed here

        Dim searcher As New ManagementObjectSearcher("select * from Win32_Processor")
        ' Queried once; the loop below takes every processor row from this result.
        Dim collection As ManagementObjectCollection = searcher.Get()

        Dim manObj As ManagementObject
        Dim pName As String
        Dim pMhz As Int32
        ' The number of counter ticks counted during one Stopwatch second, which divided by one
        ' million gives ticks per microsecond, i.e. megahertz.
        Dim pTicks As Int64
        Dim mhzTicks As Int64
        Dim ts, start, stop1, freq As Int64

        'our processors speed
        Dim d_ts As Int64
        d_ts = 0
        ' Frequency is the number of Stopwatch ticks in one second, so the busy loop below runs
        ' for about one second of wall time.
        start = Stopwatch.GetTimestamp
        freq = Stopwatch.Frequency
        ' The two counter readings frame the busy wait so that only that second is measured.
        ts = rdtsc2()
        Do
            d_ts = Stopwatch.GetTimestamp
        Loop While (d_ts - start) < freq
        stop1 = rdtsc2()
        pTicks = stop1 - ts

        ' Every processor row overwrites the same globals, so on a machine with several rows the
        ' last one decides the name and speed.
        For Each manObj In collection
            pName = manObj("Name").ToString   ' Processors name
            pMhz = manObj("MaxClockSpeed")    ' Processors speed

            ' Integer division: 2,394,117,000 ticks in one second gives 2394 MHz.
            mhzTicks = pTicks \ 1000000
            ' The measured figure is never reported below the reported MaxClockSpeed; with 2394
            ' measured and 2400 reported, 2400 is kept.
            If mhzTicks < pMhz Then
                mhzTicks = pMhz
            End If

            ' The name is trimmed, runs of spaces are collapsed, and the result is passed through
            ' CleanText before it is stored.
            BuildInfo.g_Processor = BuildInfo.CleanText(BuildInfo.CollapseSpaces(Trim(pName)))
            ' Three digits or fewer means below 1000 MHz, shown in megahertz; otherwise it is
            ' shown with one decimal, e.g. 2400 becomes 2.4.
            If mhzTicks.ToString.Length <= 3 Then
                BuildInfo.g_clockspeed = mhzTicks
                BuildInfo.g_pSpeed = Math.Round(mhzTicks, 0).ToString & " Mhz"
            Else
                ' The stored clock speed stays in megahertz in both branches; only the display
                ' text changes unit.
                BuildInfo.g_clockspeed = mhzTicks
                BuildInfo.g_pSpeed = Math.Round(mhzTicks / 1000, 1).ToString & " GMhz"
            End If
            ' Reset on each processor row, so the version text restarts from the current row's
            ' name and speed before the later parts are appended.
            txtVersion.Text = BuildInfo.g_Processor & StringLookup.GetText(-2120334768) & BuildInfo.g_pSpeed
        Next

        ' A match only shows an error box; the load carries on afterwards.
        If BuildInfo.g_Processor Like StringLookup.GetText(-2120334496) Then
            MessageBox.Show(StringLookup.GetText(-2120334509), AppInfo.ErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        If BuildInfo.g_Processor Like ("*" & "XP" & "*") Then
            Dim rslt As DialogResult
            rslt = MessageBox.Show(StringLookup.GetText(-2120335137), AppInfo.Title, MessageBoxButtons.YesNo)
            ' Yes starts a fixed target and then ends the whole program at once with End, so
            ' nothing after this runs.
            If rslt = Windows.Forms.DialogResult.Yes Then
                Process.Start(StringLookup.GetText(-2120334906))
                End

            End If
        End If

        txtVersion.Text = txtVersion.Text & StringLookup.GetText(-2120334778) & BuildInfo.g_DirectX
        Dim ramSizeMb As Double
        ' Total physical memory in bytes divided twice by 1024 and rounded up gives megabytes,
        ' e.g. 8,464,175,104 bytes gives 8072 MB.
        ramSizeMb = Math.Ceiling(My.Computer.Info.TotalPhysicalMemory / 1024 / 1024)
        ' At 958 MB or more the shown figure becomes whole gigabytes rounded up, while RamSize
        ' keeps the megabyte value in both branches for saving and for RefreshMe.
        If ramSizeMb >= 958 Then
            BuildInfo.RamSize = ramSizeMb
            ramSizeMb = Math.Ceiling(BuildInfo.RamSize / 1024)
            BuildInfo.measureRam = StringLookup.GetText(-2120334949)
        Else
            BuildInfo.measureRam = StringLookup.GetText(-2120334960)
            BuildInfo.RamSize = ramSizeMb
        End If
        txtVersion.Text = txtVersion.Text & StringLookup.GetText(-2120334778) & ramSizeMb & BuildInfo.measureRam & StringLookup.GetText(-2120334967)




        ' The same searcher and collection variables are reused for the BIOS query.
        searcher = New ManagementObjectSearcher("select Caption from Win32_BIOS")


        collection = searcher.Get()
        ' Each BIOS row appends its caption to the version text, and SysName ends up holding the
        ' last one.
        For Each manObj In collection
            BuildInfo.SysName = manObj("Caption").ToString
            txtVersion.Text = txtVersion.Text & StringLookup.GetText(-2120334778) & BuildInfo.SysName

        Next
    End Sub

    ''' <summary>
    ''' This function allows the user to go to the NovaBench webpage
    ''' </summary>
    ''' <remarks>
    ''' Access online .
    ''' </remarks>
    Sub NovaBenchOnlineToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles novaBenchOnlineToolStripMenuItem.Click
        ' Any failure to start the fixed target is swallowed without a message.
        Try
            System.Diagnostics.Process.Start(StringLookup.GetText(-2120330903))
        Catch ex As Exception
            ''No Internet Connection.
        End Try
    End Sub

    ''' <summary>
    '''  this function starts all our benchmark test
    ''' </summary>
    ''' <remarks>
    ''' Here we have our Start button :
    '''Starting Benchmark.
    '''</remarks>
    Sub btnStartClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        ' Same path as the run-all menu item: a fresh frmTest starts the full suite.
        Dim frm As New frmTest
        frm.showProcs(True)
    End Sub

    ''' <summary>
    '''  this function is for the results
    ''' </summary>
    ''' <remarks>
    ''' Shows the results of a file or of a new run in a new tab.
    '''</remarks>
    Sub ShowResults(file As String)
        ' Stays Nothing only if neither branch sets it; both successful branches give it the tab
        ' caption.
        Dim txtFile As String = Nothing
        ' Any argument other than the fixed marker text is treated as a file path to load. The
        ' marker means a finished run whose values are already in the current RunIndex slot, so
        ' that branch does not advance the index.
        If file <> StringLookup.GetText(-2120335052) Then
            ' A loaded file takes a new slot; every per-run array is then resized so that index
            ' RunIndex exists, and Preserve keeps the earlier slots' values.
            BenchmarkRunner.RunIndex += 1

            ReDim Preserve BenchmarkRunner.CpuIntegerTicks(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.CpuIntegerCodes(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.CpuFloatTicks(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.CpuFloatCodes(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.HashTicks(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.HashCodes(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.RamTransferTicks(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.RamTransferCodes(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.GraphicsFps(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.DiskTicks(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.DiskCodes(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.TotalScore(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.ReportTitles(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.CpuScore(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.GraphicsScore(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.DiskScore(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.MemoryScore(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.OsNames(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.RamSizes(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.ProcessorNames(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.ProcessorCounts(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.ClockSpeeds(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.RunDates(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.BiosNames(BenchmarkRunner.RunIndex), _
                            BenchmarkRunner.FreeDiskSpaces(BenchmarkRunner.RunIndex)


            ''' <summary>
            ''' Load the benchmarks file.
            ''' </summary>
            ''' <remarks>
            ''' Load results from a file and verify the checksum of every value.
            ''' </remarks>
            Try
                Dim Doc As New XmlDocument
                ' With no resolver, the loader does not fetch external resources that the file
                ' refers to.
                Doc.XmlResolver = Nothing
                Doc.Load(file)

                Dim titleNode As XmlNode
                ' Each field is the first element with that tag name anywhere in the document; a
                ' missing tag gives Nothing, which fails later in the checksum test and lands in
                ' the Catch.
                titleNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120335064))(0)

                Dim scoreNode As XmlNode
                scoreNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120335076))(0)

                Dim cpuNode As XmlNode
                cpuNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120335087))(0)

                Dim gfxNode As XmlNode
                gfxNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120335102))(0)

                Dim diskNode As XmlNode
                diskNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333577))(0)

                Dim memNode As XmlNode
                memNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333592))(0)

                Dim dateNode As XmlNode
                dateNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333603))(0)

                Dim osNode As XmlNode
                osNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333616))(0)

                Dim procNode As XmlNode
                procNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333623))(0)

                Dim procCountNode As XmlNode
                procCountNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333640))(0)

                Dim clockNode As XmlNode
                clockNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333652))(0)

                Dim ramNode As XmlNode
                ramNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333668))(0)

                Dim biosNode As XmlNode
                biosNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333679))(0)

                Dim intNode As XmlNode
                intNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333693))(0)
                ' The five test elements carry a second attribute with a code, stored before the
                ' checksum test; if the test then fails, the slot keeps these codes until the slot
                ' is reused.
                BenchmarkRunner.CpuIntegerCodes(BenchmarkRunner.RunIndex) = Doc.GetElementsByTagName(StringLookup.GetText(-2120333693))(0).Attributes(1).Value

                Dim floatNode As XmlNode
                floatNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333709))(0)
                BenchmarkRunner.CpuFloatCodes(BenchmarkRunner.RunIndex) = Doc.GetElementsByTagName(StringLookup.GetText(-2120333709))(0).Attributes(1).Value

                Dim hashNode As XmlNode
                hashNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333723))(0)
                BenchmarkRunner.HashCodes(BenchmarkRunner.RunIndex) = Doc.GetElementsByTagName(StringLookup.GetText(-2120333723))(0).Attributes(1).Value

                Dim fpsNode As XmlNode
                fpsNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333742))(0)

                Dim ramTransferNode As XmlNode
                ramTransferNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333758))(0)
                BenchmarkRunner.RamTransferCodes(BenchmarkRunner.RunIndex) = Doc.GetElementsByTagName(StringLookup.GetText(-2120333758))(0).Attributes(1).Value

                Dim diskTestNode As XmlNode
                diskTestNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333769))(0)
                BenchmarkRunner.DiskCodes(BenchmarkRunner.RunIndex) = Doc.GetElementsByTagName(StringLookup.GetText(-2120333769))(0).Attributes(1).Value

                Dim freeNode As XmlNode
                freeNode = Doc.GetElementsByTagName(StringLookup.GetText(-2120333786))(0)

                ' Attribute 0 of every field must equal makeChecksumFromVariable of its text. And
                ' does not short-circuit, so every comparison is evaluated, and a missing node or
                ' attribute raises an exception instead of giving False.
                If (BuildInfo.makeChecksumFromVariable(procCountNode.InnerText) = procCountNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(titleNode.InnerText) = titleNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(scoreNode.InnerText) = scoreNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(cpuNode.InnerText) = cpuNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(gfxNode.InnerText) = gfxNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(diskNode.InnerText) = diskNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(memNode.InnerText) = memNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(dateNode.InnerText) = dateNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(osNode.InnerText) = osNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(procNode.InnerText) = procNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(clockNode.InnerText) = clockNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(ramNode.InnerText) = ramNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(biosNode.InnerText) = biosNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(intNode.InnerText) = intNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(floatNode.InnerText) = floatNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(hashNode.InnerText) = hashNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(fpsNode.InnerText) = fpsNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(ramTransferNode.InnerText) = ramTransferNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(diskTestNode.InnerText) = diskTestNode.Attributes(0).Value And _
                    BuildInfo.makeChecksumFromVariable(freeNode.InnerText) = freeNode.Attributes(0).Value) Then

                    ' Values are copied only after all checksums match; a failing conversion here
                    ' still lands in the Catch.
                    BenchmarkRunner.ReportTitles(BenchmarkRunner.RunIndex) = titleNode.InnerText
                    BenchmarkRunner.TotalScore(BenchmarkRunner.RunIndex) = CSng(scoreNode.InnerText)
                    BenchmarkRunner.CpuScore(BenchmarkRunner.RunIndex) = CSng(cpuNode.InnerText)
                    BenchmarkRunner.GraphicsScore(BenchmarkRunner.RunIndex) = CSng(gfxNode.InnerText)
                    BenchmarkRunner.DiskScore(BenchmarkRunner.RunIndex) = CSng(diskNode.InnerText)
                    BenchmarkRunner.MemoryScore(BenchmarkRunner.RunIndex) = CSng(memNode.InnerText)
                    ' The stored date text is a number that FormatDate turns back into a date
                    ' string for display.
                    BenchmarkRunner.RunDates(BenchmarkRunner.RunIndex) = CStr(BuildInfo.FormatDate(CDbl(dateNode.InnerText))) ' formats date
                    BenchmarkRunner.OsNames(BenchmarkRunner.RunIndex) = osNode.InnerText
                    BenchmarkRunner.ProcessorNames(BenchmarkRunner.RunIndex) = procNode.InnerText
                    BenchmarkRunner.ProcessorCounts(BenchmarkRunner.RunIndex) = CInt(procCountNode.InnerText)
                    BenchmarkRunner.ClockSpeeds(BenchmarkRunner.RunIndex) = CInt(clockNode.InnerText)
                    BenchmarkRunner.RamSizes(BenchmarkRunner.RunIndex) = CInt(ramNode.InnerText)
                    BenchmarkRunner.BiosNames(BenchmarkRunner.RunIndex) = biosNode.InnerText
                    BenchmarkRunner.CpuIntegerTicks(BenchmarkRunner.RunIndex) = CLng(intNode.InnerText)
                    BenchmarkRunner.CpuFloatTicks(BenchmarkRunner.RunIndex) = CLng(floatNode.InnerText)
                    BenchmarkRunner.HashTicks(BenchmarkRunner.RunIndex) = CLng(hashNode.InnerText)
                    BenchmarkRunner.RamTransferTicks(BenchmarkRunner.RunIndex) = CSng(ramTransferNode.InnerText)
                    BenchmarkRunner.GraphicsFps(BenchmarkRunner.RunIndex) = CInt(fpsNode.InnerText)
                    BenchmarkRunner.FreeDiskSpaces(BenchmarkRunner.RunIndex) = CInt(freeNode.InnerText)
                    BenchmarkRunner.DiskTicks(BenchmarkRunner.RunIndex) = CSng(diskTestNode.InnerText)
                    ' The loaded-file caption is a fixed prefix plus the file name alone, which
                    ' differs from the unsaved-run caption, so closing this tab never asks.
                    txtFile = StringLookup.GetText(-2120333798) & Path.GetFileName(file)

                Else
                    ' A checksum mismatch is sent to the same handler as a malformed file.
                    Throw New Exception ' The file has been modified
                End If
            Catch ex As Exception
                ' If we got here, something must have been messed up with the file.
                MessageBox.Show(StringLookup.GetText(-2120333813), StringLookup.GetText(-2120331127), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The slot is given back so that the next load reuses it; the arrays keep their
                ' larger size.
                BenchmarkRunner.RunIndex -= 1
                Exit Sub
            End Try
        Else
            ' The machine fields are read from the current system and from the BuildInfo globals
            ' filled in MainFormLoad; the test values are expected to be in this slot already.
            BenchmarkRunner.OsNames(BenchmarkRunner.RunIndex) = BuildInfo.CleanText(My.Computer.Info.OSFullName.ToString)
            BenchmarkRunner.RunDates(BenchmarkRunner.RunIndex) = Date.Now
            BenchmarkRunner.RamSizes(BenchmarkRunner.RunIndex) = CType(BuildInfo.RamSize, Int32)
            BenchmarkRunner.ProcessorNames(BenchmarkRunner.RunIndex) = BuildInfo.g_Processor
            BenchmarkRunner.ClockSpeeds(BenchmarkRunner.RunIndex) = CType(BuildInfo.g_clockspeed, Int32)
            BenchmarkRunner.BiosNames(BenchmarkRunner.RunIndex) = BuildInfo.SysName
            ' The drive root is the first three characters of the system directory, e.g. C:\ from
            ' C:\Windows\system32. The free space is divided by 1024 and rounded to a whole
            ' number, since multiplying and then dividing by 100000 leaves it unchanged; 51200
            ' gives 50.
            BenchmarkRunner.FreeDiskSpaces(BenchmarkRunner.RunIndex) = CType(Math.Round(BuildInfo.GetFreeHardDiskSpace(Strings.Left(Environment.SystemDirectory, 3)) / 1024 * 100000 / 100000, 0), Int32)
            ' This caption marks the tab as unsaved; FormClosing, butCloseClick and
            ' SaveResultsToolStripMenuItemClick all test for it.
            txtFile = StringLookup.GetText(-2120334805)

        End If

        Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(MainForm))
        Dim tp As New TabPage
        With tp
            .Name = StringLookup.GetText(-2120333326)
            .Padding = New Padding(3)
            ' TabIndex stores the slot number; genXML, copyBrowser, printBrowser and the close
            ' handlers read it to find the slot's values and its browser.
            .TabIndex = BenchmarkRunner.RunIndex
            .Text = txtFile
            .UseVisualStyleBackColor = True
        End With

        tabControl.Controls.Add(tp)
        ' Selected as itself: once an older tab has closed, positions no longer follow the slots.
        tabControl.SelectedTab = tp

        ' The browser array is grown to the same slot index as the result arrays.
        ReDim Preserve resWeb(BenchmarkRunner.RunIndex)

        resWeb(BenchmarkRunner.RunIndex) = New WebBrowser
        With resWeb(BenchmarkRunner.RunIndex)
            .Location = New System.Drawing.Point(13, 10)
            .IsWebBrowserContextMenuEnabled = False
            ' The shared browser menu replaces the built-in one, which is switched off above.
            .ContextMenuStrip = BrowserContextMenu
            .Name = StringLookup.GetText(-2120333341)
            .Size = New System.Drawing.Size(440, 320)
            .ContextMenu = Nothing
        End With

        Dim saveButt As New Button
        With saveButt
            .Location = New System.Drawing.Point(10, 393)
            .Name = StringLookup.GetText(-2120333356)
            .Size = New System.Drawing.Size(220, 32)
            .Text = StringLookup.GetText(-2120333370)
            .UseVisualStyleBackColor = True
        End With

        Dim close As New Button
        With close
            .Location = New System.Drawing.Point(229, 393)
            .Name = StringLookup.GetText(-2120333379)
            .Size = New System.Drawing.Size(220, 32)
            .Text = StringLookup.GetText(-2120333396)
            .UseVisualStyleBackColor = True
        End With

        Dim lbl As New Label
        With lbl
            .Location = New System.Drawing.Point(23, 335)
            .Name = StringLookup.GetText(-2120333408)
            .Size = New System.Drawing.Size(413, 15)
            .Text = StringLookup.GetText(-2120333420)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Font = New Font(lbl.Font, FontStyle.Bold)
        End With

        Dim img As New PictureBox
        With img
            ' The picture is read from the form's own resource set under a fixed key.
            .Image = CType(resources.GetObject(StringLookup.GetText(-2120333475)), System.Drawing.Image)
            .Location = New System.Drawing.Point(71, 355)
            .Name = StringLookup.GetText(-2120333496)
            .Size = New System.Drawing.Size(32, 32)
            .TabStop = False

        End With

        Dim linkButt As New Button
        With linkButt
            .Location = New System.Drawing.Point(109, 355)
            .Name = StringLookup.GetText(-2120333511)
            .Size = New System.Drawing.Size(281, 32)
            .Font = New Drawing.Font(StringLookup.GetText(-2120333530), 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            ' The comparison button sends the selected slot's results to a server through
            ' butCompareClick.
            .Text = "NBCA"
            .UseVisualStyleBackColor = True
        End With

        ' The browser, buttons, label and picture are added to the tab only after each has been
        ' fully set up.
        tp.Controls.Add(resWeb(BenchmarkRunner.RunIndex))
        tp.Controls.Add(saveButt)
        tp.Controls.Add(close)
        tp.Controls.Add(lbl)
        tp.Controls.Add(linkButt)
        tp.Controls.Add(img)

        ' The handlers are attached to controls created for this tab only; the save and compare
        ' handlers find their slot from the selected tab, not from the sender.
        AddHandler saveButt.Click, AddressOf butSaveClick
        AddHandler linkButt.Click, AddressOf butCompareClick
        AddHandler close.Click, AddressOf butCloseClick
        AddHandler resWeb(BenchmarkRunner.RunIndex).Navigated, AddressOf resWebNavigated

        '' Avoid file existion doubling.
        If IO.File.Exists(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetText(-2120334104) & CStr(BenchmarkRunner.RunIndex) & StringLookup.GetText(-2120334114)) Then
            ' AppendText would add to an old file, so a leftover one for this slot is deleted
            ' first to start from empty.
            Kill(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetText(-2120334104) & CStr(BenchmarkRunner.RunIndex) & StringLookup.GetText(-2120334114))
        End If
        Dim SW As TextWriter = IO.File.AppendText(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetText(-2120334104) & CStr(BenchmarkRunner.RunIndex) & StringLookup.GetText(-2120334114))
        'Here is where we Write to TEMP file so the WebBrowser can Read it

        SW.WriteLine(StringLookup.GetText(-2120334126))
        SW.WriteLine(StringLookup.GetText(-2120334187))
        ' The file is written one line per field; text fields pass through HtmlEncode, while
        ' numeric fields are converted with CStr unescaped.
        SW.WriteLine(StringLookup.GetText(-2120334244) & CStr(BenchmarkRunner.TotalScore(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120333870))
        SW.WriteLine(WebUtility.HtmlEncode(CStr(BenchmarkRunner.RunDates(BenchmarkRunner.RunIndex))) & StringLookup.GetText(-2120333895))
        SW.WriteLine(WebUtility.HtmlEncode(CStr(BenchmarkRunner.OsNames(BenchmarkRunner.RunIndex))) & StringLookup.GetText(-2120333895))
        SW.WriteLine(WebUtility.HtmlEncode(CStr(BenchmarkRunner.ProcessorNames(BenchmarkRunner.RunIndex))) & StringLookup.GetText(-2120334768) & CStr(BenchmarkRunner.ClockSpeeds(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120333907))
        SW.WriteLine(StringLookup.GetText(-2120333923) & WebUtility.HtmlEncode(CStr(BenchmarkRunner.BiosNames(BenchmarkRunner.RunIndex))) & StringLookup.GetText(-2120333945))
        SW.WriteLine(StringLookup.GetText(-2120333964) & CStr(BenchmarkRunner.RamSizes(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120333977) & _
                         CStr(BenchmarkRunner.MemoryScore(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120334007))
        SW.WriteLine(StringLookup.GetText(-2120334029) & CStr(BenchmarkRunner.RamTransferTicks(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120334052))
        SW.WriteLine(StringLookup.GetText(-2120334067) & CStr(BenchmarkRunner.CpuScore(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120334007))
        SW.WriteLine(StringLookup.GetText(-2120332569) & CStr(BenchmarkRunner.CpuIntegerTicks(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120333895))
        SW.WriteLine(StringLookup.GetText(-2120332614) & CStr(BenchmarkRunner.CpuFloatTicks(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120333895))
        SW.WriteLine(StringLookup.GetText(-2120332650) & CStr(BenchmarkRunner.HashTicks(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120333895))
        SW.WriteLine(StringLookup.GetText(-2120332688) & CStr(BenchmarkRunner.GraphicsScore(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120334007))
        SW.WriteLine(StringLookup.GetText(-2120332729) & CStr(BenchmarkRunner.GraphicsFps(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120333895))
        SW.WriteLine(StringLookup.GetText(-2120332762) & CStr(BenchmarkRunner.DiskScore(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120334007))
        SW.WriteLine(StringLookup.GetText(-2120332291) & CStr(BenchmarkRunner.FreeDiskSpaces(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120332330))
        SW.WriteLine(StringLookup.GetText(-2120332343) & CStr(BenchmarkRunner.DiskTicks(BenchmarkRunner.RunIndex)) & StringLookup.GetText(-2120332371))
        SW.WriteLine(StringLookup.GetText(-2120332383))
        ' Closing flushes the writer, so the whole page is on disk before the browser is pointed
        ' at it.
        SW.Close()

        ' The browser loads the file through a fixed prefix put before the full path, and
        ' resWebNavigated deletes the file once the navigation has happened.
        resWeb(BenchmarkRunner.RunIndex).Navigate(StringLookup.GetText(-2120332406) & _
            My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetText(-2120334104) & CStr(BenchmarkRunner.RunIndex) & StringLookup.GetText(-2120334114))

    End Sub
    ''' <summary>
    ''' Detect when the WebBrowser Object completes the read.
    ''' </summary>
    ''' <remarks> 
    ''' KillFile 
    ''' </remarks>
    Sub resWebNavigated()
        ' The path uses the current RunIndex, which is the slot just shown when ShowResults has
        ' added it; a file that is already gone is ignored.
        Try
            Kill(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetText(-2120334104) & CStr(BenchmarkRunner.RunIndex) & StringLookup.GetText(-2120334114))
        Catch
            'File already deleted.
        End Try
    End Sub
    Sub butSaveClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Passes 1 as the sender, which the save handler never reads; saving happens only if the
        ' selected tab is still unsaved.
        SaveResultsToolStripMenuItemClick(1, System.EventArgs.Empty)
    End Sub
    Sub butMoreClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens a fixed target; unlike the other link handlers, no failure is caught here.
        Process.Start(StringLookup.GetText(-2120332420))

    End Sub
    ''' <summary>
    ''' Unsaved runs ask before closing, while loaded results close at once. RunIndex steps back in
    ''' both cases when the tab holds the newest slot.
    ''' </summary>
    Sub butCloseClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Under Mono, removing the selected tab while the focus is on its close button throws.
        tabControl.Focus()
        ' The close button always sits on the selected tab, so the selected tab is the one being
        ' closed.
        If tabControl.SelectedTab.Text = StringLookup.GetText(-2120334805) Then
            Dim rslt As Integer
            rslt = MessageBox.Show(StringLookup.GetText(-2120334829), AppInfo.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If rslt = MsgBoxResult.Yes Then
                ' RunIndex steps back only when this tab holds the newest slot; an older slot
                ' stays taken.
                If tabControl.SelectedTab.TabIndex = BenchmarkRunner.RunIndex Then BenchmarkRunner.RunIndex -= 1
                Me.tabControl.TabPages.Remove(tabControl.SelectedTab)
                ' Selects by position the index of the new newest slot, the same rule as
                ' FormClosing.
                tabControl.SelectedIndex = BenchmarkRunner.RunIndex
            End If
        Else
            If tabControl.SelectedTab.TabIndex = BenchmarkRunner.RunIndex Then BenchmarkRunner.RunIndex -= 1
            tabControl.TabPages.Remove(tabControl.SelectedTab)
            ' After closing a loaded result, the first tab is selected instead.
            tabControl.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Open the Comparison Web Page
    ''' </summary>
    ''' <remarks>
    ''' If we receive an ERROR from the server, we show it in this sub.
    ''' </remarks>
    Sub butCompareClick(ByVal sender As Object, ByVal e As EventArgs)
        ' The body is a fixed field name, the URL-escaped XML of the selected slot from genXML, a
        ' second fixed field name, and a checksum of the computed hardware ID.
        Dim postData As String = StringLookup.GetText(-2120332453) & Uri.EscapeDataString(genXML.OuterXml) & StringLookup.GetText(-2120332465) & _
                                 BuildInfo.makeChecksumFromVariable(HardwareId.ComputeId())

        ' With this off, the upload sends its body at once instead of first waiting for a
        ' 100-Continue reply from the server.
        ServicePointManager.Expect100Continue = False
        Dim post As Byte()
        ' The body is encoded as ASCII, which keeps every character because the escaped XML and
        ' the checksum text are plain ASCII.
        post = System.Text.ASCIIEncoding.ASCII.GetBytes(postData)
        Try
            Dim x As New Net.WebClient ' send the DATA
            x.Headers.Add(StringLookup.GetText(-2120332477), StringLookup.GetText(-2120332492))
            x.Headers.Add(StringLookup.GetText(-2120332502), StringLookup.GetText(-2120332519))
            Dim response() As Byte
            response = x.UploadData(StringLookup.GetText(-2120333071), post)
            ' The reply is compared as ASCII text with three fixed answers; the first offers to
            ' open a fixed page.
            If System.Text.ASCIIEncoding.ASCII.GetString(response) = StringLookup.GetText(-2120333109) Then
                Dim Rslt As MsgBoxResult = CType(MessageBox.Show(StringLookup.GetText(-2120333123), _
                                           StringLookup.GetText(-2120333255), _
                                           MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Asterisk), MsgBoxResult)
                If Rslt = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                    Process.Start(StringLookup.GetText(-2120333280))
                End If
            ElseIf System.Text.ASCIIEncoding.ASCII.GetString(response) = StringLookup.GetText(-2120332808) Then
                ' The two error answers become exceptions, so their messages reach the user
                ' through the Catch below.
                Throw New Exception(StringLookup.GetText(-2120332818))
            ElseIf System.Text.ASCIIEncoding.ASCII.GetString(response) = StringLookup.GetText(-2120335064) Then
                Throw New Exception(StringLookup.GetText(-2120332887))
            Else ' The actual data
                ' Any other reply is appended to a fixed prefix and opened as it is.
                Process.Start(StringLookup.GetText(-2120333020) & System.Text.ASCIIEncoding.ASCII.GetString(response))
            End If
        Catch ex As Exception
            ' Network failures and the server's error answers share this single message box, with
            ' the exception text added.
            MessageBox.Show(StringLookup.GetText(-2120331525) & ex.Message, StringLookup.GetText(-2120331127), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Sub FloatingPointOperationsToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles floatingPointOperationsToolStripMenuItem.Click
        ' The flag is cleared before each single test, so a cancel from an earlier test does not
        ' hide this result.
        BenchmarkRunner.IsCancelled = False
        Call BenchmarkRunner.BeginTest()
        ' Single tests write slot 0, the scratch slot no result tab uses, and do not open a result
        ' tab.
        BenchmarkRunner.CpuFloatTicks(0) = BenchmarkRunner.RunFloatTest()
        ' EndTest runs even when the test was cancelled; only the message below depends on
        ' IsCancelled.
        Call BenchmarkRunner.EndTest()
        If Not BenchmarkRunner.IsCancelled Then
            MessageBox.Show(BenchmarkRunner.CpuFloatTicks(0) & StringLookup.GetText(-2120331571), StringLookup.GetText(-2120331189), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    Sub IntegerOperationsToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles integerOperationsToolStripMenuItem.Click
        BenchmarkRunner.IsCancelled = False
        Call BenchmarkRunner.BeginTest()
        ' Same pattern as the float test: clear the flag, BeginTest, run into slot 0, EndTest,
        ' then report unless cancelled.
        BenchmarkRunner.CpuIntegerTicks(0) = BenchmarkRunner.RunMathTest()
        Call BenchmarkRunner.EndTest()
        If Not BenchmarkRunner.IsCancelled Then
            MessageBox.Show(BenchmarkRunner.CpuIntegerTicks(0) & StringLookup.GetText(-2120331611), StringLookup.GetText(-2120331189), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub
    Sub Md5HashingToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles md5hashingToolStripMenuItem.Click
        BenchmarkRunner.IsCancelled = False
        Call BenchmarkRunner.BeginTest()
        ' The hash test's ticks go to slot 0 just like the other single tests.
        BenchmarkRunner.HashTicks(0) = BenchmarkRunner.RunHashTest()
        Call BenchmarkRunner.EndTest()
        If Not BenchmarkRunner.IsCancelled Then
            MessageBox.Show(BenchmarkRunner.HashTicks(0) & StringLookup.GetText(-2120331646), StringLookup.GetText(-2120331189), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub
    Sub WriteSpeedTestToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles writeSpeedTestToolStripMenuItem.Click
        folderBt.Description = StringLookup.GetText(-2120331679)
        ' A cancelled dialog or an empty SelectedPath skips the disk test. The test writes under the
        ' chosen folder plus a fixed suffix.
        If folderBt.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Not folderBt.SelectedPath = String.Empty Then
            BenchmarkRunner.IsCancelled = False
            Call BenchmarkRunner.BeginTest()
            ' The path is set after BeginTest and before RunDiskTest is called, and is made of the
            ' chosen folder followed by a fixed suffix.
            NativeMethods.DiskTestPath = folderBt.SelectedPath & StringLookup.GetText(-2120331724)
            ' The disk result is converted to Single because the DiskTicks array holds Single
            ' values.
            BenchmarkRunner.DiskTicks(0) = CSng(BenchmarkRunner.RunDiskTest())
            Call BenchmarkRunner.EndTest()
            If Not BenchmarkRunner.IsCancelled Then
                MessageBox.Show(BenchmarkRunner.DiskTicks(0) & StringLookup.GetText(-2120331739), StringLookup.GetText(-2120331189), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Save the Results
    ''' </summary>
    ''' <remarks>
    ''' Save the results, even if clicked during execution of tests
    ''' </remarks>
    Sub SaveResultsToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles saveResultsToolStripMenuItem.Click
        ' Only an unsaved run can be saved; a tab that shows a loaded or already-saved result is
        ' left alone.
        If Me.tabControl.SelectedTab.Text = StringLookup.GetText(-2120334805) Then ' If this is a new results
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Not SaveFileDialog1.FileName = String.Empty Then 'If the user clicks "OK" 
                ' An existing file is deleted first, so the writer below starts a fresh file.
                If IO.File.Exists(SaveFileDialog1.FileName) Then _
                    Kill(SaveFileDialog1.FileName) ' Overwrite test
                ' The document comes from the selected tab's slot through genXML.
                Dim XMLFile As XmlDocument = genXML() ' Let the function genXML generate the output XML into object
                Dim writer As New XmlTextWriter(SaveFileDialog1.FileName, System.Text.Encoding.UTF8)
                writer.Formatting = System.Xml.Formatting.Indented
                ' The XML declaration is written before the document, in UTF-8 and indented.
                writer.WriteStartDocument()
                XMLFile.WriteTo(writer)
                writer.Close()
                ' Renaming the tab to the loaded-file caption means it no longer counts as unsaved
                ' anywhere else.
                tabControl.SelectedTab.Text = StringLookup.GetText(-2120333798) & Path.GetFileName(SaveFileDialog1.FileName)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one root element with a child per field, all from the selected tab's slot; the date,
    ''' OS name, processor name, clock speed, RAM size, BIOS caption and free disk space instead
    ''' come from the current machine and clock. The five test fields are also passed their codes,
    ''' which ShowResults reads back as attribute 1.
    ''' </summary>
    Function genXML() As XmlDocument
        Dim XDocument As New XmlDocument

        Dim Item As XmlElement = XDocument.CreateElement(StringLookup.GetText(-2120331770))

        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120335064), BenchmarkRunner.ReportTitles(tabControl.SelectedTab.TabIndex), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120335076), CStr(BenchmarkRunner.TotalScore(tabControl.SelectedTab.TabIndex)), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120335087), CStr(BenchmarkRunner.CpuScore(tabControl.SelectedTab.TabIndex)), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120335102), CStr(BenchmarkRunner.GraphicsScore(tabControl.SelectedTab.TabIndex)), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333577), CStr(BenchmarkRunner.DiskScore(tabControl.SelectedTab.TabIndex)), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333592), CStr(BenchmarkRunner.MemoryScore(tabControl.SelectedTab.TabIndex)), XDocument))
        ' The date is written as FormatDate of the present moment, the numeric form that
        ' ShowResults turns back into a date.
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333603), CStr(BuildInfo.FormatDate(Date.Now)), XDocument)) 'String Data
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333616), BuildInfo.CleanText(My.Computer.Info.OSFullName.ToString), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333623), BuildInfo.g_Processor, XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333640), CStr(BenchmarkRunner.ProcessorCounts(tabControl.SelectedTab.TabIndex)), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333652), CStr(BuildInfo.g_clockspeed), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333668), CStr(BuildInfo.RamSize), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333679), BuildInfo.SysName, XDocument)) 'String Data type
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333693), CStr(BenchmarkRunner.CpuIntegerTicks(tabControl.SelectedTab.TabIndex)), BenchmarkRunner.CpuIntegerCodes(tabControl.SelectedTab.TabIndex), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333709), CStr(BenchmarkRunner.CpuFloatTicks(tabControl.SelectedTab.TabIndex)), BenchmarkRunner.CpuFloatCodes(tabControl.SelectedTab.TabIndex), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333723), CStr(BenchmarkRunner.HashTicks(tabControl.SelectedTab.TabIndex)), BenchmarkRunner.HashCodes(tabControl.SelectedTab.TabIndex), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333742), CStr(BenchmarkRunner.GraphicsFps(tabControl.SelectedTab.TabIndex)), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333758), CStr(BenchmarkRunner.RamTransferTicks(tabControl.SelectedTab.TabIndex)), BenchmarkRunner.RamTransferCodes(tabControl.SelectedTab.TabIndex), XDocument))
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333769), CStr(BenchmarkRunner.DiskTicks(tabControl.SelectedTab.TabIndex)), BenchmarkRunner.DiskCodes(tabControl.SelectedTab.TabIndex), XDocument))
        ' Here the drive argument is Nothing, unlike ShowResults, and the value is again divided
        ' by 1024 and rounded to a whole number.
        Item.AppendChild(BuildInfo.makeXMLData(StringLookup.GetText(-2120333786), CStr(Math.Round(BuildInfo.GetFreeHardDiskSpace(Nothing) / 1024 * 100000 / 100000, 0)), XDocument))
        XDocument.AppendChild(Item)
        Return XDocument
    End Function
    ''' <summary>
    ''' Launch an old results
    ''' </summary>
    ''' <remarks>
    ''' Load some results in a new tab
    ''' </remarks>

    Sub OpenResultsToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles openResultsToolStripMenuItem.Click
        ' A cancelled dialog or an empty FileName skips the load.
        If openFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Not openFileDialog.FileName = String.Empty Then
            ' The chosen file goes through the same checksum checks as a file named on the command
            ' line.
            ShowResults(openFileDialog.FileName)
        End If
    End Sub
    ''' <summary>
    ''' Open Website, and execute speed test.
    ''' </summary>
    ''' <remarks>
    ''' Go to the website so the user can test his download and upload speed
    ''' </remarks>
    Sub InternetSpeedTestToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles internetSpeedTestToolStripMenuItem.Click
        Try
            ' A failure to open the page is swallowed without any message.
            System.Diagnostics.Process.Start(StringLookup.GetText(-2120331269))
        Catch ex As Exception
            ' No Internet Connection ?
        End Try
    End Sub
    ''' <summary>
    ''' Open Device Manager
    ''' </summary>
    ''' <remarks>
    ''' Open the device manager app ( requires administrator )
    ''' </remarks>
    Sub DeviceManagerToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles deviceManagerToolStripMenuItem.Click
        Try
            ' If the fixed target cannot be started, an error box is shown instead.
            System.Diagnostics.Process.Start(StringLookup.GetText(-2120331309))
        Catch ex As Exception
            MessageBox.Show(StringLookup.GetText(-2120331326), StringLookup.GetText(-2120331127), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Open help file
    ''' </summary>
    ''' <remarks>
    ''' Open the help page on the website.
    ''' </remarks>
    Sub HelpContentsToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles helpContentsToolStripMenuItem.Click
        Try
            ' A failure to open the help page is swallowed silently.
            System.Diagnostics.Process.Start(StringLookup.GetText(-2120331363))
        Catch ex As Exception
        End Try

    End Sub

    Private Sub RAMTranferSpeedToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles RAMTranferSpeedToolStripMenuItem.Click
        ' Same single-test pattern as the others, with the RAM transfer result converted to Single
        ' for slot 0.
        BenchmarkRunner.IsCancelled = False
        Call BenchmarkRunner.BeginTest()
        BenchmarkRunner.RamTransferTicks(0) = CSng(BenchmarkRunner.RunRamTransferTest())
        Call BenchmarkRunner.EndTest()
        If Not BenchmarkRunner.IsCancelled Then
            MessageBox.Show(BenchmarkRunner.RamTransferTicks(0) & StringLookup.GetText(-2120332371), StringLookup.GetText(-2120331189), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub
    ''' <summary>
    ''' Open a new Tab for the DirectX benchmarks.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub butDirectXClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnGame.Click
        ' The toolbar button and the ToolStripGame item both reach the same tab builder.
        DirectX()
    End Sub
    ''' <summary>
    ''' Opens a single browser tab on a fixed page; if a tab with that caption already exists, it is
    ''' only selected, so at most one such tab exists.
    ''' </summary>
    Private Function DirectX()

        For Each Tab As TabPage In tabControl.TabPages
            If Tab.Text = StringLookup.GetText(-2120331395) Then
                tabControl.SelectedTab = Tab
                Exit Function
            End If
        Next
        ' Takes a new slot for TabIndex and resWeb, but the result arrays are not resized, so this
        ' slot has no result values.
        BenchmarkRunner.RunIndex += 1

        Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(MainForm))
        Dim tp As New TabPage
        With tp
            .Name = StringLookup.GetText(-2120331415)
            .Padding = New Padding(3)
            .TabIndex = BenchmarkRunner.RunIndex
            .Text = StringLookup.GetText(-2120331395)
            .UseVisualStyleBackColor = True
        End With

        tabControl.Controls.Add(tp)
        ' Selected as itself, so the new tab becomes visible whatever its position.
        tabControl.SelectedTab = tp

        ' Only the browser array grows for this slot.
        ReDim Preserve resWeb(BenchmarkRunner.RunIndex)

        resWeb(BenchmarkRunner.RunIndex) = New WebBrowser
        With resWeb(BenchmarkRunner.RunIndex)
            .Location = New System.Drawing.Point(9, 10)
            .IsWebBrowserContextMenuEnabled = False
            .ContextMenuStrip = BrowserContextMenu
            .Name = StringLookup.GetText(-2120333341)
            .Size = New System.Drawing.Size(440, 327)
            .ContextMenu = Nothing
        End With

        Dim closeButt As New Button
        With closeButt
            .Location = New System.Drawing.Point(9, 386)
            .Name = StringLookup.GetText(-2120333379)
            .Size = New System.Drawing.Size(440, 35)
            .Text = StringLookup.GetText(-2120333396)
            .UseVisualStyleBackColor = True
        End With

        Dim moreToolsButt As New Button
        With moreToolsButt
            .Location = New System.Drawing.Point(9, 351)
            .Name = StringLookup.GetText(-2120331430)
            .Size = New System.Drawing.Size(440, 35)
            .Text = StringLookup.GetText(-2120331444)
            .Font = New Drawing.Font(StringLookup.GetText(-2120333530), 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            .UseVisualStyleBackColor = True
        End With

        tp.Controls.Add(resWeb(BenchmarkRunner.RunIndex))
        tp.Controls.Add(closeButt)
        tp.Controls.Add(moreToolsButt)

        ' Shares the result tabs' close handler; the caption is not the unsaved one, so it closes
        ' without asking and selects the first tab.
        AddHandler closeButt.Click, AddressOf butCloseClick
        AddHandler moreToolsButt.Click, AddressOf butMoreClick
        ' Navigates straight to a fixed address; no temp file is written for this tab.
        resWeb(BenchmarkRunner.RunIndex).Navigate(StringLookup.GetText(-2120331485))
    End Function

    Private Sub DGraphicsTestToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles DGraphicsTestToolStripMenuItem.Click
        BenchmarkRunner.IsCancelled = False
        ' Clears the cancel flag, then shows the graphics test form modally through its default
        ' instance.
        frmGraphicsTest.ShowDialog()
    End Sub

    Private Sub ToolStripGameClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripGame.Click
        DirectX()
    End Sub

    Private Sub RunWithoutGPUTestsToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles RunWithoutGPUTestsToolStripMenuItem.Click
        Dim tmp As New frmTest
        ' Set before showProcs, so the suite runs with its graphics part turned off.
        tmp.runGfx = False
        tmp.showProcs(True)
    End Sub

#Region "Browser Context Menu"

    Private Sub copyBrowser(ByVal sender As Object, ByVal e As EventArgs) Handles CopyToolStripMenuItem1.Click
        ' BrowserContextMenu is shared by every result browser. The command goes to the browser of
        ' the selected tab, whose TabIndex is its slot.
        resWeb(tabControl.SelectedTab.TabIndex).Document.ExecCommand(StringLookup.GetText(-2120332036), True, Nothing)
    End Sub

    Private Sub printBrowser(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenu.Click
        If Not (tabControl.SelectedTab.Text = StringLookup.GetText(-2120332045)) Or Not tabControl.SelectedTab.Text.Contains(StringLookup.GetText(-2120332064)) Then
            ' The print dialog is shown for the browser belonging to the selected tab's slot.
            resWeb(tabControl.SelectedTab.TabIndex).ShowPrintDialog()
        End If

    End Sub

    Private Sub printBrowser2(ByVal sender As Object, ByVal e As EventArgs) Handles PrintToolStripMenuItem1.Click
        ' The second print item reuses the same check and dialog.
        printBrowser(sender, e)
    End Sub

    Private Sub menuContextOpen(ByVal sender As Object, ByVal e As EventArgs) Handles fileToolStripMenuItem.Click
        ' When the selected tab's text equals one fixed caption or contains another, the Print and
        ' Save items are hidden while the File menu opens; otherwise both are shown.
        If tabControl.SelectedTab.Text = StringLookup.GetText(-2120332045) Or tabControl.SelectedTab.Text.Contains(StringLookup.GetText(-2120332064)) Then

            ToolStripMenu.Visible = False
            saveResultsToolStripMenuItem.Visible = False
        Else
            ToolStripMenu.Visible = True
            saveResultsToolStripMenuItem.Visible = True
        End If
    End Sub

#End Region

End Class
