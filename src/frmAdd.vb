''' <summary>
''' Adds a new user channel or edits an existing one, depending on the shared AddChannel flag. In
''' edit mode, Load finds the row whose name equals the shared ChannelName and keeps its ID. OK then
''' writes both text boxes back, by INSERT when adding or by UPDATE of that ID when editing, and
''' closes the dialog.
''' </summary>
Public Class frmAdd

    ''' <summary>
    ''' Primary key of the row being edited; Load sets it and the UPDATE uses it, and it is never
    ''' read when adding.
    ''' </summary>
    Private ChannelID As Integer

    Private Sub frmAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adding starts with empty boxes, so nothing is loaded.
        If AddChannel Then Exit Sub

        Dim sqlAdptr As New SqlServerCe.SqlCeDataAdapter
        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim dst As New DataSet
        Dim sqlcmd As New SqlServerCe.SqlCeCommand
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcmd.Connection = sqlcon
        sqlcmd.CommandText = "SELECT*FROM userchannels WHERE ChannelName=@ChannelName"
        sqlcmd.Parameters.AddWithValue("@ChannelName", ChannelName)
        sqlAdptr.SelectCommand = sqlcmd
        sqlAdptr.Fill(dst, "userchannel")
        ' Only the first matching row is used, so with duplicate names the first one returned
        ' wins, and an empty result makes Rows(0) throw. Columns are read by position as ID, name
        ' and URL.
        ChannelID = dst.Tables("userchannel").Rows(0).Item(0)
        txtName.Text = dst.Tables("userchannel").Rows(0).Item(1).ToString
        txtURL.Text = dst.Tables("userchannel").Rows(0).Item(2).ToString
        dst.Tables.Clear()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim sqlcmd As SqlServerCe.SqlCeCommand
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcon.Open()
        If AddChannel Then
            sqlcmd = New SqlServerCe.SqlCeCommand("INSERT INTO userchannels (ChannelName, ChannelURL) VALUES (@ChannelName, @ChannelURL)", sqlcon)
        Else
            sqlcmd = New SqlServerCe.SqlCeCommand("UPDATE userchannels SET ChannelName=@ChannelName, ChannelURL=@ChannelURL WHERE ChannelID=@ChannelID", sqlcon)
            sqlcmd.Parameters.AddWithValue("@ChannelID", ChannelID)
        End If
        sqlcmd.Parameters.AddWithValue("@ChannelName", txtName.Text)
        sqlcmd.Parameters.AddWithValue("@ChannelURL", txtURL.Text)
        sqlcmd.ExecuteNonQuery()
        sqlcon.Close()
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
