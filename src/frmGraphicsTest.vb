''' <summary>
''' The single 3D graphics test: the screen size, full screen and anti-aliasing samples that
''' RunGraphicsTest takes, preset to the full run's 800x600, windowed, 4 samples.
''' </summary>
Public Class frmGraphicsTest

    Sub BtnStartClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Dim size As String() = cmbSize.Text.Split("x"c)
        BenchmarkRunner.IsCancelled = False
        Call BenchmarkRunner.BeginTest()
        Dim fps As Integer = BenchmarkRunner.RunGraphicsTest(CInt(size(1)), CInt(size(0)), chkFull.Checked, CInt(cmbSamples.Text), True)
        Call BenchmarkRunner.EndTest()
        If Not BenchmarkRunner.IsCancelled Then
            MessageBox.Show(fps & " FPS", StringLookup.GetText(-2120331189), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
        Me.Close()
    End Sub

    Sub BtnCloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
