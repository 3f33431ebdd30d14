''' <summary>
''' Shows the current serial and sends it, with the typed code, to a registration server over HTTP.
''' On the exact reply "registered" it writes a fixed value into the Lice table and sets SuccessReg.
''' A network error or any other reply shows a message and leaves the dialog open.
''' </summary>
Public Class frmReg

    Private Sub frmReg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtSerial.Text = SerialNumber
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim Answer As String
        Try
            ' The code is checked by the program's server only.
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create("http://www.channels.example/update/register.aspx?srl=" & SerialNumber & "&code=" & Uri.EscapeDataString(txtCode.Text))
            Dim response As System.Net.WebResponse = request.GetResponse()
            Dim reader As New System.IO.StreamReader(response.GetResponseStream(), System.Text.Encoding.GetEncoding("utf-8"))
            Answer = reader.ReadToEnd()
            response.Close()
        Catch ex As Exception
            MessageBox.Show("Connection problem. Try again later")
            Exit Sub
        End Try

        ' Only the exact body counts, so any other text, even with trailing whitespace, is
        ' refused.
        If Answer <> "registered" Then
            MessageBox.Show("Wrong registration code")
            Exit Sub
        End If

        Dim sqlcon As New SqlServerCe.SqlCeConnection
        Dim sqlcmd As SqlServerCe.SqlCeCommand
        Dim sdsn As String = "Data Source = " & dbpath & "; Database Password=YOUR_DB_PASSWORD"
        sqlcon.ConnectionString = sdsn
        sqlcon.Open()
        ' The UPDATE has no WHERE, so it sets Reg on every row of Lice.
        sqlcmd = New SqlServerCe.SqlCeCommand("UPDATE Lice SET Reg=@Reg", sqlcon)
        sqlcmd.Parameters.AddWithValue("@Reg", "2135479017814532517")
        sqlcmd.ExecuteNonQuery()
        sqlcon.Close()
        ' This is the only place SuccessReg is set to True, and it is reached only after the
        ' server accepted the code and the database write ran.
        SuccessReg = True
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
