<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
	Inherits System.Windows.Forms.Form
	
	'System.Windows.Forms.Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	Private PictureBoxLogoNTN As System.Windows.Forms.PictureBox
	Private WithEvents linkNTN As System.Windows.Forms.LinkLabel
	Private WithEvents linkNB As System.Windows.Forms.LinkLabel
	Private lblVersion As System.Windows.Forms.Label
	Private lblCopyright As System.Windows.Forms.Label
	Private lblAllTrademark As System.Windows.Forms.Label
	Private lblNB As System.Windows.Forms.Label
	Private WithEvents btnOk As System.Windows.Forms.Button
	Friend WithEvents txtThanks As System.Windows.Forms.TextBox
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
		Me.btnOk = New System.Windows.Forms.Button
		Me.lblNB = New System.Windows.Forms.Label
		Me.lblAllTrademark = New System.Windows.Forms.Label
		Me.lblCopyright = New System.Windows.Forms.Label
		Me.lblVersion = New System.Windows.Forms.Label
		Me.linkNB = New System.Windows.Forms.LinkLabel
		Me.linkNTN = New System.Windows.Forms.LinkLabel
		Me.PictureBoxLogoNTN = New System.Windows.Forms.PictureBox
		Me.txtThanks = New System.Windows.Forms.TextBox
		CType(Me.PictureBoxLogoNTN, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'btnOk
		'
		resources.ApplyResources(Me.btnOk, "btnOk")
		Me.btnOk.Name = "btnOk"
		Me.btnOk.UseVisualStyleBackColor = True
		'
		'lblNB
		'
		resources.ApplyResources(Me.lblNB, "lblNB")
		Me.lblNB.Name = "lblNB"
		'
		'lblAllTrademark
		'
		resources.ApplyResources(Me.lblAllTrademark, "lblAllTrademark")
		Me.lblAllTrademark.Name = "lblAllTrademark"
		'
		'lblCopyright
		'
		resources.ApplyResources(Me.lblCopyright, "lblCopyright")
		Me.lblCopyright.Name = "lblCopyright"
		'
		'lblVersion
		'
		resources.ApplyResources(Me.lblVersion, "lblVersion")
		Me.lblVersion.Name = "lblVersion"
		'
		'linkNB
		'
		resources.ApplyResources(Me.linkNB, "linkNB")
		Me.linkNB.Name = "linkNB"
		Me.linkNB.TabStop = True
		'
		'linkNTN
		'
		resources.ApplyResources(Me.linkNTN, "linkNTN")
		Me.linkNTN.Name = "linkNTN"
		Me.linkNTN.TabStop = True
		'
		'PictureBoxLogoNTN
		'
		resources.ApplyResources(Me.PictureBoxLogoNTN, "PictureBoxLogoNTN")
		Me.PictureBoxLogoNTN.Name = "PictureBoxLogoNTN"
		Me.PictureBoxLogoNTN.TabStop = False
		'
		'txtThanks
		'
		Me.txtThanks.BackColor = System.Drawing.SystemColors.Window
		resources.ApplyResources(Me.txtThanks, "txtThanks")
		Me.txtThanks.Name = "txtThanks"
		Me.txtThanks.ReadOnly = True
		'
		'frmAbout
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ControlBox = False
		Me.Controls.Add(Me.txtThanks)
		Me.Controls.Add(Me.PictureBoxLogoNTN)
		Me.Controls.Add(Me.linkNTN)
		Me.Controls.Add(Me.linkNB)
		Me.Controls.Add(Me.lblVersion)
		Me.Controls.Add(Me.lblCopyright)
		Me.Controls.Add(Me.lblAllTrademark)
		Me.Controls.Add(Me.lblNB)
		Me.Controls.Add(Me.btnOk)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAbout"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		CType(Me.PictureBoxLogoNTN, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

End Class
