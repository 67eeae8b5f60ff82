Imports System.Data.Common
Imports System.Data.SQLite

Public Class Form2
    ''' <summary>
    ''' The code is stored as a new row of register. Form1_Load checks it at the next start.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' An empty box is refused with a prompt and nothing is written, so no blank row can reach
        ' register.
        If TextBox1.Text = "" Then
            MsgBox("请填写注册码")
        Else
            Dim conn As New SQLiteConnection()
            ' data.db is read from the program's own folder, the same file Form1 and the tests
            ' use.
            conn.ConnectionString = "Data Source=" + Application.StartupPath + "\data.db"
            conn.Open()
            Try
                Dim cmd As New SQLiteCommand()
                cmd.Connection = conn
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "insert into register (regcode) values (@regcode)"
                ' The code is passed as a parameter, so whatever the user types, quotes included,
                ' is stored exactly as entered.
                cmd.Parameters.AddWithValue("@regcode", TextBox1.Text)
                Dim tran As DbTransaction = conn.BeginTransaction()
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                tran.Commit()
                MsgBox("注册码已保存，下次启动时生效")
            Catch ex As Exception
                ' On failure the message is shown and the form stays open, so the user can correct
                ' the code and click again.
                MsgBox(ex.Message)
                Return
            End Try
            conn.Close()
            Me.Close()
        End If
    End Sub
End Class
