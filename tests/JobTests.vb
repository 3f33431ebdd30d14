<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' One test a job, each through frmSysaTor as the program opens it.
Public Class JobTests

    ''' <summary>
    ''' Registry key where the trial counters RGG1 and RGG2 are read back; Reset deletes its parent
    ''' KLMSRVR, so each test starts without them.
    ''' </summary>
    Private Const Rgg As String = "HKEY_LOCAL_MACHINE\Software\Microsoft\KLMSRVR\RGG"

    ''' <summary>
    ''' xUnit makes a new instance for each test, so this gives every test a fresh database and no
    ''' registry marks; the assembly attribute stops tests from running in parallel on the same
    ''' file.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' Rows whose last value is 1 are hidden: Chile among countries, and Old TV and Hidden FM among
    ''' channels. Chile TV sits under hidden Chile, Kenya has radio rows only, and 'Broken' holds a
    ''' URL that cannot be played.
    ''' </summary>
    Private Shared Sub Seed()
        Sql("INSERT INTO Countries VALUES (1, 'Norway', 0), (2, 'Peru', 0), (3, 'Chile', 1), (4, 'Kenya', 0);" &
            "INSERT INTO tv VALUES (1, 1, 'Fjord TV', 'http://tv.example/fjord', 0), (2, 1, 'Old TV', 'http://tv.example/old', 1), (3, 2, 'Andes', 'http://tv.example/andes', 0), (4, 3, 'Chile TV', 'http://tv.example/chile', 0);" &
            "INSERT INTO radio VALUES (1, 1, 'Radio Bergen', 'http://radio.example/bergen', 0), (2, 4, 'Nairobi FM', 'http://radio.example/nairobi', 0), (3, 4, 'Hidden FM', 'http://radio.example/hidden', 1);" &
            "INSERT INTO userchannels (ChannelName, ChannelURL) VALUES ('Mine', 'http://my.example/a'), ('Broken', 'not a url')")
    End Sub

    ''' <summary>
    ''' Flattens a two-level tree into "Country/Channel" strings in node order; a country with no
    ''' children adds nothing, so an empty result means no channels at all.
    ''' </summary>
    Private Shared Function Channels(ByVal tree As TreeView) As String()
        Return tree.Nodes.Cast(Of TreeNode).SelectMany(Function(c) c.Nodes.Cast(Of TreeNode).Select(Function(n) c.Text & "/" & n.Text)).ToArray
    End Function

    ''' <summary>
    ''' Finds a country or channel by FullPath, which joins levels with the tree's PathSeparator (a
    ''' backslash by default); First throws if no node has that path.
    ''' </summary>
    Private Shared Function Node(ByVal tree As TreeView, ByVal path As String) As TreeNode
        Return tree.Nodes.Cast(Of TreeNode).SelectMany(Function(c) c.Nodes.Cast(Of TreeNode).Prepend(c)).First(Function(n) n.FullPath = path)
    End Function

    <Fact>
    Public Sub Start_OpensTheMainWindowWithItsTabs()
        Dim form As frmSysaTor = Start()
        Assert.True(form.Visible)
        Assert.Equal({"Tv", "Radio", "User channels"}, form.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
        form.Close()
    End Sub

    ''' <summary>
    ''' The first start writes a serial of 21 or more digits, offers 5 days, and sets RGG1 to 1; the
    ''' Register menu is enabled and the days entry is not.
    ''' </summary>
    <Fact>
    Public Sub Trial_FirstStartMakesTheRecord_ALaterDayCountsOne()
        Dim form As frmSysaTor = Start()
        Assert.Matches("^\d{21,}$", Sql("SELECT Srl FROM Lice").Rows(0)(0))
        Assert.Equal("5 days left", form.mnuExpired.Text)
        Assert.True(form.mnuRegister.Enabled)
        Assert.False(form.mnuExpired.Enabled)
        Assert.Equal(1, Microsoft.Win32.Registry.GetValue(Rgg, "RGG1", Nothing))
        form.Close()
        ' Moving the stored Date to another day makes the next start count a new trial day.
        Sql("UPDATE Lice SET Date='1/2/2026'")
        Start().Close()
        ' SQLite returns INTEGER columns as Int64, hence 1L: Times becomes 1 and RGG1 goes from 1
        ' to 2.
        Assert.Equal(1L, Sql("SELECT Times FROM Lice").Rows(0)(0))
        Assert.Equal(2, Microsoft.Win32.Registry.GetValue(Rgg, "RGG1", Nothing))
    End Sub

    ''' <summary>
    ''' Either value, RGG1 at 5 or RGG2 at 2, ends the trial. Start then opens only frmReg, Harness
    ''' cancels it, and the main form disposes itself during its own Load.
    ''' </summary>
    <Theory>
    <InlineData("RGG1", 5)>
    <InlineData("RGG2", 2)>
    Public Sub Trial_EndedOpensRegistration_CancelClosesTheProgram(ByVal name As String, ByVal value As Integer)
        Microsoft.Win32.Registry.SetValue(Rgg, name, value)
        Dim form As frmSysaTor = Start()
        Assert.Equal({"frmReg"}, Seen)
        Assert.True(form.IsDisposed)
    End Sub

    ''' <summary>
    ''' Norway keeps Fjord TV but not the hidden Old TV, and hidden Chile drops out with its
    ''' channel. Kenya has no TV rows, so Channels yields nothing for it either way.
    ''' </summary>
    <Fact>
    Public Sub Tv_ListsCountriesWithTheirChannels_HiddenLeftOut()
        Seed()
        Assert.Equal({"Norway/Fjord TV", "Peru/Andes"}, Channels(Start().Tree1))
    End Sub

    ''' <summary>
    ''' Hidden FM drops out while Nairobi FM stays, and the order-sensitive comparison expects
    ''' countries sorted by name.
    ''' </summary>
    <Fact>
    Public Sub Radio_ListsCountriesWithTheirStations_HiddenLeftOut()
        Seed()
        Assert.Equal({"Kenya/Nairobi FM", "Norway/Radio Bergen"}, Channels(Start().Tree2))
    End Sub

    ''' <summary>
    ''' Selecting a node plays it, and Harness records each URL passed to Go. In Tree3, Nodes(1) is
    ''' 'Mine' and Nodes(0) is 'Broken', so user channels are sorted by name; the bad URL shows a
    ''' message instead of reaching Go.
    ''' </summary>
    <Fact>
    Public Sub Play_HandsTheSelectedChannelToThePlayer()
        Seed()
        Dim form As frmSysaTor = Start()
        form.Tree1.SelectedNode = Node(form.Tree1, "Norway\Fjord TV")
        form.TabControl1.SelectedIndex = 1
        form.Tree2.SelectedNode = Node(form.Tree2, "Norway\Radio Bergen")
        form.TabControl1.SelectedIndex = 2
        form.Tree3.SelectedNode = form.Tree3.Nodes(1)
        Assert.Equal({"http://tv.example/fjord", "http://radio.example/bergen", "http://my.example/a"}, Urls)
        form.Tree3.SelectedNode = form.Tree3.Nodes(0)
        Assert.Equal({"Bad URL format"}, Seen)
    End Sub

    ''' <summary>
    ''' Builds a dialog answer that fills frmAdd's boxes and presses OK, which saves and closes it;
    ''' any other dialog type makes the cast throw.
    ''' </summary>
    Private Shared Function Enter(ByVal name As String, ByVal url As String) As Action(Of Form)
        Return Sub(dialog)
                   Dim add As frmAdd = dialog
                   add.txtName.Text = name
                   add.txtURL.Text = url
                   add.btnOK.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Beta is added before Alpha, yet the reloaded tree lists Alpha first, so Nodes(1) plays
    ''' Beta's URL.
    ''' </summary>
    <Fact>
    Public Sub AddUserChannel_SavesItAndListsIt()
        Dim form As frmSysaTor = Start()
        form.TabControl1.SelectedIndex = 2
        Answer = Enter("Beta", "http://b.example/live")
        form.cnmnuAdd.PerformClick()
        Answer = Enter("Alpha", "http://a.example/live")
        form.cnmnuAdd.PerformClick()
        Assert.Equal({"Alpha", "Beta"}, form.Tree3.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        form.Tree3.SelectedNode = form.Tree3.Nodes(1)
        Assert.Equal({"http://b.example/live"}, Urls)
    End Sub

    ''' <summary>
    ''' Alpha gets ChannelID 1. Cancel changes nothing; the second edit sees the old URL in the
    ''' dialog and renames the row to Gamma. Gamma keeps ID 1, which shows an UPDATE ran rather than
    ''' an INSERT, and it now sorts after Beta.
    ''' </summary>
    <Fact>
    Public Sub EditUserChannel_ChangesThatRow_CancelChangesNothing()
        Sql("INSERT INTO userchannels (ChannelName, ChannelURL) VALUES ('Alpha', 'http://a.example/old'), ('Beta', 'http://b.example/live')")
        Dim form As frmSysaTor = Start()
        form.TabControl1.SelectedIndex = 2
        form.Tree3.SelectedNode = form.Tree3.Nodes(0)
        Answer = Sub(dialog) CType(dialog, frmAdd).btnCancel.PerformClick()
        form.cnmnuEdit.PerformClick()
        Dim shown As String = Nothing
        Answer = Sub(dialog)
                     shown = CType(dialog, frmAdd).txtURL.Text
                     Enter("Gamma", "http://g.example/new")(dialog)
                 End Sub
        form.Tree3.SelectedNode = form.Tree3.Nodes(0)
        form.cnmnuEdit.PerformClick()
        Assert.Equal("http://a.example/old", shown)
        Assert.Equal({"Beta", "Gamma"}, form.Tree3.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.Equal(1L, Sql("SELECT ChannelID FROM userchannels WHERE ChannelName='Gamma'").Rows(0)(0))
        form.Tree3.SelectedNode = form.Tree3.Nodes(1)
        Assert.Equal("http://g.example/new", Urls.Last)
    End Sub

    ''' <summary>
    ''' OnPopup is invoked through reflection because the menu is never really shown; Edit and
    ''' Delete are enabled only when a node is selected.
    ''' </summary>
    <Fact>
    Public Sub DeleteUserChannel_AsksFirst_MenuNeedsASelection()
        Sql("INSERT INTO userchannels (ChannelName, ChannelURL) VALUES ('Alpha', 'http://a.example/'), ('Beta', 'http://b.example/')")
        Dim form As frmSysaTor = Start()
        Dim popup As MethodInfo = GetType(ContextMenu).GetMethod("OnPopup", BindingFlags.NonPublic Or BindingFlags.Instance)
        form.TabControl1.SelectedIndex = 2
        form.Tree3.SelectedNode = Nothing
        popup.Invoke(form.cnmnuUserChannels, {EventArgs.Empty})
        Assert.False(form.cnmnuEdit.Enabled Or form.cnmnuDelete.Enabled)
        form.Tree3.SelectedNode = form.Tree3.Nodes(0)
        popup.Invoke(form.cnmnuUserChannels, {EventArgs.Empty})
        Assert.True(form.cnmnuEdit.Enabled And form.cnmnuDelete.Enabled)
        ' The delete question appears twice: No leaves both rows, and Yes removes Alpha from the
        ' tree and the table.
        Answer = Sub(dialog) dialog.DialogResult = DialogResult.No
        form.cnmnuDelete.PerformClick()
        Assert.Equal(2, Sql("SELECT * FROM userchannels").Rows.Count)
        Answer = Sub(dialog) dialog.DialogResult = DialogResult.Yes
        form.cnmnuDelete.PerformClick()
        Assert.Equal({"Delete 'Alpha'?", "Delete 'Alpha'?"}, Seen)
        Assert.Equal({"Beta"}, form.Tree3.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.Equal("Beta", Sql("SELECT ChannelName FROM userchannels").Rows(0)(0))
    End Sub

    ''' <summary>
    ''' Hiding Fjord TV empties Norway's TV list, hiding Peru drops that country, and hiding Kenya
    ''' on the radio tab drops it from Tree2. Norway stays in Tree1 with no channels, and the
    ''' restart shows that every hide was stored in the database.
    ''' </summary>
    <Fact>
    Public Sub HideSelected_LeavesOutAChannelOrAWholeCountry()
        Seed()
        Dim form As frmSysaTor = Start()
        form.Tree1.SelectedNode = Node(form.Tree1, "Norway\Fjord TV")
        form.cnmnuHideTv.PerformClick()
        form.Tree1.SelectedNode = Node(form.Tree1, "Peru")
        form.cnmnuHideTv.PerformClick()
        form.TabControl1.SelectedIndex = 1
        form.Tree2.SelectedNode = Node(form.Tree2, "Kenya")
        form.cnmnuHideRadio.PerformClick()
        Assert.Equal({"Norway"}, form.Tree1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        form.Close()
        form = Start()
        Assert.Empty(Channels(form.Tree1))
        Assert.Equal({"Norway/Radio Bergen"}, Channels(form.Tree2))
    End Sub

    ''' <summary>
    ''' A single Show All, pressed from the radio menu, restores the hidden rows in both trees,
    ''' including Chile and its channel.
    ''' </summary>
    <Fact>
    Public Sub ShowAll_BringsBackHiddenCountriesAndChannels()
        Seed()
        Dim form As frmSysaTor = Start()
        form.cnmnuShowAllRadio.PerformClick()
        Assert.Equal({"Chile/Chile TV", "Norway/Fjord TV", "Norway/Old TV", "Peru/Andes"}, Channels(form.Tree1))
        Assert.Equal({"Kenya/Hidden FM", "Kenya/Nairobi FM", "Norway/Radio Bergen"}, Channels(form.Tree2))
    End Sub

    ''' <summary>
    ''' Serve(True) runs the channel server on a free port set as the proxy. After the update, both
    ''' trees show exactly the server's lists and the seeded-only rows are gone, while a listed
    ''' channel still plays with its URL.
    ''' </summary>
    <Fact>
    Public Sub Update_ReplacesTheListsWithTheServers()
        Seed()
        Serve(True)
        Dim form As frmSysaTor = Start()
        form.cnmnuUpdateTv.PerformClick()
        Assert.Equal({"Channels list was updated successfully"}, Seen)
        Assert.Equal({"Kenya/Savanna TV", "Norway/Fjord TV", "Norway/Nord News", "Peru/Andes Uno"}, Channels(form.Tree1))
        Assert.Equal({"Kenya/Nairobi FM", "Norway/Radio Bergen", "Peru/Radio Lima"}, Channels(form.Tree2))
        form.Tree1.SelectedNode = Node(form.Tree1, "Norway\Fjord TV")
        Assert.Equal({"http://tv.example/fjord"}, Urls)
    End Sub

    ''' <summary>
    ''' Serve(False) sets the proxy to a port where nothing listens, so the request fails, the
    ''' message is shown, and Tree1 keeps the seeded channels.
    ''' </summary>
    <Fact>
    Public Sub Update_WithNoServer_SaysSoAndKeepsTheLists()
        Seed()
        Serve(False)
        Dim form As frmSysaTor = Start()
        form.cnmnuUpdateRadio.PerformClick()
        Assert.Equal({"Connection problem. Try again later"}, Seen)
        Assert.Equal({"Norway/Fjord TV", "Peru/Andes"}, Channels(form.Tree1))
    End Sub

    ''' <summary>
    ''' An appended malformed line makes the update fail partway and show the same message as a
    ''' missing server. After a restart both seeded lists are intact, so nothing partial was kept.
    ''' Finally restores the file so later tests get the original list.
    ''' </summary>
    <Fact>
    Public Sub Update_AListWithABrokenLine_KeepsTheOldLists()
        Seed()
        Dim data As String = IO.Path.Combine(IO.Path.GetDirectoryName(Db), "channels.txt")
        Dim given As String = IO.File.ReadAllText(data)
        IO.File.WriteAllText(data, given & vbLf & "4;3")
        Serve(True)
        Dim form As frmSysaTor = Start()
        Try
            form.cnmnuUpdateTv.PerformClick()
        Finally
            IO.File.WriteAllText(data, given)
        End Try
        Assert.Equal({"Connection problem. Try again later"}, Seen)
        form.Close()
        form = Start()
        Assert.Equal({"Norway/Fjord TV", "Peru/Andes"}, Channels(form.Tree1))
        Assert.Equal({"Kenya/Nairobi FM", "Norway/Radio Bergen"}, Channels(form.Tree2))
        form.Close()
    End Sub

    ''' <summary>
    ''' Start runs first so SerialNumber holds this run's serial, and the server is then told that
    ''' serial is locked. The reply opens frmReg, stores a different serial, and sets RGG2 to 2, the
    ''' value the trial test shows ends the trial.
    ''' </summary>
    <Fact>
    Public Sub Update_ForALockedSerial_RemakesTheLicenceAndEndsTheTrial()
        Dim form As frmSysaTor = Start()
        Dim locked As String = SerialNumber
        Serve(True, locked)
        form.cnmnuUpdateTv.PerformClick()
        Assert.Equal("frmReg", Seen(0))
        Assert.NotEqual(locked, Sql("SELECT Srl FROM Lice").Rows(0)(0))
        Assert.Equal(2, Microsoft.Win32.Registry.GetValue(Rgg, "RGG2", Nothing))
    End Sub

    ''' <summary>
    ''' Answer acts only on frmReg, so the message boxes are cancelled by Settle. Serve may run
    ''' after Start because the request reads the default proxy when it is created. A missing server
    ''' gives the connection message, and the running server refuses the code; either way Reg keeps
    ''' the schema's value and the menu still reads Register.
    ''' </summary>
    <Fact>
    Public Sub Register_TheServerRefusesTheCode_NoServerIsSaid()
        Dim form As frmSysaTor = Start()
        Answer = Sub(dialog)
                     If TypeOf dialog IsNot frmReg Then Exit Sub
                     CType(dialog, frmReg).txtCode.Text = "123456"
                     CType(dialog, frmReg).btnRegister.PerformClick()
                 End Sub
        Serve(False)
        form.mnuRegister.PerformClick()
        Serve(True)
        form.mnuRegister.PerformClick()
        Assert.Equal({"frmReg", "Connection problem. Try again later", "frmReg", "Wrong registration code"}, Seen)
        Assert.Equal("Register", form.mnuRegister.Text)
        Assert.Equal("1532147517", Sql("SELECT Reg FROM Lice").Rows(0)(0))
    End Sub

    ''' <summary>
    ''' Each About dialog is closed with its OK button, leaving only the main form open afterwards.
    ''' </summary>
    <Fact>
    Public Sub About_OpensFromBothListsAndCloses()
        Dim form As frmSysaTor = Start()
        Answer = Sub(dialog) CType(dialog, frmAbout).btnOK.PerformClick()
        form.cnmnuAboutTV.PerformClick()
        form.cnmnuAboutRadio.PerformClick()
        Assert.Equal({"frmAbout", "frmAbout"}, Seen)
        Assert.Equal({form}, Application.OpenForms.Cast(Of Form))
    End Sub

    ''' <summary>
    ''' Exit from the TV menu disposes the main form.
    ''' </summary>
    <Fact>
    Public Sub Exit_ClosesTheProgram()
        Dim form As frmSysaTor = Start()
        form.cnmnuExitTv.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

End Class
