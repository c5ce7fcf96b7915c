''' <summary>
''' The benchmark workers, each started on its own thread by BenchmarkRunner. A worker sets
''' ProgressOutput once, when its result is ready: the code marker, a separator, a six-digit code
''' taken from the result's checksum, the end marker, a separator, the value and an 11-character
''' unit.
''' </summary>
Public NotInheritable Class BenchmarkWorkers

    Private Shared Sub Report(ByVal value As Double, ByVal unit As String)
        Dim text As String = CStr(value)
        Dim code As String = (Convert.ToInt64(HardwareId.MD5(text).Substring(0, 8), 16) Mod 1000000).ToString("000000")
        BenchmarkRunner.ProgressOutput = StringLookup.GetString(-2120322899) & ":" & code & StringLookup.GetString(-2120322890) & ":" & text & unit
    End Sub

    ''' <summary>
    ''' The runner multiplies the rate by the processor count, so it is kept within Integer after that.
    ''' </summary>
    Private Shared Sub ReportRate(ByVal operations As Long, ByVal watch As Stopwatch)
        Report(Math.Min(Math.Round(operations / watch.Elapsed.TotalSeconds), Integer.MaxValue \ Environment.ProcessorCount), " ops/second")
    End Sub

    ''' <summary>
    ''' Integer operations until tmrMain sets TestCompleted. One operation is a pass of the inner
    ''' loop: a multiply, an add, a division, a modulus and two logic operations.
    ''' </summary>
    Public Shared Sub MathThread()
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Dim operations As Long = 0
        Dim a As Integer = 1, b As Integer = 7
        Do Until Threading.Volatile.Read(BenchmarkRunner.TestCompleted)
            For i As Integer = 1 To 1000
                a = ((a * 31 + b) Mod 1000003) Xor i
                b = (b + a \ 7) And &HFFFF
            Next
            operations += 1000
        Loop
        ReportRate(operations, watch)
    End Sub

    ''' <summary>
    ''' Floating-point operations until tmrMain sets TestCompleted. One operation is a pass of the
    ''' inner loop: two multiplies, two adds, a division and a square root.
    ''' </summary>
    Public Shared Sub FloatThread()
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Dim operations As Long = 0
        Dim x As Double = 1.5, y As Double = 2.5
        Do Until Threading.Volatile.Read(BenchmarkRunner.TestCompleted)
            For i As Integer = 1 To 1000
                x = Math.Sqrt(x * 1.000001 + y) / 1.1
                y = y * 0.999999 + x
            Next
            operations += 1000
        Loop
        ReportRate(operations, watch)
    End Sub

    ''' <summary>
    ''' MD5 hashes of a 64-byte block, each round hashing the previous result into it, for two
    ''' seconds. Reports hashes per second.
    ''' </summary>
    Public Shared Sub HashThread()
        Dim block(63) As Byte
        Dim hashes As Long = 0
        Using hasher As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Dim watch As Stopwatch = Stopwatch.StartNew()
            Do While watch.ElapsedMilliseconds < 2000
                Buffer.BlockCopy(hasher.ComputeHash(block), 0, block, 0, 16)
                hashes += 1
            Loop
            Report(Math.Round(hashes / watch.Elapsed.TotalSeconds), " hashes/sec")
        End Using
    End Sub

    ''' <summary>
    ''' RAM transfer speed: copies a 32 MB block in memory for two seconds. Reports MB per second.
    ''' </summary>
    Public Shared Sub RamTransferThread()
        Dim source(32 * 1048576 - 1) As Byte, target(32 * 1048576 - 1) As Byte
        Dim copied As Long = 0
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do While watch.ElapsedMilliseconds < 2000
            Buffer.BlockCopy(source, 0, target, 0, source.Length)
            copied += 32
        Loop
        Report(Math.Round(copied / watch.Elapsed.TotalSeconds), " MB per sec")
    End Sub

    ''' <summary>
    ''' Write speed: writes 64 MB to a test file at NativeMethods.DiskTestPath, flushed to disk, then
    ''' deletes it. Reports MB per second.
    ''' </summary>
    Public Shared Sub DiskThread()
        Dim block(1048575) As Byte
        Call New Random().NextBytes(block)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Using file As New IO.FileStream(NativeMethods.DiskTestPath, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None, 65536, IO.FileOptions.WriteThrough)
            For i As Integer = 1 To 64
                file.Write(block, 0, block.Length)
            Next
            file.Flush(True)
        End Using
        Dim seconds As Double = watch.Elapsed.TotalSeconds
        IO.File.Delete(NativeMethods.DiskTestPath)
        Report(Math.Round(64 / seconds, 2), " MB per sec")
    End Sub
End Class
