''' <summary>
''' Captions, messages and pictures shared by the program's windows.
''' </summary>
Public Module AppInfo
    Public ReadOnly Title As String = "Benchmark"
    Public ReadOnly ErrorTitle As String = "Error"

    Public Function GetTitle() As String
        Return Title
    End Function

    ''' <summary>
    ''' The caption of the check shown before a run.
    ''' </summary>
    Public Function CheckCaption() As String
        Return Title
    End Function

    ''' <summary>
    ''' frmTest's picture: a blank placeholder.
    ''' </summary>
    Public Function TestPicture() As Image
        Return New Bitmap(1, 1)
    End Function

    ''' <summary>
    ''' Shown while the 3D scene loads.
    ''' </summary>
    Public Function LoadingMessage() As String
        Return "Loading"
    End Function
End Module
