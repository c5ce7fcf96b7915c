Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's main window, shown once, and its private dialogs for the tests to fill in. My.Forms
''' keeps a window for each thread, so these are used inside Ui.Run alone.
''' </summary>
Friend Module Program
    Public ReadOnly Property Main As MainForm
        Get
            Dim form As MainForm = novabench3.My.Forms.MainForm
            If Not form.Visible Then
                form.Show()
                Application.DoEvents()
            End If
            Return form
        End Get
    End Property

    Public Function Dialog(Of T)(ByVal name As String) As T
        Return CType(GetType(MainForm).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main), T)
    End Function

    Public Function TempFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function
End Module
