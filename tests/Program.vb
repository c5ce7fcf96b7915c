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

    ''' <summary>
    ''' Clicks the selected tab's close button after giving it the focus, as a mouse click does.
    ''' </summary>
    Public Sub ClickClose()
        Dim close As Control = Main.tabControl.SelectedTab.Controls(StringLookup.GetText(-2120333379))
        close.Focus()
        CType(close, Button).PerformClick()
    End Sub

    Public Function TempFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function
End Module
