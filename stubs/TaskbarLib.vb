' Stand-in for the Windows taskbar COM library (TaskbarLib), which these machines lack: the
' taskbar belongs to the host desktop, so these calls only accept the values and show nothing.
Namespace TaskbarLib
    Public Enum TBPFLAG
        TBPF_NOPROGRESS = 0
        TBPF_INDETERMINATE = 1
    End Enum

    Public Class TaskbarList
        Public Sub HrInit()
        End Sub

        Public Sub SetProgressState(ByVal hwnd As Integer, ByVal state As TBPFLAG)
        End Sub
    End Class
End Namespace
