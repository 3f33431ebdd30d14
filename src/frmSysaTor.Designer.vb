<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSysaTor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Russian Federation")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("1TV")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("A1")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Eurosport News")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Mir TV")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Muz TV")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("RBC")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("RTR Planeta")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Special Radio TV")
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Вести 24")
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Первый документальный")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Slovakia")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node2")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("UK")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node3")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Ukraine")
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node4")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Uzbekistan")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node1")
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Vietnam")
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node3")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSysaTor))
        mainMenu1 = New System.Windows.Forms.MainMenu
        mnuRegister = New System.Windows.Forms.MenuItem
        mnuExpired = New System.Windows.Forms.MenuItem
        mnuHide = New System.Windows.Forms.MenuItem
        mnuShow = New System.Windows.Forms.MenuItem
        mnuUpdate = New System.Windows.Forms.MenuItem
        mnuAbout = New System.Windows.Forms.MenuItem
        mnuExit = New System.Windows.Forms.MenuItem
        TabControl1 = New System.Windows.Forms.TabControl
        tv = New System.Windows.Forms.TabPage
        Tree1 = New System.Windows.Forms.TreeView
        cnmnuHideShowUpdateTv = New System.Windows.Forms.ContextMenu
        cnmnuHideTv = New System.Windows.Forms.MenuItem
        cnmnuShowAllTv = New System.Windows.Forms.MenuItem
        cnmnuUpdateTv = New System.Windows.Forms.MenuItem
        cnmnuAboutTV = New System.Windows.Forms.MenuItem
        cnmnuExitTv = New System.Windows.Forms.MenuItem
        ImageList1 = New System.Windows.Forms.ImageList
        radio = New System.Windows.Forms.TabPage
        Tree2 = New System.Windows.Forms.TreeView
        cnmnuHideShowUpdateRadio = New System.Windows.Forms.ContextMenu
        cnmnuHideRadio = New System.Windows.Forms.MenuItem
        cnmnuShowAllRadio = New System.Windows.Forms.MenuItem
        cnmnuUpdateRadio = New System.Windows.Forms.MenuItem
        cnmnuAboutRadio = New System.Windows.Forms.MenuItem
        cnmnuExitRadio = New System.Windows.Forms.MenuItem
        ImageList2 = New System.Windows.Forms.ImageList
        ie1 = New System.Windows.Forms.WebBrowser
        userchannels = New System.Windows.Forms.TabPage
        Tree3 = New System.Windows.Forms.TreeView
        cnmnuUserChannels = New System.Windows.Forms.ContextMenu
        cnmnuAdd = New System.Windows.Forms.MenuItem
        cnmnuEdit = New System.Windows.Forms.MenuItem
        cnmnuDelete = New System.Windows.Forms.MenuItem
        ImageList3 = New System.Windows.Forms.ImageList
        TabControl1.SuspendLayout()
        tv.SuspendLayout()
        radio.SuspendLayout()
        userchannels.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.mnuRegister)
        Me.mainMenu1.MenuItems.Add(Me.mnuExpired)
        '
        'mnuRegister
        '
        Me.mnuRegister.Text = "Register"
        '
        'mnuExpired
        '
        Me.mnuExpired.Enabled = False
        Me.mnuExpired.MenuItems.Add(Me.mnuHide)
        Me.mnuExpired.MenuItems.Add(Me.mnuShow)
        Me.mnuExpired.MenuItems.Add(Me.mnuUpdate)
        Me.mnuExpired.MenuItems.Add(Me.mnuAbout)
        Me.mnuExpired.MenuItems.Add(Me.mnuExit)
        Me.mnuExpired.Text = "days left"
        '
        'mnuHide
        '
        Me.mnuHide.Text = "Hide selected"
        '
        'mnuShow
        '
        Me.mnuShow.Text = "Show all"
        '
        'mnuUpdate
        '
        Me.mnuUpdate.Text = "Update channels list"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "Exit"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tv)
        Me.TabControl1.Controls.Add(Me.radio)
        Me.TabControl1.Controls.Add(Me.userchannels)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(240, 268)
        Me.TabControl1.TabIndex = 0
        '
        'tv
        '
        Me.tv.Controls.Add(Me.Tree1)
        Me.tv.Location = New System.Drawing.Point(0, 0)
        Me.tv.Name = "tv"
        Me.tv.Size = New System.Drawing.Size(240, 245)
        Me.tv.Text = "Tv"
        '
        'Tree1
        '
        Me.Tree1.ContextMenu = Me.cnmnuHideShowUpdateTv
        Me.Tree1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tree1.ImageIndex = 0
        Me.Tree1.ImageList = Me.ImageList1
        Me.Tree1.Location = New System.Drawing.Point(0, 0)
        Me.Tree1.Name = "Tree1"
        TreeNode2.ImageIndex = 2
        TreeNode2.SelectedImageIndex = 2
        TreeNode2.Text = "1TV"
        TreeNode3.ImageIndex = 2
        TreeNode3.SelectedImageIndex = 2
        TreeNode3.Text = "A1"
        TreeNode4.ImageIndex = 2
        TreeNode4.SelectedImageIndex = 2
        TreeNode4.Text = "Eurosport News"
        TreeNode5.ImageIndex = 2
        TreeNode5.SelectedImageIndex = 2
        TreeNode5.Text = "Mir TV"
        TreeNode6.ImageIndex = 2
        TreeNode6.SelectedImageIndex = 2
        TreeNode6.Text = "Muz TV"
        TreeNode7.ImageIndex = 2
        TreeNode7.SelectedImageIndex = 2
        TreeNode7.Text = "RBC"
        TreeNode8.ImageIndex = 2
        TreeNode8.SelectedImageIndex = 2
        TreeNode8.Text = "RTR Planeta"
        TreeNode9.ImageIndex = 2
        TreeNode9.SelectedImageIndex = 2
        TreeNode9.Text = "Special Radio TV"
        TreeNode10.ImageIndex = 2
        TreeNode10.SelectedImageIndex = 2
        TreeNode10.Text = "Вести 24"
        TreeNode11.ImageIndex = 2
        TreeNode11.SelectedImageIndex = 2
        TreeNode11.Text = "Первый документальный"
        TreeNode1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode2, TreeNode3, TreeNode4, TreeNode5, TreeNode6, TreeNode7, TreeNode8, TreeNode9, TreeNode10, TreeNode11})
        TreeNode1.SelectedImageIndex = 0
        TreeNode1.Text = "Russian Federation"
        TreeNode13.Text = "Node2"
        TreeNode12.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode13})
        TreeNode12.Text = "Slovakia"
        TreeNode15.Text = "Node3"
        TreeNode14.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode15})
        TreeNode14.Text = "UK"
        TreeNode17.Text = "Node4"
        TreeNode16.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode17})
        TreeNode16.Text = "Ukraine"
        TreeNode19.Text = "Node1"
        TreeNode18.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode19})
        TreeNode18.Text = "Uzbekistan"
        TreeNode21.Text = "Node3"
        TreeNode20.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode21})
        TreeNode20.Text = "Vietnam"
        Me.Tree1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode12, TreeNode14, TreeNode16, TreeNode18, TreeNode20})
        Me.Tree1.SelectedImageIndex = 0
        Me.Tree1.Size = New System.Drawing.Size(240, 245)
        Me.Tree1.TabIndex = 0
        '
        'cnmnuHideShowUpdateTv
        '
        Me.cnmnuHideShowUpdateTv.MenuItems.Add(Me.cnmnuHideTv)
        Me.cnmnuHideShowUpdateTv.MenuItems.Add(Me.cnmnuShowAllTv)
        Me.cnmnuHideShowUpdateTv.MenuItems.Add(Me.cnmnuUpdateTv)
        Me.cnmnuHideShowUpdateTv.MenuItems.Add(Me.cnmnuAboutTV)
        Me.cnmnuHideShowUpdateTv.MenuItems.Add(Me.cnmnuExitTv)
        '
        'cnmnuHideTv
        '
        Me.cnmnuHideTv.Text = "Hide selected"
        '
        'cnmnuShowAllTv
        '
        Me.cnmnuShowAllTv.Text = "Show all"
        '
        'cnmnuUpdateTv
        '
        Me.cnmnuUpdateTv.Text = "Update channels list"
        '
        'cnmnuAboutTV
        '
        Me.cnmnuAboutTV.Text = "About"
        '
        'cnmnuExitTv
        '
        Me.cnmnuExitTv.Text = "Exit"
        '
        'ImageList1
        '
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        '
        'radio
        '
        Me.radio.Controls.Add(Me.Tree2)
        Me.radio.Controls.Add(Me.ie1)
        Me.radio.Location = New System.Drawing.Point(0, 0)
        Me.radio.Name = "radio"
        Me.radio.Size = New System.Drawing.Size(232, 242)
        Me.radio.Text = "Radio"
        '
        'Tree2
        '
        Me.Tree2.ContextMenu = Me.cnmnuHideShowUpdateRadio
        Me.Tree2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tree2.ImageIndex = 0
        Me.Tree2.ImageList = Me.ImageList2
        Me.Tree2.Location = New System.Drawing.Point(0, 0)
        Me.Tree2.Name = "Tree2"
        Me.Tree2.SelectedImageIndex = 0
        Me.Tree2.Size = New System.Drawing.Size(232, 242)
        Me.Tree2.TabIndex = 1
        '
        'cnmnuHideShowUpdateRadio
        '
        Me.cnmnuHideShowUpdateRadio.MenuItems.Add(Me.cnmnuHideRadio)
        Me.cnmnuHideShowUpdateRadio.MenuItems.Add(Me.cnmnuShowAllRadio)
        Me.cnmnuHideShowUpdateRadio.MenuItems.Add(Me.cnmnuUpdateRadio)
        Me.cnmnuHideShowUpdateRadio.MenuItems.Add(Me.cnmnuAboutRadio)
        Me.cnmnuHideShowUpdateRadio.MenuItems.Add(Me.cnmnuExitRadio)
        '
        'cnmnuHideRadio
        '
        Me.cnmnuHideRadio.Text = "Hide selected"
        '
        'cnmnuShowAllRadio
        '
        Me.cnmnuShowAllRadio.Text = "Show all"
        '
        'cnmnuUpdateRadio
        '
        Me.cnmnuUpdateRadio.Text = "Update channels list"
        '
        'cnmnuAboutRadio
        '
        Me.cnmnuAboutRadio.Text = "About"
        '
        'cnmnuExitRadio
        '
        Me.cnmnuExitRadio.Text = "Exit"
        '
        'ImageList2
        '
        Me.ImageList2.Images.Clear()
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        '
        'ie1
        '
        Me.ie1.Location = New System.Drawing.Point(8, 8)
        Me.ie1.Name = "ie1"
        Me.ie1.Size = New System.Drawing.Size(0, 0)
        Me.ie1.Visible = False
        '
        'userchannels
        '
        Me.userchannels.Controls.Add(Me.Tree3)
        Me.userchannels.Location = New System.Drawing.Point(0, 0)
        Me.userchannels.Name = "userchannels"
        Me.userchannels.Size = New System.Drawing.Size(232, 242)
        Me.userchannels.Text = "User channels"
        '
        'Tree3
        '
        Me.Tree3.ContextMenu = Me.cnmnuUserChannels
        Me.Tree3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tree3.ImageIndex = 0
        Me.Tree3.ImageList = Me.ImageList3
        Me.Tree3.Location = New System.Drawing.Point(0, 0)
        Me.Tree3.Name = "Tree3"
        Me.Tree3.SelectedImageIndex = 0
        Me.Tree3.Size = New System.Drawing.Size(232, 242)
        Me.Tree3.TabIndex = 0
        '
        'cnmnuUserChannels
        '
        Me.cnmnuUserChannels.MenuItems.Add(Me.cnmnuAdd)
        Me.cnmnuUserChannels.MenuItems.Add(Me.cnmnuEdit)
        Me.cnmnuUserChannels.MenuItems.Add(Me.cnmnuDelete)
        '
        'cnmnuAdd
        '
        Me.cnmnuAdd.Text = "Add channel"
        '
        'cnmnuEdit
        '
        Me.cnmnuEdit.Text = "Edit channel"
        '
        'cnmnuDelete
        '
        Me.cnmnuDelete.Text = "Delete channel"
        '
        'ImageList3
        '
        Me.ImageList3.Images.Clear()
        Me.ImageList3.Images.Add(CType(resources.GetObject("resource6"), System.Drawing.Icon))
        '
        'frmSysaTor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.TabControl1)
        Me.KeyPreview = True
        Me.Menu = Me.mainMenu1
        Me.Name = "frmSysaTor"
        Me.Text = "ZalvoTia & Radio"
        Me.TabControl1.ResumeLayout(False)
        Me.tv.ResumeLayout(False)
        Me.radio.ResumeLayout(False)
        Me.userchannels.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents radio As System.Windows.Forms.TabPage
    Friend WithEvents Tree1 As System.Windows.Forms.TreeView
    Friend WithEvents Tree2 As System.Windows.Forms.TreeView
    Friend WithEvents tv As System.Windows.Forms.TabPage
    Friend WithEvents ie1 As System.Windows.Forms.WebBrowser
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents mnuRegister As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExpired As System.Windows.Forms.MenuItem
    Friend WithEvents userchannels As System.Windows.Forms.TabPage
    Friend WithEvents Tree3 As System.Windows.Forms.TreeView
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents cnmnuUserChannels As System.Windows.Forms.ContextMenu
    Friend WithEvents cnmnuAdd As System.Windows.Forms.MenuItem
    Friend WithEvents cnmnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents cnmnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents cnmnuHideShowUpdateTv As System.Windows.Forms.ContextMenu
    Friend WithEvents cnmnuHideTv As System.Windows.Forms.MenuItem
    Friend WithEvents cnmnuShowAllTv As System.Windows.Forms.MenuItem
    Friend WithEvents cnmnuUpdateTv As System.Windows.Forms.MenuItem
    Friend WithEvents cnmnuHideShowUpdateRadio As System.Windows.Forms.ContextMenu
    Friend WithEvents cnmnuHideRadio As System.Windows.Forms.MenuItem
    Friend WithEvents cnmnuShowAllRadio As System.Windows.Forms.MenuItem
    Friend WithEvents cnmnuUpdateRadio As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHide As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUpdate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents cnmnuAboutTV As System.Windows.Forms.MenuItem
    Friend WithEvents cnmnuAboutRadio As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents cnmnuExitTv As System.Windows.Forms.MenuItem
    Friend WithEvents cnmnuExitRadio As System.Windows.Forms.MenuItem

End Class
