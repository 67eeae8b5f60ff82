' Runs a page-to-file task manager. Each task is a row of the config table in data.db beside the
' executable, naming a web address, a folder, one or two file names and a cycle in seconds.
' tasklist loads every row into ListView1, and the grid then serves as the working copy that the
' edit, delete, test and timer handlers read by subitem index. Timer1 downloads each due page,
' writes it to the files, then records time and status in both the database and the grid.
' Form1_Load checks the register table through CheckReg to set regsoft, which limits unregistered
' users to three tasks and no second file name on new tasks.
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Text
Imports System.IO
Imports System.Net

Public Class Form1
    ''' <summary>
    ''' Zero means the form is adding a new task; a nonzero value is the config id of the row being
    ''' edited, set by the edit menu and reset to 0 after a successful update.
    ''' </summary>
    Private id As Integer = 0
    ''' <summary>
    ''' Set only in Form1_Load from the register rows; False keeps the trial limits in force.
    ''' </summary>
    Dim regsoft As Boolean
    ''' <summary>
    ''' One WebClient shared by the timer and the test menu for all downloads.
    ''' </summary>
    Dim client As New WebClient
    ''' <summary>
    ''' Fills the target folder box; a cancelled dialog leaves the previous text.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            addpath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Validates the form, then inserts a new config row when id is 0 or updates row id otherwise,
    ''' and reloads the grid. The checks run in order and stop at the first failure, so only one
    ''' message shows.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If url.Text = "" Then
            MsgBox("请填写网页地址")
        ElseIf addpath.Text = "" Then
            MsgBox("请选择生成的路径")
        ElseIf addhtml.Text = "" Then
            MsgBox("请填写在生成的名字")
        ElseIf IsNumeric(addcycle.Text) = False Then
            MsgBox("生成周期必须为数字")
        ElseIf id = 0 And ListView1.Items.Count >= 3 And regsoft = False Then
            MsgBox("对不起，未注册用户只能增加三个任务")
        Else
            Dim html2 As String
            ' A single space stands for no second file: the timer skips the second write when the
            ' trimmed name is empty, so trial users never get a second file on new tasks.
            If regsoft = False Then
                html2 = " "
            ElseIf addhtml2.Text = "" Then
                html2 = " "
            Else
                html2 = addhtml2.Text
            End If
            Dim conn As New SQLiteConnection()
            conn.ConnectionString = "Data Source=" + Application.StartupPath + "\data.db"
            conn.Open()
            Dim cmd As New SQLiteCommand()
            Try
                cmd.Connection = conn
                cmd.CommandType = CommandType.Text
                If id = 0 Then
                    ' New rows take the current time as lastadddate, so the first download falls
                    ' due one cycle after creation, and they start with a fixed not-yet-generated
                    ' status.
                    cmd.CommandText = "insert into config (url,addpath,addhtml,addhtml2,addcycle,lastadddate,addsucceed) values (@url,@addpath,@addhtml,@addhtml2,@addcycle,@lastadddate,'未生成')"
                    cmd.Parameters.AddWithValue("@url", url.Text)
                    cmd.Parameters.AddWithValue("@addpath", addpath.Text)
                    cmd.Parameters.AddWithValue("@addhtml", addhtml.Text)
                    cmd.Parameters.AddWithValue("@addhtml2", html2)
                    cmd.Parameters.AddWithValue("@addcycle", CDbl(addcycle.Text))
                    cmd.Parameters.AddWithValue("@lastadddate", CStr(Date.Now))
                Else
                    ' Updating leaves lastadddate and addsucceed untouched, so the task keeps its
                    ' timing and last status.
                    cmd.CommandText = "update config set url=@url,addpath=@addpath,addhtml=@addhtml,addhtml2=@addhtml2,addcycle=@addcycle where id=@id"
                    cmd.Parameters.AddWithValue("@url", url.Text)
                    cmd.Parameters.AddWithValue("@addpath", addpath.Text)
                    cmd.Parameters.AddWithValue("@addhtml", addhtml.Text)
                    cmd.Parameters.AddWithValue("@addhtml2", addhtml2.Text)
                    cmd.Parameters.AddWithValue("@addcycle", CDbl(addcycle.Text))
                    cmd.Parameters.AddWithValue("@id", id)
                End If
                Dim tran As DbTransaction = conn.BeginTransaction()
                cmd.ExecuteNonQuery()
                tran.Commit()
                If id = 0 Then
                    MsgBox("添加任务成功")
                Else
                    MsgBox("修改任务成功")
                    ' Returns the form to add mode; on an error the Catch returns before this, so
                    ' id stays set and the next click retries the update.
                    id = 0
                End If

                tasklist()

                ' addcycle is not cleared, so its value carries into the next task.
                url.Text = ""
                addpath.Text = ""
                addhtml.Text = ""
                addhtml2.Text = ""
            Catch ex As Exception
                MsgBox(ex.Message)
                Return
            Finally
                cmd.Dispose()
                conn.Close()
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Rebuilds ListView1 from every config row. Column positions follow the table layout: other
    ''' handlers read subitem 0 as id, 1 and 2 as the two file names, 3 as the last run time, 4 as
    ''' the status, 5 as the address, 6 as the folder and 7 as the cycle.
    ''' </summary>
    Sub tasklist()
        ListView1.Items.Clear()
        Dim html2 As String
        Dim conn As New SQLiteConnection()
        conn.ConnectionString = "Data Source=" + Application.StartupPath + "\data.db"
        conn.Open()
        Dim item As ListViewItem
        Dim cmd As New SQLiteCommand()
        cmd.Connection = conn
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "select * from config"
        Dim tran As DbTransaction = conn.BeginTransaction()
        cmd.ExecuteNonQuery()
        Dim dr As SQLiteDataReader = cmd.ExecuteReader()
        While (dr.Read())
            ' A null second name becomes a single space, matching what Button1 stores for no
            ' second file.
            html2 = IIf(dr(2) Is DBNull.Value, " ", dr(2))
            item = ListView1.Items.Add(dr(0))
            ' CStr throws on DBNull, so every column except the second name must hold a value for
            ' the grid to load.
            item.SubItems.AddRange(New String() {CStr(dr(1)), html2, CStr(dr(3)), CStr(dr(4)), CStr(dr(5)), CStr(dr(6)), CStr(dr(7))})
        End While
        dr.Close()
        tran.Commit()
        conn.Close()
    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    ''' <summary>
    ''' Loads tasks before checking registration, so the grid is filled for trial users too.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        tasklist()
        Dim conn As New SQLiteConnection()
        conn.ConnectionString = "Data Source=" + Application.StartupPath + "\data.db"
        conn.Open()
        Dim cmd As New SQLiteCommand()
        cmd.Connection = conn
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "select * from register"
        Dim tran As DbTransaction = conn.BeginTransaction()
        cmd.ExecuteNonQuery()
        Dim dr As SQLiteDataReader = cmd.ExecuteReader()
        Dim ck As New CheckReg
        While (dr.Read())
            ' Each register row overwrites regsoft, so the last row decides. With no rows, regsoft
            ' stays False, and the trial marks below apply once either way.
            If ck.MacAddress(dr(0)) = True Then
                regsoft = True
            Else
                regsoft = False
            End If
        End While
        ' Trial mode locks the cycle and second-name boxes so they cannot be typed into, and marks
        ' the window title.
        If regsoft = False Then
            addcycle.ReadOnly = True
            addhtml2.ReadOnly = True
            Me.Text = Me.Text + " [试用版]"
        End If
        dr.Close()
        tran.Commit()
        conn.Close()

    End Sub

    Private Sub 修改ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 修改ToolStripMenuItem.Click
        If ListView1.SelectedItems.Count > 0 Then
            ' Copies the selected row into the input boxes and sets id, which switches Button1
            ' from insert to update. The subitem 0 text converts to Integer implicitly.
            id = ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(0).Text
            url.Text = ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(5).Text
            addpath.Text = ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(6).Text
            addhtml.Text = ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(1).Text
            addhtml2.Text = ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(2).Text
            addcycle.Text = ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(7).Text
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected task by the id in subitem 0 and reloads the grid; only the first
    ''' selected item is used.
    ''' </summary>
    Private Sub 删除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除ToolStripMenuItem.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim conn As New SQLiteConnection()
            conn.ConnectionString = "Data Source=" + Application.StartupPath + "\data.db"
            conn.Open()
            Dim cmd As New SQLiteCommand()
            Try
                cmd.Connection = conn
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "delete from  config where id=@id"
                cmd.Parameters.AddWithValue("@id", CInt(ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(0).Text))
                Dim tran As DbTransaction = conn.BeginTransaction()
                cmd.ExecuteNonQuery()
                tran.Commit()
                MsgBox("删除任务成功")
                tasklist()
            Catch ex As Exception
                MsgBox(ex.Message)
                Return
            Finally
                cmd.Dispose()
                conn.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs each task whose last run time plus its cycle in seconds has already passed. The timer
    ''' is off for the pass because MsgBox pumps messages and could let another Tick start mid-loop;
    ''' it is switched back on at the end, also after Exit For.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If ListView1.Items.Count > 0 Then
            Dim lastadddate As Date
            Dim cycle As Integer
            Dim newdate As Date
            For x As Integer = 0 To ListView1.Items.Count - 1
                lastadddate = ListView1.Items(x).SubItems(3).Text
                ' Grid text converts implicitly; a fractional cycle is rounded to a whole number
                ' of seconds.
                cycle = ListView1.Items(x).SubItems(7).Text
                ' Example: lastadddate 10:00:00 and cycle 300 give 10:05:00, so the task runs on
                ' the first tick after 10:05:00.
                newdate = DateAdd(DateInterval.Second, cycle, lastadddate)
                If DateTime.Compare(newdate, DateTime.Now) < 0 Then
                    Try
                        Dim datas As Byte() = client.DownloadData(ListView1.Items(x).SubItems(5).Text)
                        ' The bytes are decoded with the system default code page and rewritten as
                        ' gb2312; WriteLine adds a line break at the end of the file.
                        Dim newreadstring As String = System.Text.Encoding.Default.GetString(datas)
                        Dim sFilename As String = Path.Combine(ListView1.Items(x).SubItems(6).Text, ListView1.Items(x).SubItems(1).Text)
                        Dim sFilename2 As String = Path.Combine(ListView1.Items(x).SubItems(6).Text, ListView1.Items(x).SubItems(2).Text)
                        ' False overwrites any existing file of that name.
                        Dim objWriter As New StreamWriter(sFilename, False, System.Text.Encoding.GetEncoding("gb2312"))
                        Try
                            objWriter.WriteLine(newreadstring)
                            objWriter.Flush()
                        Finally
                            objWriter.Close()
                        End Try
                        objWriter = Nothing
                        ' Success is marked once the main file is written; a failure writing the
                        ' second file then reaches the Catch and replaces it with failure.
                        ListView1.Items(x).SubItems(4).Text = "成功"
                        If Trim(ListView1.Items(x).SubItems(2).Text) <> "" Then
                            Dim objWriter2 As New StreamWriter(sFilename2, False, System.Text.Encoding.GetEncoding("gb2312"))
                            Try
                                objWriter2.WriteLine(newreadstring)
                                objWriter2.Flush()
                            Finally
                                objWriter2.Close()
                            End Try
                            objWriter2 = Nothing
                        End If
                    Catch ex As Exception
                        ListView1.Items(x).SubItems(4).Text = "失败"
                    End Try

                    ' The row is updated whether the download succeeded or failed, so a failing
                    ' task is retried only after another full cycle.
                    Dim conn As New SQLiteConnection()
                    conn.ConnectionString = "Data Source=" + Application.StartupPath + "\data.db"
                    conn.Open()
                    Dim cmd As New SQLiteCommand()
                    Try
                        cmd.Connection = conn
                        cmd.CommandType = CommandType.Text
                        cmd.CommandText = "update config set lastadddate=@lastadddate,addsucceed=@addsucceed where id=@id"
                        cmd.Parameters.AddWithValue("@lastadddate", CStr(Date.Now))
                        cmd.Parameters.AddWithValue("@addsucceed", ListView1.Items(x).SubItems(4).Text)
                        cmd.Parameters.AddWithValue("@id", CInt(ListView1.Items(x).SubItems(0).Text))
                        Dim tran As DbTransaction = conn.BeginTransaction()
                        cmd.ExecuteNonQuery()
                        tran.Commit()

                    Catch ex As Exception
                        MsgBox(ex.Message)
                        ' A database error stops the pass for the remaining tasks and skips the
                        ' grid time update below, so this task is still due on the next tick.
                        Exit For
                    Finally
                        cmd.Dispose()
                        conn.Close()
                    End Try
                    ' Keeps the grid's time in step with the database so the next tick measures
                    ' the cycle from now.
                    ListView1.Items(x).SubItems(3).Text = CStr(Date.Now)
                End If
            Next
        End If
        Timer1.Enabled = True
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Form2.Show()
    End Sub

    ''' <summary>
    ''' Restores the window that Form1_Resize hid from the taskbar when minimized.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Show()
        Me.ShowInTaskbar = True
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        '判断窗体的状态，是正常还是最大化，最小化
        '如果最小化就隐藏
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            '在任务栏隐藏
            Me.ShowInTaskbar = False
        End If

    End Sub
    ''' <summary>
    ''' Downloads the selected task's page once right away and writes only the main file, then
    ''' records time and status like the timer does, which restarts that task's cycle from now.
    ''' </summary>
    Private Sub 测试ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 测试ToolStripMenuItem.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim lastadddate As Date = ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(3).Text
            Dim cycle As Integer = ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(7).Text
            Dim newdate As Date = DateAdd(DateInterval.Second, cycle, lastadddate)
            Try
                Dim datas As Byte() = client.DownloadData(ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(5).Text)
                Dim newreadstring As String = System.Text.Encoding.Default.GetString(datas)
                Dim sFilename As String = Path.Combine(ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(6).Text, ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(1).Text)
                Dim objWriter As New StreamWriter(sFilename, False, System.Text.Encoding.GetEncoding("gb2312"))
                Try
                    objWriter.WriteLine(newreadstring)
                    objWriter.Flush()
                Finally
                    objWriter.Close()
                End Try
                objWriter = Nothing
                ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(4).Text = "成功"
                MsgBox("测试成功")
            Catch ex As Exception
                ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(4).Text = "失败"
                ' Shows the full exception text, including its stack trace, rather than only the
                ' message.
                MsgBox("测试失败，原因：" + ex.ToString)
            End Try

            Dim conn As New SQLiteConnection()
            conn.ConnectionString = "Data Source=" + Application.StartupPath + "\data.db"
            conn.Open()
            Dim cmd As New SQLiteCommand()
            Try
                cmd.Connection = conn
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "update config set lastadddate=@lastadddate,addsucceed=@addsucceed where id=@id"
                cmd.Parameters.AddWithValue("@lastadddate", CStr(Date.Now))
                cmd.Parameters.AddWithValue("@addsucceed", ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(4).Text)
                cmd.Parameters.AddWithValue("@id", CInt(ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(0).Text))
                Dim tran As DbTransaction = conn.BeginTransaction()
                cmd.ExecuteNonQuery()
                tran.Commit()

            Catch ex As Exception
                MsgBox(ex.Message)
                Return
            Finally
                cmd.Dispose()
                conn.Close()
            End Try
            ListView1.Items(ListView1.SelectedItems(0).Index).SubItems(3).Text = CStr(Date.Now)
        End If


    End Sub
End Class
