Imports System.Collections.Concurrent
Imports System.Threading

''' <summary>
''' Runs test code on one thread, as the program runs its windows, and answers the modal dialogs
''' that the program opens on the way.
''' </summary>
Friend Module Ui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly uiThread As Thread = StartThread()
    ''' <summary>The texts of the message boxes answered so far.</summary>
    Public ReadOnly Messages As New List(Of String)

    Private Function StartThread() As Thread
        Dim t As New Thread(Sub()
                                For Each item As Action In work.GetConsumingEnumerable()
                                    item()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    Public Sub Run(ByVal action As Action)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        work.Add(Sub()
                     Try
                         action()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString())
    End Sub

    ''' <summary>
    ''' While the action runs, each modal dialog that opens is answered with the next result, and a
    ''' message box's text is kept in Messages.
    ''' </summary>
    Public Sub Answering(ByVal action As Action, ByVal ParamArray results As DialogResult())
        Dim answered As New HashSet(Of Form)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f) AndAlso answered.Count < results.Length Then
                                           Dim result As DialogResult = results(answered.Count)
                                           answered.Add(f)
                                           Messages.Add(MessageText(f))
                                           Dim button As Button = FindButton(f, result)
                                           If button Is Nothing Then
                                               f.BeginInvoke(Sub() f.DialogResult = result)
                                           Else
                                               f.BeginInvoke(Sub() button.PerformClick())
                                           End If
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The button that gives the result: OK stands for the dialog's own go-ahead button.
    ''' </summary>
    Private Function FindButton(ByVal parent As Control, ByVal result As DialogResult) As Button
        Dim names As String() = If(result = DialogResult.OK, {"OK", "Open", "Save", "Start"}, {result.ToString()})
        For Each item As Control In parent.Controls
            If TypeOf item Is Button AndAlso names.Contains(item.Text.Replace("&", "")) Then Return CType(item, Button)
            Dim inner As Button = FindButton(item, result)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Private Function MessageText(ByVal f As Form) As String
        Dim field As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If field Is Nothing Then Return f.Text
        Return CStr(field.GetValue(f))
    End Function
End Module
