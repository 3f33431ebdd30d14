''' <summary>
''' Runs a trial-licence check on load, then shows three tree views: TV channels, radio channels and
''' user-added channels. Selecting a channel opens its stored URL in the ie1 browser control.
''' Licence state is kept in two places that CheckLice keeps in step: the single Lice row of the
''' local SQL Server Compact database, which counts days of use, and the values RGG1 and RGG2 under
''' an HKLM registry key, which count days and mark the trial state. CheckLice must run first
''' because it sets dbpath, which every query here uses in its connection string. UpdateChannels
''' downloads the channel lists and replaces the Countries, tv and radio tables in one transaction,
''' while hiding sets a Hidden flag that the fill methods filter on.
''' </summary>
Public Class frmSysaTor

    ''' <summary>
    ''' Order matters here. CheckLice sets dbpath before the three fill methods open the database
    ''' with it, and it may show the registration form or call Application.Exit before any tree is
    ''' filled.
    ''' </summary>
    Private Sub frmSysaTor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckLice()
        tree1_fill()
        tree2_fill()
        tree3_fill()

    End Sub

    ''' <summary>
    ''' Its result is unused and its work is done through side effects. It creates the Lice row on
    ''' first run, advances the day counter once per calendar day, mirrors that count in the
    ''' registry, and then either sets the menus to registered mode, leaves them in trial mode, or
    ''' shows frmReg and calls Application.Exit when registration fails.
    ''' </summary>
    Public Function CheckLice() As Integer

        ' CodeBase is the path of the calling executable, and the database is expected beside it
        ' under the .sdf name swapped in for the executable's file name. If the executable has
        ' another name, Replace changes nothing and dbpath still names the executable.
        Dim FileName As String = System.Reflection.Assembly.GetCallingAssembly().GetName().CodeBase
        dbpath = Replace(FileName, "ZalvoTia Mobile.exe", "zalvotia.sdf")

        Dim sqlAdptr As New SqlServerCe.SqlCeDataAdapter
        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim dst As New DataSet
        Dim sqlcmd As New SqlServerCe.SqlCeCommand

        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcmd.Connection = sqlcon
        sqlcmd.CommandText = "SELECT*FROM Lice"
        sqlAdptr.SelectCommand = sqlcmd
        ' Fill opens and closes a closed connection itself, so no Open is needed here, unlike the
        ' INSERT below.
        sqlAdptr.Fill(dst, "Lice")

        ' An empty Lice table means first run: a serial is generated and one row is written with
        ' Times 0 and today's date.
        If dst.Tables("Lice").Rows.Count < 1 Then
            Dim TempSrl As String = ""
            Dim Srl As String = ""
            Dim Act As String = ""
            Dim Reg As String = ""
            Dim Ran As Single
            Dim TempInt As String
            Dim Times As Integer
            Randomize()
' Builds the serial from random three-digit groups. Fix(Rnd()*1000) gives 0 to 999, and any value
' under 100 is retried because its text is shorter than three characters. Groups are appended
' until the string reaches 21 characters, which is seven groups, e.g. 482, 105, 937 and four more
' give a 21-digit serial starting 482105937.
ReRan:
            Ran = Fix(Rnd() * 1000)
            TempInt = Trim(Ran)
            If Len(TempInt) < 3 Then GoTo ReRan
            TempSrl = TempSrl & TempInt
            If Len(TempSrl) < 21 Then GoTo ReRan
            Srl = TempSrl
            Act = "0"
            Reg = "1532147517"
            sqlcon.Open()
            ' Times is never assigned, so it inserts 0. The date is stored as month/day/year text,
            ' e.g. month 3 and day 7 give "3/7/" followed by the year.
            sqlcmd = New SqlServerCe.SqlCeCommand("INSERT INTO Lice (Srl, Act, reg, Times, Date) VALUES ('" & Srl & "', '" & Act & "', '" & Reg & "', " & Times & ", '" & Now.Month & "/" & Now.Day & "/" & Now.Year & "' )", sqlcon)
            sqlcmd.ExecuteNonQuery()
            sqlcon.Close()
            ' Clearing before the refill makes Rows(0) below the newly inserted row.
            dst.Tables.Clear()
            sqlAdptr.Fill(dst, "Lice")
        End If

        ' SerialNumber is shared state; UpdateChannels sends it with each update request.
        SerialNumber = dst.Tables("Lice").Rows(0).Item("Srl").ToString
        ' Any Reg value other than this constant takes the trial path. A matching value skips to
        ' the registered menu settings at the end.
        If dst.Tables("Lice").Rows(0).Item("Reg").ToString <> "2135479017814532517" Then
            ' Days left are computed from the count stored before today's increment, e.g. Times 2
            ' shows "3 days left".
            mnuExpired.Text = (5 - CInt(dst.Tables("Lice").Rows(0).Item("Times"))) & " days left"

            ' The registry counter RGG1 is checked apart from the database count, so RGG1 reaching
            ' 5 forces registration even when the Lice row has been recreated with Times 0.
            If CheckRegTrialTimes() >= 5 Then
                Dim frmReg As New frmReg
                frmReg.ShowDialog()

                ' SuccessReg is read after the modal dialog returns. On success the menus switch
                ' to registered mode and the rest of the check is skipped.
                If SuccessReg Then
                    mnuRegister.Text = "Registered"
                    mnuExpired.Text = "Menu"
                    mnuExpired.Enabled = True
                    mnuRegister.Enabled = False
                    Exit Function
                Else
                    Application.Exit()
                End If
            End If

            ' Both sides are short-date strings, so the counter advances only on the first run of
            ' a new calendar day. A second start on the same day leaves Times unchanged.
            If CDate(dst.Tables("Lice").Rows(0).Item("Date")).ToShortDateString <> CStr(Date.Today) Then
                sqlcon.Open()
                ' The UPDATE has no WHERE and sets every Lice row, and the code keeps a single
                ' row. Times here and RGG1 in the next call are each incremented once, so they
                ' move together.
                sqlcmd = New SqlServerCe.SqlCeCommand("UPDATE Lice SET Times=" & CInt(dst.Tables("Lice").Rows(0).Item("Times")) + 1 & ", Date='" & Now.Month & "/" & Now.Day & "/" & Now.Year & "'", sqlcon)
                sqlcmd.ExecuteNonQuery()
                sqlcon.Close()
                RegTrialTimesInc()
                dst.Tables.Clear()
            End If

            ' Reloads the row so TrialTimes reflects the increment just written.
            sqlAdptr.Fill(dst, "Lice")
            TrialTimes = dst.Tables("Lice").Rows(0).Item("Times")
            ' More than 5 recorded days ends the trial. With Times 6, RGG2 is set to 2, so a later
            ' run with a recreated database still reaches the RGG2 = 2 branch below and is sent to
            ' registration.
            If TrialTimes > 5 Then
                SetRegTrialExpired()

                Dim frmReg As New frmReg
                frmReg.ShowDialog()
                If SuccessReg Then
                    mnuRegister.Text = "Registered"
                    mnuExpired.Text = "Menu"
                    mnuExpired.Enabled = True
                    mnuRegister.Enabled = False
                    Exit Function
                Else
                    Application.Exit()
                End If
            Else
                ' RGG2 decides the remaining cases. 1 means the trial is running and the menus
                ' stay in trial mode. 0 means the key or value is missing or unrecognised, so
                ' AddRegTrial creates it. 2 means expired, so registration is demanded.
                If CheckRegTrial() = 1 Then
                    Exit Function
                ElseIf CheckRegTrial() = 0 Then
                    AddRegTrial()
                    Exit Function
                ElseIf CheckRegTrial() = 2 Then
                    Dim frmReg As New frmReg
                    frmReg.ShowDialog()
                    If SuccessReg Then
                        mnuRegister.Text = "Registered"
                        mnuExpired.Text = "Menu"
                        mnuExpired.Enabled = True
                        mnuRegister.Enabled = False
                        Exit Function
                    Else
                        Application.Exit()
                    End If
                End If
            End If
        End If
        ' Reached when Reg matches the registered constant, and after the trial branches that do
        ' not exit the function.
        mnuRegister.Text = "Registered"
        mnuExpired.Text = "Menu"
        mnuExpired.Enabled = True
        mnuRegister.Enabled = False


    End Function

    ''' <summary>
    ''' Reads the RGG1 day counter. A missing key makes OpenSubKey return Nothing, and the next call
    ''' in the chain throws; that and any other failure is caught and gives 0. A missing value also
    ''' converts to 0 through CInt.
    ''' </summary>
    Public Function CheckRegTrialTimes() As Integer

        Try
            Dim RGGGlobalKeyLM As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            CheckRegTrialTimes = CInt(RGGGlobalKeyLM.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("KLMSRVR").OpenSubKey("RGG").GetValue("RGG1"))

        Catch ex As Exception
            CheckRegTrialTimes = 0
        End Try

    End Function

    ''' <summary>
    ''' Adds one to RGG1, reading through a read-only key and writing through a key opened writable.
    ''' There is no Try, so a missing RGG key raises to CheckLice.
    ''' </summary>
    Private Sub RegTrialTimesInc()

        Dim RegTimesTemp As Integer = CInt(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("KLMSRVR").OpenSubKey("RGG").GetValue("RGG1"))
        RegTimesTemp = RegTimesTemp + 1
        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("KLMSRVR").OpenSubKey("RGG", True).SetValue("RGG1", RegTimesTemp)

    End Sub

    ''' <summary>
    ''' Value 2 in RGG2 is the expired marker that CheckRegTrial reports and CheckLice answers with
    ''' the registration form.
    ''' </summary>
    Private Sub SetRegTrialExpired()

        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("KLMSRVR").OpenSubKey("RGG", True).SetValue("RGG2", 2)

    End Sub

    ''' <summary>
    ''' Returns 1 or 2 from the text of RGG2 and 0 otherwise. A missing key throws inside the chain
    ''' and is caught, and a missing or other value leaves the function's default result of 0.
    ''' </summary>
    Public Function CheckRegTrial() As Integer
        Try
            Dim RGGGlobalKeyLM As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim RegTrial As String = RGGGlobalKeyLM.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("KLMSRVR").OpenSubKey("RGG").GetValue("RGG2")
            If RegTrial = "1" Then
                CheckRegTrial = 1
            End If
            If RegTrial = "2" Then
                CheckRegTrial = 2
            End If

        Catch ex As Exception
            CheckRegTrial = 0
        End Try

    End Function


    ''' <summary>
    ''' CreateSubKey opens a key that already exists instead of failing, so the chain works on a
    ''' repeat call. Both values start at 1, which CheckRegTrial reads as a running trial.
    ''' </summary>
    Private Sub AddRegTrial()

        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("Microsoft", True).CreateSubKey("KLMSRVR")
        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("KLMSRVR", True).CreateSubKey("RGG")
        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("KLMSRVR", True).OpenSubKey("RGG", True).SetValue("RGG1", 1)
        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("KLMSRVR", True).OpenSubKey("RGG", True).SetValue("RGG2", 1)

    End Sub

    ''' <summary>
    ''' Adds a country node only if it has at least one visible tv channel, so countries without
    ''' channels do not appear. The single command object is also the adapter's SelectCommand, so
    ''' changing its CommandText inside the loop changes what the next Fill reads.
    ''' </summary>
    Private Sub tree1_fill()

        Tree1.Nodes.Clear()
        Tree1.ImageList = ImageList1
        Dim sqlAdptr As New SqlServerCe.SqlCeDataAdapter
        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim dst As New DataSet
        Dim sqlcmd As New SqlServerCe.SqlCeCommand
        Dim i As Integer
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcmd.Connection = sqlcon
        sqlcmd.CommandText = "SELECT*FROM Countries WHERE Hidden=0 ORDER BY CountryName"
        sqlAdptr.SelectCommand = sqlcmd
        sqlAdptr.Fill(dst, "Countries")

        For i = 0 To dst.Tables("Countries").Rows.Count - 1
            Dim TreeNode1 As New TreeNode

            ' In Countries, column 1 is the name and column 0 is the ID that keys the tv query
            ' below.
            TreeNode1.Text = dst.Tables("Countries").Rows(i).Item(1).ToString
            ' Indexes refer to ImageList1: 0 and 1 for country nodes, 2 for channel nodes.
            TreeNode1.ImageIndex = 0
            TreeNode1.SelectedImageIndex = 1
            Dim CountryID As Integer = dst.Tables("Countries").Rows(i).Item(0)

            sqlcmd.CommandText = "SELECT*FROM tv WHERE CountryID=" & CountryID & " AND Hidden=0 ORDER BY TvName"
            sqlAdptr.Fill(dst, "tv")
            If dst.Tables("tv").Rows.Count > 0 Then
                Dim j As Integer
                For j = 0 To dst.Tables("tv").Rows.Count - 1
                    Dim TreeNode2 As New TreeNode
                    ' Column 2 of tv is the channel name. The node text is used later to look the
                    ' channel up again by name.
                    TreeNode2.Text = dst.Tables("tv").Rows(j).Item(2).ToString
                    TreeNode2.ImageIndex = 2
                    TreeNode2.SelectedImageIndex = 2
                    TreeNode1.Nodes.Add(TreeNode2)
                Next
                Tree1.Nodes.Add(TreeNode1)
            End If

            ' Emptying the tv table for each country keeps Fill from appending the next country's
            ' channels to the rows already read.
            dst.Tables("tv").Clear()
        Next
        dst.Tables.Clear()

    End Sub

    ''' <summary>
    ''' Country nodes have children and are ignored. A leaf is looked up by its displayed name, and
    ''' column 3 of the first matching row becomes the browser URL, so a name that repeats across
    ''' countries opens whichever row comes first.
    ''' </summary>
    Private Sub Tree1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tree1.AfterSelect
        If Tree1.SelectedNode.Nodes.Count > 0 Then Exit Sub


        Dim sqlAdptr As New SqlServerCe.SqlCeDataAdapter
        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim dst As New DataSet
        Dim sqlcmd As New SqlServerCe.SqlCeCommand
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcmd.Connection = sqlcon
        sqlcmd.CommandText = "SELECT*FROM tv WHERE TvName=@TvName"
        sqlcmd.Parameters.AddWithValue("@TvName", Tree1.SelectedNode.Text)
        sqlAdptr.SelectCommand = sqlcmd
        sqlAdptr.Fill(dst, "tv")
        Dim url As New Uri(dst.Tables("tv").Rows(0).Item(3).ToString)
        ie1.Url = url
        dst.Tables.Clear()

    End Sub


    ''' <summary>
    ''' Mirrors tree1_fill for the radio table and Tree2, reading the same Countries rows, so a
    ''' country hidden from either tab disappears from both at the next fill.
    ''' </summary>
    Private Sub tree2_fill()

        Tree2.Nodes.Clear()
        Tree2.ImageList = ImageList2
        Dim sqlAdptr As New SqlServerCe.SqlCeDataAdapter
        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim dst As New DataSet
        Dim sqlcmd As New SqlServerCe.SqlCeCommand
        Dim i As Integer
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcmd.Connection = sqlcon
        sqlcmd.CommandText = "SELECT*FROM Countries WHERE Hidden=0 ORDER BY CountryName"
        sqlAdptr.SelectCommand = sqlcmd
        sqlAdptr.Fill(dst, "Countries")

        For i = 0 To dst.Tables("Countries").Rows.Count - 1
            Dim TreeNode1 As New TreeNode
            TreeNode1.Text = dst.Tables("Countries").Rows(i).Item(1).ToString
            TreeNode1.ImageIndex = 0
            TreeNode1.SelectedImageIndex = 1
            Dim CountryID As Integer = dst.Tables("Countries").Rows(i).Item(0)

            sqlcmd.CommandText = "SELECT*FROM radio WHERE CountryID=" & CountryID & " AND Hidden=0 ORDER BY RadioName"
            sqlAdptr.Fill(dst, "Radio")
            If dst.Tables("Radio").Rows.Count > 0 Then
                Dim j As Integer
                For j = 0 To dst.Tables("Radio").Rows.Count - 1
                    Dim TreeNode2 As New TreeNode
                    TreeNode2.Text = dst.Tables("Radio").Rows(j).Item(2).ToString
                    TreeNode2.ImageIndex = 2
                    TreeNode2.SelectedImageIndex = 2
                    TreeNode1.Nodes.Add(TreeNode2)
                Next
                Tree2.Nodes.Add(TreeNode1)
            End If

            ' DataSet table lookup is case-insensitive when only one table matches, so "radio"
            ' reaches the "Radio" table filled above.
            dst.Tables("radio").Clear()
        Next
        dst.Tables.Clear()

    End Sub


    ''' <summary>
    ''' Same lookup as on the TV tab, against the radio table, with the URL in column 3.
    ''' </summary>
    Private Sub Tree2_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tree2.AfterSelect
        If Tree2.SelectedNode.Nodes.Count > 0 Then Exit Sub


        Dim sqlAdptr As New SqlServerCe.SqlCeDataAdapter
        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim dst As New DataSet
        Dim sqlcmd As New SqlServerCe.SqlCeCommand
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcmd.Connection = sqlcon
        sqlcmd.CommandText = "SELECT*FROM radio WHERE RadioName=@RadioName"
        sqlcmd.Parameters.AddWithValue("@RadioName", Tree2.SelectedNode.Text)
        sqlAdptr.SelectCommand = sqlcmd
        sqlAdptr.Fill(dst, "Radio")
        Dim url As New Uri(dst.Tables("Radio").Rows(0).Item(3).ToString)
        ie1.Url = url
        dst.Tables.Clear()

    End Sub

    ''' <summary>
    ''' User channels form a flat list with no country grouping and no Hidden filter. Column 1 is
    ''' the displayed channel name.
    ''' </summary>
    Private Sub tree3_fill()

        Tree3.Nodes.Clear()
        Tree3.ImageList = ImageList3
        Dim sqlAdptr As New SqlServerCe.SqlCeDataAdapter
        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim dst As New DataSet
        Dim sqlcmd As New SqlServerCe.SqlCeCommand
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcmd.Connection = sqlcon
        sqlcmd.CommandText = "SELECT*FROM userchannels ORDER BY ChannelName"
        sqlAdptr.SelectCommand = sqlcmd
        sqlAdptr.Fill(dst, "userchannels")
        If dst.Tables("userchannels").Rows.Count > 0 Then
            Dim i As Integer
            For i = 0 To dst.Tables("userchannels").Rows.Count - 1
                Dim TreeNode1 As New TreeNode
                TreeNode1.Text = dst.Tables("userchannels").Rows(i).Item(1).ToString
                TreeNode1.ImageIndex = 0
                Tree3.Nodes.Add(TreeNode1)
            Next
        End If
        dst.Tables.Clear()

    End Sub


    ''' <summary>
    ''' User channel URLs are in column 2. A malformed address makes the Uri constructor throw,
    ''' which is caught and reported instead of propagating.
    ''' </summary>
    Private Sub Tree3_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tree3.AfterSelect


        Dim sqlAdptr As New SqlServerCe.SqlCeDataAdapter
        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim dst As New DataSet
        Dim sqlcmd As New SqlServerCe.SqlCeCommand
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcmd.Connection = sqlcon
        sqlcmd.CommandText = "SELECT*FROM userchannels WHERE ChannelName=@ChannelName"
        sqlcmd.Parameters.AddWithValue("@ChannelName", Tree3.SelectedNode.Text)
        sqlAdptr.SelectCommand = sqlcmd
        sqlAdptr.Fill(dst, "userchannel")
        Try
            Dim url As New Uri(dst.Tables("userchannel").Rows(0).Item(2).ToString)
            ie1.Url = url
        Catch ex As Exception
            MessageBox.Show("Bad URL format")
        End Try
        dst.Tables.Clear()

    End Sub



    ''' <summary>
    ''' Same outcome as the success branches in CheckLice: the menus switch to registered mode only
    ''' when SuccessReg is True after the dialog.
    ''' </summary>
    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        Dim frmReg As New frmReg
        frmReg.ShowDialog()
        If SuccessReg Then
            mnuRegister.Text = "Registered"
            mnuExpired.Text = "Menu"
            mnuExpired.Enabled = True
            mnuRegister.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' AddChannel set to True selects adding rather than editing in frmAdd. Tree3 is refilled
    ''' afterwards so the new row appears in name order.
    ''' </summary>
    Private Sub cnmnuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuAdd.Click
        AddChannel = True
        Dim frmAdd As New frmAdd
        frmAdd.ShowDialog()
        tree3_fill()

    End Sub

    ''' <summary>
    ''' With no node selected, SelectedNode is Nothing and reading Text throws; the empty Catch
    ''' swallows it, so the edit form is not shown. ChannelName passes the selected name to frmAdd.
    ''' </summary>
    Private Sub cnmnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuEdit.Click
        AddChannel = False
        Try
            ChannelName = Tree3.SelectedNode.Text
            Dim frmAdd As New frmAdd
            frmAdd.ShowDialog()
            tree3_fill()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Deletes every userchannels row with the selected name but removes only the selected node,
    ''' since the tree is not refilled.
    ''' </summary>
    Private Sub cnmnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuDelete.Click
        Dim Ans As MsgBoxResult = MsgBox("Delete '" & Tree3.SelectedNode.Text & "'?", MsgBoxStyle.YesNo)
        If Ans = MsgBoxResult.No Then Exit Sub
        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim sqlcmd As New SqlServerCe.SqlCeCommand
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcmd.Connection = sqlcon
        sqlcon.Open()
        sqlcmd = New SqlServerCe.SqlCeCommand("DELETE FROM userchannels WHERE ChannelName=@ChannelName", sqlcon)
        sqlcmd.Parameters.AddWithValue("@ChannelName", Tree3.SelectedNode.Text)
        sqlcmd.ExecuteNonQuery()
        sqlcon.Close()
        Tree3.SelectedNode.Remove()

    End Sub

    ''' <summary>
    ''' Reading Text tests for a selected node: when none is selected, the exception disables Edit
    ''' and Delete.
    ''' </summary>
    Private Sub cnmnuUserChannels_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnmnuUserChannels.Popup
        Try
            Dim ChName As String = Tree3.SelectedNode.Text
            cnmnuEdit.Enabled = True
            cnmnuDelete.Enabled = True
        Catch ex As Exception
            cnmnuEdit.Enabled = False
            cnmnuDelete.Enabled = False
        End Try

    End Sub

    ''' <summary>
    ''' Errors such as having no selected node are swallowed, so the menu item then does nothing.
    ''' </summary>
    Private Sub cnmnuHideTv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuHideTv.Click
        Try
            HideSelectedTv()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cnmnuShowAllTv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuShowAllTv.Click
        ShowAllTv()
    End Sub

    ''' <summary>
    ''' Any exception from the download, the parse or the database write ends in the same connection
    ''' message. The trees are refilled only after UpdateChannels returns.
    ''' </summary>
    Private Sub cnmnuUpdateTv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuUpdateTv.Click

        Try
            UpdateChannels()
            tree1_fill()
            tree2_fill()
            MessageBox.Show("Channels list was updated successfully")
        Catch ex As Exception
            MessageBox.Show("Connection problem. Try again later")
        End Try

    End Sub

    ''' <summary>
    ''' A node with children is a country and is hidden by setting Countries.Hidden, which also
    ''' drops it from the radio tree at its next fill. A leaf hides the tv row with that name. The
    ''' node is removed directly instead of refilling the tree.
    ''' </summary>
    Private Sub HideSelectedTv()

        If Tree1.SelectedNode.Nodes.Count > 0 Then
            Dim sqlcon As New SqlServerCe.SqlCeConnection
            Dim sqlcmd As New SqlServerCe.SqlCeCommand
            Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
            sqlcon.ConnectionString = sdsn
            sqlcmd.Connection = sqlcon

            sqlcon.Open()
            sqlcmd = New SqlServerCe.SqlCeCommand("UPDATE Countries SET Hidden=1 WHERE CountryName=@CountryName", sqlcon)
            sqlcmd.Parameters.AddWithValue("@CountryName", Tree1.SelectedNode.Text)
            sqlcmd.ExecuteNonQuery()
            sqlcon.Close()

            Tree1.SelectedNode.Remove()
            Exit Sub
        End If


        Dim sqlcon2 As New SqlServerCe.SqlCeConnection
        Dim sqlcmd2 As New SqlServerCe.SqlCeCommand
        Dim sdsn2 As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon2.ConnectionString = sdsn2
        sqlcmd2.Connection = sqlcon2

        sqlcon2.Open()
        sqlcmd2 = New SqlServerCe.SqlCeCommand("UPDATE tv SET Hidden=1 WHERE TvName=@TvName", sqlcon2)
        sqlcmd2.Parameters.AddWithValue("@TvName", Tree1.SelectedNode.Text)
        sqlcmd2.ExecuteNonQuery()
        sqlcon2.Close()
        Tree1.SelectedNode.Remove()

    End Sub

    ''' <summary>
    ''' Clears Hidden in all three tables at once, undoing hides on both tabs. The radio and main
    ''' "show" menus call it too.
    ''' </summary>
    Private Sub ShowAllTv()

        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim sqlcmd As New SqlServerCe.SqlCeCommand
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcmd.Connection = sqlcon

        sqlcon.Open()
        sqlcmd = New SqlServerCe.SqlCeCommand("UPDATE Countries SET Hidden=0", sqlcon)
        sqlcmd.ExecuteNonQuery()
        sqlcmd = New SqlServerCe.SqlCeCommand("UPDATE tv SET Hidden=0", sqlcon)
        sqlcmd.ExecuteNonQuery()
        sqlcmd = New SqlServerCe.SqlCeCommand("UPDATE radio SET Hidden=0", sqlcon)
        sqlcmd.ExecuteNonQuery()

        sqlcon.Close()

        tree1_fill()
        tree2_fill()

    End Sub

    ''' <summary>
    ''' Downloads the channel list for this serial and rebuilds the Countries, tv and radio tables
    ''' from it. The body is split on "&lt;br&gt;" into lines: a section marker, then rows of
    ''' semicolon-separated fields, in the order Countries, Tv, Radio, End.
    ''' </summary>
    Private Sub UpdateChannels()
        Dim BigStr As String = ""

        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create("http://www.channels.example/update/tvupdate.aspx?srl=" & SerialNumber)
        Dim response As System.Net.WebResponse = request.GetResponse()
        Dim dataStream As System.IO.Stream = response.GetResponseStream()
        Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
        Dim reader As New System.IO.StreamReader(dataStream, encode)
        BigStr = reader.ReadToEnd()
        reader.Close()
        response.Close()
        Dim BigStrArr() As String
        BigStrArr = Split(BigStr, "<br>")

        Dim LineStr As String = ""
        Dim RowStr As String = ""

        Dim i As Integer
        Dim j As Integer = 0
        LineStr = BigStrArr(0)


        ' A locked serial deletes the Lice row and sets RGG2 to 2. Rerunning CheckLice then
        ' creates a new row with a new serial and Times 0, which reaches the RGG2 = 2 branch that
        ' demands registration, or the earlier branch if RGG1 is already 5 or more.
        If LineStr = "seriallocked" Then
            LiceClear()
            SetRegTrialExpired()
            CheckLice()
            Exit Sub
        End If


        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim sqlcmd As New SqlServerCe.SqlCeCommand

        Dim StrArr() As String
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcmd.Connection = sqlcon


        sqlcon.Open()
        ' Every delete and insert below runs in this one transaction, so the tables change only at
        ' Commit.
        Dim sqltrans As SqlServerCe.SqlCeTransaction = sqlcon.BeginTransaction()
        Try
            For i = 0 To BigStrArr.Length - 1
                LineStr = BigStrArr(i)
                ' Each section deletes its whole table, then inserts rows until the next marker.
                ' Afterwards i is set to one before that marker so the For step lands on it, e.g.
                ' with Countries at 1 and Tv at 3, i becomes 2 and the next pass reads index 3.
                If LineStr = "Countries" Then
                    j = i + 1

                    sqlcmd = New SqlServerCe.SqlCeCommand("DELETE FROM Countries", sqlcon, sqltrans)
                    sqlcmd.ExecuteNonQuery()

                    ' RowStr carries over between sections and holds the previous marker, e.g.
                    ' "Tv" on entering the Tv section, which differs from that section's end
                    ' marker, so each loop starts. A missing end marker runs j past the array and
                    ' throws before Commit.
                    While RowStr <> "Tv"
                        RowStr = BigStrArr(j)
                        If RowStr = "Tv" Then
                            Exit While
                        End If
                        StrArr = Split(RowStr, ";")
                        sqlcmd = New SqlServerCe.SqlCeCommand("INSERT INTO Countries (CountryID, CountryName) VALUES (@CountryID, @CountryName)", sqlcon, sqltrans)
                        sqlcmd.Parameters.AddWithValue("@CountryID", StrArr(0))
                        sqlcmd.Parameters.AddWithValue("@CountryName", StrArr(1))
                        sqlcmd.ExecuteNonQuery()

                        j = j + 1

                    End While

                    i = j - 1
                End If
                If LineStr = "Tv" Then
                    j = i + 1

                    sqlcmd = New SqlServerCe.SqlCeCommand("DELETE FROM tv", sqlcon, sqltrans)
                    sqlcmd.ExecuteNonQuery()

                    While RowStr <> "Radio"

                        RowStr = BigStrArr(j)
                        If RowStr = "Radio" Then
                            Exit While
                        End If
                        StrArr = Split(RowStr, ";")
                        StrArr(3) = Replace(StrArr(3), "mms://", "http://")
                        sqlcmd = New SqlServerCe.SqlCeCommand("INSERT INTO tv (TvID, CountryID, TvName, TvURL) VALUES (@TvID, @CountryID, @TvName, @TvURL)", sqlcon, sqltrans)
                        sqlcmd.Parameters.AddWithValue("@TvID", StrArr(0))
                        sqlcmd.Parameters.AddWithValue("@CountryID", StrArr(1))
                        sqlcmd.Parameters.AddWithValue("@TvName", StrArr(2))
                        sqlcmd.Parameters.AddWithValue("@TvURL", StrArr(3))
                        sqlcmd.ExecuteNonQuery()
                        j = j + 1

                    End While

                    i = j - 1
                End If
                If LineStr = "Radio" Then
                    j = i + 1

                    sqlcmd = New SqlServerCe.SqlCeCommand("DELETE FROM radio", sqlcon, sqltrans)
                    sqlcmd.ExecuteNonQuery()

                    ' Lines after End are still read by the For loop but match no marker.
                    While RowStr <> "End"

                        RowStr = BigStrArr(j)
                        If RowStr = "End" Then
                            Exit While
                        End If
                        StrArr = Split(RowStr, ";")

                        sqlcmd = New SqlServerCe.SqlCeCommand("INSERT INTO radio (RadioID, CountryID, RadioName, RadioURL) VALUES (@RadioID, @CountryID, @RadioName, @RadioURL)", sqlcon, sqltrans)
                        sqlcmd.Parameters.AddWithValue("@RadioID", StrArr(0))
                        sqlcmd.Parameters.AddWithValue("@CountryID", StrArr(1))
                        sqlcmd.Parameters.AddWithValue("@RadioName", StrArr(2))
                        sqlcmd.Parameters.AddWithValue("@RadioURL", StrArr(3))

                        sqlcmd.ExecuteNonQuery()
                        j = j + 1

                    End While

                    i = j - 1
                End If


            Next
            sqltrans.Commit()
        Finally
            ' Close rolls back what was not committed, so a broken list leaves the old one
            sqlcon.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Deletes every Lice row, so the next CheckLice finds an empty table and generates a new
    ''' serial.
    ''' </summary>
    Private Sub LiceClear()

        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim sqlcmd As New SqlServerCe.SqlCeCommand
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcmd.Connection = sqlcon
        sqlcon.Open()
        sqlcmd = New SqlServerCe.SqlCeCommand("DELETE FROM Lice", sqlcon)
        sqlcmd.ExecuteNonQuery()
        sqlcon.Close()

    End Sub

    ''' <summary>
    ''' Errors such as having no selected node are swallowed.
    ''' </summary>
    Private Sub cnmnuHideRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuHideRadio.Click
        Try
            HideSelectedRadio()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows hidden TV and radio entries alike, since ShowAllTv resets all three tables.
    ''' </summary>
    Private Sub cnmnuShowAllRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuShowAllRadio.Click
        ShowAllTv()
    End Sub

    Private Sub cnmnuUpdateRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuUpdateRadio.Click

        Try
            UpdateChannels()
            tree1_fill()
            tree2_fill()
            MessageBox.Show("Channels list was updated successfully")
        Catch ex As Exception
            MessageBox.Show("Connection problem. Try again later")
        End Try

    End Sub

    ''' <summary>
    ''' Radio counterpart of HideSelectedTv. Hiding a country here also hides it from the TV tree at
    ''' its next fill.
    ''' </summary>
    Private Sub HideSelectedRadio()

        If Tree2.SelectedNode.Nodes.Count > 0 Then
            Dim sqlcon As New SqlServerCe.SqlCeConnection
            Dim sqlcmd As New SqlServerCe.SqlCeCommand
            Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
            sqlcon.ConnectionString = sdsn
            sqlcmd.Connection = sqlcon

            sqlcon.Open()
            sqlcmd = New SqlServerCe.SqlCeCommand("UPDATE Countries SET Hidden=1 WHERE CountryName=@CountryName", sqlcon)
            sqlcmd.Parameters.AddWithValue("@CountryName", Tree2.SelectedNode.Text)
            sqlcmd.ExecuteNonQuery()
            sqlcon.Close()

            Tree2.SelectedNode.Remove()
            Exit Sub
        End If


        Dim sqlcon2 As New SqlServerCe.SqlCeConnection
        Dim sqlcmd2 As New SqlServerCe.SqlCeCommand
        Dim sdsn2 As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon2.ConnectionString = sdsn2
        sqlcmd2.Connection = sqlcon2

        sqlcon2.Open()
        sqlcmd2 = New SqlServerCe.SqlCeCommand("UPDATE radio SET Hidden=1 WHERE RadioName=@RadioName", sqlcon2)
        sqlcmd2.Parameters.AddWithValue("@RadioName", Tree2.SelectedNode.Text)
        sqlcmd2.ExecuteNonQuery()
        sqlcon2.Close()
        Tree2.SelectedNode.Remove()

    End Sub


    ''' <summary>
    ''' Each check has its own Try, so a failure while hiding does not stop the test for the other
    ''' tab. Only the method for the selected tab runs.
    ''' </summary>
    Private Sub mnuHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHide.Click
        Try
            If TabControl1.SelectedTab Is tv Then HideSelectedTv()
        Catch ex As Exception

        End Try
        Try
            If TabControl1.SelectedTab Is radio Then HideSelectedRadio()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShow.Click
        ShowAllTv()
    End Sub

    ''' <summary>
    ''' Same steps as the context-menu update items, so the trees and the message match whichever
    ''' menu starts the update.
    ''' </summary>
    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        Try
            UpdateChannels()
            tree1_fill()
            tree2_fill()
            MessageBox.Show("Channels list was updated successfully")
        Catch ex As Exception
            MessageBox.Show("Connection problem. Try again later")
        End Try
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim frmAbout As New frmAbout
        frmAbout.ShowDialog()
    End Sub

    Private Sub cnmnuAboutTV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnmnuAboutTV.Click
        Dim frmAbout As New frmAbout
        frmAbout.ShowDialog()
    End Sub

    Private Sub cnmnuAboutRadio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cnmnuAboutRadio.Click
        Dim frmAbout As New frmAbout
        frmAbout.ShowDialog()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub cnmnuExitTv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuExitTv.Click
        Me.Close()
    End Sub

    Private Sub cnmnuExitRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuExitRadio.Click
        Me.Close()
    End Sub
End Class
