<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraphicsTest
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend lblSize As System.Windows.Forms.Label
    Friend cmbSize As System.Windows.Forms.ComboBox
    Friend chkFull As System.Windows.Forms.CheckBox
    Friend lblSamples As System.Windows.Forms.Label
    Friend cmbSamples As System.Windows.Forms.ComboBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.cmbSize = New System.Windows.Forms.ComboBox()
        Me.chkFull = New System.Windows.Forms.CheckBox()
        Me.lblSamples = New System.Windows.Forms.Label()
        Me.cmbSamples = New System.Windows.Forms.ComboBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(12, 15)
        Me.lblSize.Size = New System.Drawing.Size(110, 20)
        Me.lblSize.Text = "Screen size"
        '
        'cmbSize
        '
        Me.cmbSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSize.Items.AddRange(New Object() {"640x480", "800x600", "1024x768", "1280x720", "1920x1080"})
        Me.cmbSize.Location = New System.Drawing.Point(130, 12)
        Me.cmbSize.Size = New System.Drawing.Size(130, 21)
        Me.cmbSize.SelectedIndex = 1
        '
        'chkFull
        '
        Me.chkFull.Location = New System.Drawing.Point(130, 42)
        Me.chkFull.Size = New System.Drawing.Size(130, 20)
        Me.chkFull.Text = "Full screen"
        '
        'lblSamples
        '
        Me.lblSamples.Location = New System.Drawing.Point(12, 75)
        Me.lblSamples.Size = New System.Drawing.Size(110, 20)
        Me.lblSamples.Text = "Anti-aliasing"
        '
        'cmbSamples
        '
        Me.cmbSamples.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSamples.Items.AddRange(New Object() {"0", "2", "4", "8"})
        Me.cmbSamples.Location = New System.Drawing.Point(130, 72)
        Me.cmbSamples.Size = New System.Drawing.Size(130, 21)
        Me.cmbSamples.SelectedIndex = 2
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(12, 108)
        Me.btnStart.Size = New System.Drawing.Size(120, 28)
        Me.btnStart.Text = "Start"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(140, 108)
        Me.btnClose.Size = New System.Drawing.Size(120, 28)
        Me.btnClose.Text = "Close"
        '
        'frmGraphicsTest
        '
        Me.ClientSize = New System.Drawing.Size(274, 150)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.cmbSize)
        Me.Controls.Add(Me.chkFull)
        Me.Controls.Add(Me.lblSamples)
        Me.Controls.Add(Me.cmbSamples)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGraphicsTest"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "3D graphics test"
        Me.ResumeLayout(False)

    End Sub
End Class
