Imports System.Text.RegularExpressions
Imports System.Xml

''' <summary>
''' The machine's summary gathered in MainFormLoad, and the helpers that write and check the values
''' of a result file.
''' </summary>
Public Module BuildInfo
    Public g_Processor As String
    Public g_pSpeed As String
    Public g_DirectX As String
    Public g_clockspeed As Long
    ''' <summary>
    ''' Always in MB; measureRam names the unit shown in the summary.
    ''' </summary>
    Public RamSize As Double
    Public measureRam As String
    Public SysName As String

    Public Function CollapseSpaces(ByVal value As String) As String
        Return Regex.Replace(value, "\s+", " ")
    End Function

    ''' <summary>
    ''' Drops control characters, which an XML file cannot hold.
    ''' </summary>
    Public Function CleanText(ByVal value As String) As String
        Return Regex.Replace(value, "[\x00-\x1F\x7F]", "")
    End Function

    ''' <summary>
    ''' A date is saved as a number (an OLE Automation date) and read back with CDbl.
    ''' </summary>
    Public Function FormatDate(ByVal value As Date) As Double
        Return value.ToOADate()
    End Function

    Public Function FormatDate(ByVal value As Double) As Date
        Return Date.FromOADate(value)
    End Function

    ''' <summary>
    ''' Free space on the drive holding the path, in MB.
    ''' </summary>
    Public Function GetFreeHardDiskSpace(ByVal drive As String) As Double
        NativeMethods.getHDDSize(drive)
        Return NativeMethods.DiskFreeBytes / 1048576
    End Function

    ''' <summary>
    ''' An element holding the value, with its checksum as attribute 0.
    ''' </summary>
    Public Function makeXMLData(ByVal name As String, ByVal value As String, ByVal doc As XmlDocument) As XmlElement
        Dim element As XmlElement = doc.CreateElement(name)
        element.InnerText = value
        element.SetAttribute("sum", makeChecksumFromVariable(value))
        Return element
    End Function

    ''' <summary>
    ''' As above, with the test's result code as attribute 1.
    ''' </summary>
    Public Function makeXMLData(ByVal name As String, ByVal value As String, ByVal code As String, ByVal doc As XmlDocument) As XmlElement
        Dim element As XmlElement = makeXMLData(name, value, doc)
        element.SetAttribute("code", code)
        Return element
    End Function

    Public Function makeChecksumFromVariable(ByVal value As String) As String
        Return HardwareId.MD5(value)
    End Function
End Module
