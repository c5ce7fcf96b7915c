' Groups the Win32 and WMI calls the program uses: disk space, window, menu and icon functions,
' desktop composition, processor feature checks and a machine identifier. The module's public
' fields are shared program state; getHDDSize fills DiskFreeBytes as a side effect, so read that
' field only after the call. HardwareId.ComputeId joins processor, base-board and video-controller
' values read through WMI, hashes them with MD5 and caches the hash in _comID; BenchmarkWorkers
' uses the same MD5 for its report codes.
Imports MTV3D65
Imports System.Math
Imports System.Array
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.Win32
Imports System.Management
Imports System.Runtime.InteropServices


Public Module NativeMethods

    ''' <summary>
    ''' Without Auto, a Declare marshals strings as ANSI, which matches this A entry point; the
    ''' three ByRef Long arguments receive 64-bit byte counts.
    ''' </summary>
    Private Declare Function GetDiskFreeSpaceExA Lib "kernel32" (ByVal drv As String, ByRef UserFree As Long, ByRef disk As Long, ByRef freektotal As Long) As Long


    Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    Public Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal Hwnd As IntPtr, ByVal wMsg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Public Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    ''' <summary>
    ''' The caller owns the returned icon handle and releases it with DestroyIcon.
    ''' </summary>
    Public Declare Function ExtractIcon Lib "shell32.dll" Alias "ExtractIconA" (ByVal hInst As IntPtr, ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As IntPtr

    Private _Hwnd As IntPtr
    Public HardwareKey As String
    ''' <summary>
    ''' Holds bytes, not MB, unlike the value getHDDSize returns.
    ''' </summary>
    Public DiskFreeBytes As Long
    Public ProbeText As String
    Public ElapsedSeconds As Double
    Public LastPath As String
    Public LastMessage As String
    Public StatusText As String
    Public DiskTestPath As String


    Private Declare Function DwmIsCompositionEnabled Lib "dwmapi.dll" (ByRef enabled As Boolean) As Integer

    ''' <summary>
    ''' The size of the drive holding the path, in MB. The free bytes left to this user are kept in
    ''' DiskFreeBytes. Nothing counts as the empty path, the current folder, since Mono cannot pass
    ''' Nothing through a Declare's String.
    ''' </summary>
    Public Function getHDDSize(ByVal drive As String) As Long
        ' totalFree receives the drive's free bytes for all users but is not used.
        Dim total, totalFree As Long
        GetDiskFreeSpaceExA(drive & "", DiskFreeBytes, total, totalFree)
        ' Integer division truncates to whole MB: 500,107,862,016 bytes gives 476,940. If the call
        ' fails without writing total, total stays 0, and so does the result.
        Return total \ 1048576
    End Function

    Public Function IsCompositionEnabled() As Boolean
        Dim enabled As Boolean
        ' The returned status is ignored; if the call does not set enabled, it stays False.
        DwmIsCompositionEnabled(enabled)
        Return enabled
    End Function

    Public Sub disableControls(ByVal disable As Boolean, ByVal form As Form)
        ' Only the form's direct children change; controls nested in a container follow it,
        ' because a disabled parent disables its children.
        For Each item As Control In form.Controls
            item.Enabled = Not disable
        Next
    End Sub

    Public Sub UnhandledExceptionHandler(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        ' Shows the full exception text with its stack trace; for an exception that is truly
        ' unhandled, the process still ends after the dialog closes.
        MessageBox.Show(e.ExceptionObject.ToString(), AppInfo.ErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

#Region "Windows 7 Taskbar Progress, Overlay icon and updated tumbnail preview"
    ''' <summary>
    ''' With DllImport the empty body never runs; calls go to the user32 export of the same name.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Function GetSystemMenu(ByVal hWnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Private Function EnableMenuItem(ByVal hMenu As IntPtr, ByVal uIDEnableItem As Integer, ByVal uEnable As Integer) As Integer
    End Function

    <DllImport("user32.Dll")>
    Public Function GetMenuItemCount(ByVal hMenu As IntPtr) As Integer
    End Function
#End Region

End Module

Public NotInheritable Class CpuFeatures
    Private Declare Function IsProcessorFeaturePresent Lib "Kernel32.dll" (ByVal ProcessorFeature As Integer) As Boolean

    ''' <summary>
    ''' feature is a processor feature constant passed straight to the API; because this is an
    ''' instance member, it needs a CpuFeatures object.
    ''' </summary>
    Public Function IsPresent(ByVal feature As Integer) As Boolean
        Return IsProcessorFeaturePresent(feature)
    End Function
End Class

Public NotInheritable Class DesktopCompositor
    Public Declare Function DwmEnableComposition Lib "dwmapi.dll" (ByVal enable As Boolean) As Integer
End Class

Public NotInheritable Class HardwareId
    Private Shared _comID As String = String.Empty ' Deklaruje a inicializuje string "_comID". - Declares and inicializes string "_comID".

    ' Public zpřístupní ComID
    Public Shared Function ComputeId() As String
        ' Once set, _comID is never empty, because MD5 always yields 32 hex characters, so the WMI
        ' queries run only on the first call.
        If String.IsNullOrEmpty(_comID) Then
            ' pokud není načten, načte ComID
            _comID = MD5(GetProcessorID() + GetBaseBoardID() + GetVideoControllerID())
        End If
        Return _comID
    End Function

    ''' <summary>
    ''' Returns the result property of the first instance whose condition property equals the
    ''' looked-up value; a read that throws leaves result empty, and the search goes on.
    ''' </summary>
    Private Shared Function queryCOM(ByVal managementName As String, ByVal resultPropertyManagementName As String, ByVal conditionPropertyManagementName As String) As String
        Dim result As String = String.Empty
        Dim moClass As New ManagementClass(managementName)
        Dim moCollection As ManagementObjectCollection = moClass.GetInstances()
        For Each oMo As ManagementObject In moCollection
            If CStr(oMo(conditionPropertyManagementName)) = StringLookup.GetString(-2120322505) AndAlso result = String.Empty Then
                Try
                    result = oMo(resultPropertyManagementName).ToString()
                Catch
                End Try
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' The same search without the condition: the first instance whose property reads without error
    ''' gives the result.
    ''' </summary>
    Private Shared Function queryCOM(ByVal managementName As String, ByVal resultPropertyManagementName As String) As String
        Dim result As String = String.Empty
        Dim moClass As New ManagementClass(managementName)
        Dim moCollection As ManagementObjectCollection = moClass.GetInstances()
        For Each oMo As ManagementObject In moCollection
            If result = String.Empty Then
                Try
                    result = oMo(resultPropertyManagementName).ToString()
                Catch
                End Try
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' The MD5 hash of the text's UTF-8 bytes, as upper-case hex. Nothing hashes as the empty text.
    ''' </summary>
    Public Shared Function MD5(ByVal text As String) As String
        Using hasher As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            ' BitConverter.ToString turns the 16 hash bytes into 47 characters such as 0A-1B-...,
            ' and removing the dashes leaves 32.
            Return BitConverter.ToString(hasher.ComputeHash(System.Text.Encoding.UTF8.GetBytes(text & ""))).Replace("-", "")
        End Using
    End Function

    ' Get CPU Info
    ' -------------------------------------------------------------------------------------------------
    ' Get and combine Processor Information to one string
    ' returns String Processor Information
    Private Shared Function GetProcessorID() As String
        ' Six properties of one WMI class are joined with no separator; any property that cannot
        ' be read adds an empty string.
        Dim values(5) As String
        values(0) = queryCOM(StringLookup.GetString(-2120322518), StringLookup.GetString(-2120322533))
        values(1) = queryCOM(StringLookup.GetString(-2120322518), StringLookup.GetString(-2120322554))
        values(2) = queryCOM(StringLookup.GetString(-2120322518), StringLookup.GetString(-2120322066))
        values(3) = queryCOM(StringLookup.GetString(-2120322518), StringLookup.GetString(-2120322089))
        values(4) = queryCOM(StringLookup.GetString(-2120322518), StringLookup.GetString(-2120322110))

        values(5) = queryCOM(StringLookup.GetString(-2120322518), StringLookup.GetString(-2120322128))

        Return String.Concat(values)
    End Function

    ' -------------------------------------------------------------------------------------------------
    ' Get and combine BaseBoard Information to one string
    ' returns String BaseBoard Information
    Private Shared Function GetBaseBoardID() As String
        Return String.Concat(queryCOM(StringLookup.GetString(-2120322142), StringLookup.GetString(-2120322164)), queryCOM(StringLookup.GetString(-2120322142), StringLookup.GetString(-2120322533)), queryCOM(StringLookup.GetString(-2120322142), StringLookup.GetString(-2120334441) _
        ), queryCOM(StringLookup.GetString(-2120322142), StringLookup.GetString(-2120322089)))
    End Function

    ' -------------------------------------------------------------------------------------------------
    ' Get and combine VideoController Information to one string
    ' returns String VideoController String
    Private Shared Function GetVideoControllerID() As String
        ' Uses the conditional overload, so only a controller whose condition property matches
        ' contributes a value.
        Return queryCOM(StringLookup.GetString(-2120322176), StringLookup.GetString(-2120322216), StringLookup.GetString(-2120322231))
    End Function

End Class
