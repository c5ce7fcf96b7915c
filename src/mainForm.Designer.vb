Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.kernelMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.fileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.openResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.saveResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.exitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripProcessadorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.runAllTestsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunWithoutGPUTestsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripGame = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.floatingPointOperationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.integerOperationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.md5hashingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DGraphicsTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RAMTranferSpeedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.writeSpeedTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.kernelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.deviceManagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.internetSpeedTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.helpContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.novaBenchOnlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.aboutNovaBenchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnglishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeutschToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FrToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NederlandsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.中文ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.folderBt = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.openFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.BrowserContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabStart = New System.Windows.Forms.TabPage()
        Me.btnGame = New System.Windows.Forms.Button()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.picNet = New System.Windows.Forms.PictureBox()
        Me.picComp = New System.Windows.Forms.PictureBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.tabControl = New System.Windows.Forms.TabControl()
        Me.kernelMenuStrip.SuspendLayout()
        Me.BrowserContextMenu.SuspendLayout()
        Me.tabStart.SuspendLayout()
        CType(Me.picNet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picComp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'kernelMenuStrip
        '
        Me.kernelMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.fileToolStripMenuItem, Me.MenuStripProcessadorToolStripMenuItem, Me.ToolStripMenuItem1})
        resources.ApplyResources(Me.kernelMenuStrip, StringLookup.GetText(-2120328764))
        Me.kernelMenuStrip.Name = StringLookup.GetText(-2120328764)
        Me.kernelMenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'fileToolStripMenuItem
        '
        Me.fileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.openResultsToolStripMenuItem, Me.saveResultsToolStripMenuItem, Me.ToolStripMenu, Me.ToolStripSeparator1, Me.exitToolStripMenuItem})
        Me.fileToolStripMenuItem.Name = StringLookup.GetText(-2120328780)
        resources.ApplyResources(Me.fileToolStripMenuItem, StringLookup.GetText(-2120328780))
        '
        'openResultsToolStripMenuItem
        '
        resources.ApplyResources(Me.openResultsToolStripMenuItem, StringLookup.GetText(-2120328808))
        Me.openResultsToolStripMenuItem.Name = StringLookup.GetText(-2120328808)
        '
        'saveResultsToolStripMenuItem
        '
        resources.ApplyResources(Me.saveResultsToolStripMenuItem, StringLookup.GetText(-2120328841))
        Me.saveResultsToolStripMenuItem.Name = StringLookup.GetText(-2120328841)
        '
        'ToolStripMenu
        '
        resources.ApplyResources(Me.ToolStripMenu, StringLookup.GetText(-2120328878))
        Me.ToolStripMenu.Name = StringLookup.GetText(-2120328878)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = StringLookup.GetText(-2120328898)
        resources.ApplyResources(Me.ToolStripSeparator1, StringLookup.GetText(-2120328898))
        '
        'exitToolStripMenuItem
        '
        Me.exitToolStripMenuItem.Name = StringLookup.GetText(-2120328924)
        resources.ApplyResources(Me.exitToolStripMenuItem, StringLookup.GetText(-2120328924))
        '
        'MenuStripProcessadorToolStripMenuItem
        '
        Me.MenuStripProcessadorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.runAllTestsToolStripMenuItem, Me.RunWithoutGPUTestsToolStripMenuItem, Me.ToolStripSeparator4, Me.ToolStripGame, Me.ToolStripSeparator2, Me.ToolStripMenuItem3, Me.DGraphicsTestToolStripMenuItem, Me.ToolStripMenuItem2, Me.kernelToolStripMenuItem})
        Me.MenuStripProcessadorToolStripMenuItem.Name = StringLookup.GetText(-2120328952)
        resources.ApplyResources(Me.MenuStripProcessadorToolStripMenuItem, StringLookup.GetText(-2120328952))
        '
        'runAllTestsToolStripMenuItem
        '
        resources.ApplyResources(Me.runAllTestsToolStripMenuItem, StringLookup.GetText(-2120327443))
        Me.runAllTestsToolStripMenuItem.Name = StringLookup.GetText(-2120327443)
        '
        'RunWithoutGPUTestsToolStripMenuItem
        '
        Me.RunWithoutGPUTestsToolStripMenuItem.Name = StringLookup.GetText(-2120327480)
        resources.ApplyResources(Me.RunWithoutGPUTestsToolStripMenuItem, StringLookup.GetText(-2120327480))
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = StringLookup.GetText(-2120327522)
        resources.ApplyResources(Me.ToolStripSeparator4, StringLookup.GetText(-2120327522))
        '
        'ToolStripGame
        '
        resources.ApplyResources(Me.ToolStripGame, StringLookup.GetText(-2120327548))
        Me.ToolStripGame.Name = StringLookup.GetText(-2120327548)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = StringLookup.GetText(-2120327568)
        resources.ApplyResources(Me.ToolStripSeparator2, StringLookup.GetText(-2120327568))
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.floatingPointOperationsToolStripMenuItem, Me.integerOperationsToolStripMenuItem, Me.md5hashingToolStripMenuItem})
        Me.ToolStripMenuItem3.Name = StringLookup.GetText(-2120327594)
        resources.ApplyResources(Me.ToolStripMenuItem3, StringLookup.GetText(-2120327594))
        '
        'floatingPointOperationsToolStripMenuItem
        '
        Me.floatingPointOperationsToolStripMenuItem.Name = StringLookup.GetText(-2120327626)
        resources.ApplyResources(Me.floatingPointOperationsToolStripMenuItem, StringLookup.GetText(-2120327626))
        '
        'integerOperationsToolStripMenuItem
        '
        Me.integerOperationsToolStripMenuItem.Name = StringLookup.GetText(-2120327671)
        resources.ApplyResources(Me.integerOperationsToolStripMenuItem, StringLookup.GetText(-2120327671))
        '
        'md5hashingToolStripMenuItem
        '
        Me.md5hashingToolStripMenuItem.Name = StringLookup.GetText(-2120327202)
        resources.ApplyResources(Me.md5hashingToolStripMenuItem, StringLookup.GetText(-2120327202))
        '
        'DGraphicsTestToolStripMenuItem
        '
        Me.DGraphicsTestToolStripMenuItem.Name = StringLookup.GetText(-2120327236)
        resources.ApplyResources(Me.DGraphicsTestToolStripMenuItem, StringLookup.GetText(-2120327236))
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RAMTranferSpeedToolStripMenuItem, Me.writeSpeedTestToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = StringLookup.GetText(-2120327271)
        resources.ApplyResources(Me.ToolStripMenuItem2, StringLookup.GetText(-2120327271))
        '
        'RAMTranferSpeedToolStripMenuItem
        '
        Me.RAMTranferSpeedToolStripMenuItem.Name = StringLookup.GetText(-2120327308)
        resources.ApplyResources(Me.RAMTranferSpeedToolStripMenuItem, StringLookup.GetText(-2120327308))
        '
        'writeSpeedTestToolStripMenuItem
        '
        Me.writeSpeedTestToolStripMenuItem.Name = StringLookup.GetText(-2120327345)
        resources.ApplyResources(Me.writeSpeedTestToolStripMenuItem, StringLookup.GetText(-2120327345))
        '
        'kernelToolStripMenuItem
        '
        Me.kernelToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.deviceManagerToolStripMenuItem, Me.internetSpeedTestToolStripMenuItem})
        Me.kernelToolStripMenuItem.Name = StringLookup.GetText(-2120327383)
        resources.ApplyResources(Me.kernelToolStripMenuItem, StringLookup.GetText(-2120327383))
        '
        'deviceManagerToolStripMenuItem
        '
        Me.deviceManagerToolStripMenuItem.Name = StringLookup.GetText(-2120327414)
        resources.ApplyResources(Me.deviceManagerToolStripMenuItem, StringLookup.GetText(-2120327414))
        '
        'internetSpeedTestToolStripMenuItem
        '
        Me.internetSpeedTestToolStripMenuItem.Name = StringLookup.GetText(-2120327961)
        resources.ApplyResources(Me.internetSpeedTestToolStripMenuItem, StringLookup.GetText(-2120327961))
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.helpContentsToolStripMenuItem, Me.novaBenchOnlineToolStripMenuItem, Me.ToolStripSeparator3, Me.aboutNovaBenchToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = StringLookup.GetText(-2120328004)
        resources.ApplyResources(Me.ToolStripMenuItem1, StringLookup.GetText(-2120328004))
        '
        'helpContentsToolStripMenuItem
        '
        resources.ApplyResources(Me.helpContentsToolStripMenuItem, StringLookup.GetText(-2120328032))
        Me.helpContentsToolStripMenuItem.Name = StringLookup.GetText(-2120328032)
        '
        'novaBenchOnlineToolStripMenuItem
        '
        Me.novaBenchOnlineToolStripMenuItem.Name = StringLookup.GetText(-2120328068)
        resources.ApplyResources(Me.novaBenchOnlineToolStripMenuItem, StringLookup.GetText(-2120328068))
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = StringLookup.GetText(-2120328105)
        resources.ApplyResources(Me.ToolStripSeparator3, StringLookup.GetText(-2120328105))
        '
        'aboutNovaBenchToolStripMenuItem
        '
        resources.ApplyResources(Me.aboutNovaBenchToolStripMenuItem, StringLookup.GetText(-2120328131))
        Me.aboutNovaBenchToolStripMenuItem.Name = StringLookup.GetText(-2120328131)
        '
        'EnglishToolStripMenuItem
        '
        resources.ApplyResources(Me.EnglishToolStripMenuItem, StringLookup.GetText(-2120328169))
        Me.EnglishToolStripMenuItem.Name = StringLookup.GetText(-2120328169)
        '
        'DeutschToolStripMenuItem
        '
        Me.DeutschToolStripMenuItem.Name = StringLookup.GetText(-2120327690)
        resources.ApplyResources(Me.DeutschToolStripMenuItem, StringLookup.GetText(-2120327690))
        '
        'FrToolStripMenuItem
        '
        resources.ApplyResources(Me.FrToolStripMenuItem, StringLookup.GetText(-2120327719))
        Me.FrToolStripMenuItem.Name = StringLookup.GetText(-2120327719)
        '
        'NederlandsToolStripMenuItem
        '
        resources.ApplyResources(Me.NederlandsToolStripMenuItem, StringLookup.GetText(-2120327745))
        Me.NederlandsToolStripMenuItem.Name = StringLookup.GetText(-2120327745)
        '
        '中文ToolStripMenuItem
        '
        resources.ApplyResources(Me.中文ToolStripMenuItem, StringLookup.GetText(-2120327779))
        Me.中文ToolStripMenuItem.Name = StringLookup.GetText(-2120327779)
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = StringLookup.GetText(-2120330502)
        resources.ApplyResources(Me.SaveFileDialog1, StringLookup.GetText(-2120327826))
        '
        'openFileDialog
        '
        Me.openFileDialog.DefaultExt = StringLookup.GetText(-2120330502)
        resources.ApplyResources(Me.openFileDialog, StringLookup.GetText(-2120327839))
        '
        'imgList
        '
        Me.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.imgList, StringLookup.GetText(-2120327856))
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'BrowserContextMenu
        '
        Me.BrowserContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem1, Me.PrintToolStripMenuItem1})
        Me.BrowserContextMenu.Name = StringLookup.GetText(-2120327870)
        Me.BrowserContextMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        resources.ApplyResources(Me.BrowserContextMenu, StringLookup.GetText(-2120327894))
        '
        'CopyToolStripMenuItem1
        '
        Me.CopyToolStripMenuItem1.Name = StringLookup.GetText(-2120327917)
        resources.ApplyResources(Me.CopyToolStripMenuItem1, StringLookup.GetText(-2120327917))
        '
        'PrintToolStripMenuItem1
        '
        Me.PrintToolStripMenuItem1.Name = StringLookup.GetText(-2120334604)
        resources.ApplyResources(Me.PrintToolStripMenuItem1, StringLookup.GetText(-2120334604))
        '
        'tabStart
        '
        Me.tabStart.Controls.Add(Me.btnGame)
        Me.tabStart.Controls.Add(Me.txtVersion)
        Me.tabStart.Controls.Add(Me.picNet)
        Me.tabStart.Controls.Add(Me.picComp)
        Me.tabStart.Controls.Add(Me.lblVersion)
        Me.tabStart.Controls.Add(Me.btnStart)
        Me.tabStart.Controls.Add(Me.picLogo)
        resources.ApplyResources(Me.tabStart, StringLookup.GetText(-2120334634))
        Me.tabStart.Name = StringLookup.GetText(-2120334634)
        Me.tabStart.UseVisualStyleBackColor = True
        '
        'btnGame
        '
        resources.ApplyResources(Me.btnGame, StringLookup.GetText(-2120334647))
        Me.btnGame.Name = StringLookup.GetText(-2120334647)
        Me.btnGame.UseVisualStyleBackColor = True
        '
        'txtVersion
        '
        Me.txtVersion.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtVersion, StringLookup.GetText(-2120334661))
        Me.txtVersion.Name = StringLookup.GetText(-2120334661)
        Me.txtVersion.ReadOnly = True
        '
        'picNet
        '
        resources.ApplyResources(Me.picNet, StringLookup.GetText(-2120334680))
        Me.picNet.Name = StringLookup.GetText(-2120334680)
        Me.picNet.TabStop = False
        '
        'picComp
        '
        resources.ApplyResources(Me.picComp, StringLookup.GetText(-2120334691))
        Me.picComp.Name = StringLookup.GetText(-2120334691)
        Me.picComp.TabStop = False
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, StringLookup.GetText(-2120331240))
        Me.lblVersion.Name = StringLookup.GetText(-2120331240)
        '
        'btnStart
        '
        resources.ApplyResources(Me.btnStart, StringLookup.GetText(-2120334705))
        Me.btnStart.Name = StringLookup.GetText(-2120334705)
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'picLogo
        '
        resources.ApplyResources(Me.picLogo, StringLookup.GetText(-2120334722))
        Me.picLogo.Name = StringLookup.GetText(-2120334722)
        Me.picLogo.TabStop = False
        '
        'tabControl
        '
        Me.tabControl.Controls.Add(Me.tabStart)
        resources.ApplyResources(Me.tabControl, StringLookup.GetText(-2120334736))
        Me.tabControl.Name = StringLookup.GetText(-2120334736)
        Me.tabControl.SelectedIndex = 0
        '
        'MainForm
        '
        resources.ApplyResources(Me, StringLookup.GetText(-2120330839))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.kernelMenuStrip)
        Me.Controls.Add(Me.tabControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.kernelMenuStrip
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = StringLookup.GetText(-2120334751)
        Me.kernelMenuStrip.ResumeLayout(False)
        Me.kernelMenuStrip.PerformLayout()
        Me.BrowserContextMenu.ResumeLayout(False)
        Me.tabStart.ResumeLayout(False)
        Me.tabStart.PerformLayout()
        CType(Me.picNet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picComp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabControl.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents internetSpeedTestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents deviceManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private kernelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private openFileDialog As System.Windows.Forms.OpenFileDialog
    Private SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Private WithEvents md5hashingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private folderBt As System.Windows.Forms.FolderBrowserDialog
    Private WithEvents writeSpeedTestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents integerOperationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents floatingPointOperationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private kernelMenuStrip As System.Windows.Forms.MenuStrip
    Private WithEvents aboutNovaBenchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents novaBenchOnlineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents helpContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Private ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Private ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents runAllTestsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private MenuStripProcessadorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents exitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents saveResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents openResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents fileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RAMTranferSpeedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnglishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FrToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrowserContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RunWithoutGPUTestsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 中文ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NederlandsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents العربيةToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeutschToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DGraphicsTestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripGame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Private WithEvents tabStart As System.Windows.Forms.TabPage
    Friend WithEvents btnGame As System.Windows.Forms.Button
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Private WithEvents picNet As System.Windows.Forms.PictureBox
    Private WithEvents picComp As System.Windows.Forms.PictureBox
    Private WithEvents lblVersion As System.Windows.Forms.Label
    Private WithEvents btnStart As System.Windows.Forms.Button
    Private WithEvents picLogo As System.Windows.Forms.PictureBox
    Public WithEvents tabControl As System.Windows.Forms.TabControl

End Class
