<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTest
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Public WithEvents tmrProg As System.Windows.Forms.Timer
    Public WithEvents tmrMain As System.Windows.Forms.Timer
    Public progress As System.Windows.Forms.ProgressBar
    Public WithEvents btnStop As System.Windows.Forms.Button
    Public lblCurrent As System.Windows.Forms.Label
    Public pnlClose As System.Windows.Forms.Panel
    Friend WithEvents WarnLabel As System.Windows.Forms.Label
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ConnectButton As System.Windows.Forms.Button
    Friend WithEvents ProcessList As System.Windows.Forms.ListView
    Friend WithEvents IconImages As System.Windows.Forms.ImageList
    Friend WithEvents MainColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents Picture As System.Windows.Forms.PictureBox
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents lblProgress As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTest))
        Me.progress = New System.Windows.Forms.ProgressBar()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.lblCurrent = New System.Windows.Forms.Label()
        Me.tmrMain = New System.Windows.Forms.Timer(Me.components)
        Me.tmrProg = New System.Windows.Forms.Timer(Me.components)
        Me.pnlClose = New System.Windows.Forms.Panel()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.ConnectButton = New System.Windows.Forms.Button()
        Me.ProcessList = New System.Windows.Forms.ListView()
        Me.IconImages = New System.Windows.Forms.ImageList(Me.components)
        Me.WarnLabel = New System.Windows.Forms.Label()
        Me.MainColumn = New System.Windows.Forms.ColumnHeader()
        Me.Picture = New System.Windows.Forms.PictureBox()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.pnlClose.SuspendLayout()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'progress
        '
        resources.ApplyResources(Me.progress, "progress")
        Me.progress.Name = "progress"
        '
        'btnStop
        '
        resources.ApplyResources(Me.btnStop, "btnStop")
        Me.btnStop.Name = "btnStop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'lblCurrent
        '
        resources.ApplyResources(Me.lblCurrent, "lblCurrent")
        Me.lblCurrent.Name = "lblCurrent"
        '
        'tmrMain
        '
        Me.tmrMain.Interval = 2000
        '
        'pnlClose
        '
        Me.pnlClose.Controls.Add(Me.CancelButton)
        Me.pnlClose.Controls.Add(Me.ConnectButton)
        Me.pnlClose.Controls.Add(Me.ProcessList)
        Me.pnlClose.Controls.Add(Me.WarnLabel)
        resources.ApplyResources(Me.pnlClose, "pnlClose")
        Me.pnlClose.Name = "pnlClose"
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, "Button1")
        Me.CancelButton.Name = "Button1"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ConnectButton
        '
        resources.ApplyResources(Me.ConnectButton, "Button2")
        Me.ConnectButton.Name = "Button2"
        Me.ConnectButton.UseVisualStyleBackColor = True
        '
        'ProcessList
        '
        Me.ProcessList.LargeImageList = Me.IconImages
        resources.ApplyResources(Me.ProcessList, "lstProcs")
        Me.ProcessList.MultiSelect = False
        Me.ProcessList.Name = "lstProcs"
        Me.ProcessList.ShowGroups = False
        Me.ProcessList.UseCompatibleStateImageBehavior = False
        '
        'IconImages
        '
        Me.IconImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.IconImages, "imgIcons")
        Me.IconImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'WarnLabel
        '
        resources.ApplyResources(Me.WarnLabel, "Label1")
        Me.WarnLabel.Name = "Label1"
        '
        'Picture
        '
        Me.Picture.Image = AppInfo.TestPicture()
        resources.ApplyResources(Me.Picture, "pic")
        Me.Picture.Name = "pic"
        Me.Picture.TabStop = False
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Interval = 1000
        '
        'lblProgress
        '
        resources.ApplyResources(Me.lblProgress, "lblTime")
        Me.lblProgress.Name = "lblTime"
        '
        'frmTest
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlClose)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.progress)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.lblCurrent)
        Me.Controls.Add(Me.Picture)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTest"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.TopMost = True
        Me.pnlClose.ResumeLayout(False)
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
