' Stand-in for WMI (System.Management), which these machines lack: Mono's own assembly throws
' NotImplementedException. It answers the classes and properties that the program names in plain
' text from /proc and /sys: Win32_Processor (Name, MaxClockSpeed) and Win32_BIOS (Caption). Any
' other class has no instances, and an unknown property reads as Nothing.
Imports System.Collections.ObjectModel
Imports System.IO

Namespace System.Management
    Public Class ManagementObject
        Private ReadOnly values As Dictionary(Of String, Object)

        Friend Sub New(ByVal values As Dictionary(Of String, Object))
            Me.values = values
        End Sub

        ''' <summary>
        ''' An unknown property gives Nothing in this stub, whereas the System.Management indexer
        ''' throws a ManagementException for a property the class does not have.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Dim value As Object = Nothing
                values.TryGetValue(propertyName, value)
                Return value
            End Get
        End Property
    End Class

    Public Class ManagementObjectCollection
        Inherits ReadOnlyCollection(Of ManagementObject)

        Friend Sub New(ByVal className As String)
            MyBase.New(New List(Of ManagementObject))
            Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            If String.Equals(className, "Win32_Processor", StringComparison.OrdinalIgnoreCase) Then
                Dim info As Dictionary(Of String, String) = ReadCpuInfo()
                values("Name") = FirstOf(info, "model name", "Processor", "Hardware")
                Dim maxFreq As String = ReadFile("/sys/devices/system/cpu/cpu0/cpufreq/cpuinfo_max_freq")
                Dim mhz As String = FirstOf(info, "cpu MHz")
                If maxFreq <> "" Then
                    ' The speed is stored as a boxed Integer here, whereas WMI gives
                    ' Win32_Processor.MaxClockSpeed as a UInt32.
                    values("MaxClockSpeed") = CInt(CLng(maxFreq) \ 1000)
                ElseIf mhz <> "" Then
                    values("MaxClockSpeed") = CInt(Math.Round(Double.Parse(mhz, Globalization.CultureInfo.InvariantCulture)))
                Else
                    values("MaxClockSpeed") = 0
                End If
            ElseIf String.Equals(className, "Win32_BIOS", StringComparison.OrdinalIgnoreCase) Then
                Dim version As String = ReadFile("/sys/class/dmi/id/bios_version")
                If version = "" Then Return
                values("Caption") = version
            Else
                Return
            End If
            Items.Add(New ManagementObject(values))
        End Sub

        Private Shared Function ReadFile(ByVal path As String) As String
            Try
                Return File.ReadAllText(path).Trim()
            Catch
                Return ""
            End Try
        End Function

        Private Shared Function ReadCpuInfo() As Dictionary(Of String, String)
            Dim info As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each line As String In ReadFile("/proc/cpuinfo").Split(ControlChars.Lf)
                Dim colon As Integer = line.IndexOf(":"c)
                If colon > 0 AndAlso Not info.ContainsKey(line.Substring(0, colon).Trim()) Then
                    info(line.Substring(0, colon).Trim()) = line.Substring(colon + 1).Trim()
                End If
            Next
            Return info
        End Function

        Private Shared Function FirstOf(ByVal info As Dictionary(Of String, String), ByVal ParamArray keys As String()) As String
            For Each key As String In keys
                If info.ContainsKey(key) AndAlso info(key) <> "" Then Return info(key)
            Next
            Return ""
        End Function
    End Class

    Public Class ManagementClass
        Private ReadOnly className As String

        Public Sub New(ByVal path As String)
            className = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(className)
        End Function
    End Class

    ''' <summary>Takes a query of the form "select ... from Class".</summary>
    Public Class ManagementObjectSearcher
        Private ReadOnly className As String = ""

        Public Sub New(ByVal queryString As String)
            Dim words As String() = queryString.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            For i As Integer = 0 To words.Length - 2
                If words(i).Equals("from", StringComparison.OrdinalIgnoreCase) Then className = words(i + 1)
            Next
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection(className)
        End Function
    End Class
End Namespace
