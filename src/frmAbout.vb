Partial Public Class frmAbout
	
	Sub BtnOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
		' Close ends the dialog as Hide does; under Mono, Hide would leave the main window disabled.
		Me.Close()
	End Sub
	
	Sub FrmAboutLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' The version text replaces the resource text of lblVersion; lblAllTrademark keeps its own.
		lblVersion.Text = "Version " & Application.ProductVersion
	End Sub
    Sub LinkNBLinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkNB.LinkClicked
        Try
            ' Any launch failure is swallowed, so the click then does nothing.
            Process.Start("http://www.Obbenex.example")
        Catch : End Try
    End Sub
    Sub LinkNTNLinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkNTN.LinkClicked
        Try
            Process.Start("http://www.Obbenex.example")
        Catch : End Try
	End Sub
End Class
