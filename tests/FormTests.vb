Imports System.Data.SQLite
Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports Xunit

''' <summary>
''' Uses Form1 and Form2 as a user does, against the data.db beside the runner and pages served on
''' 127.0.0.1. A timer of the test's own closes each message box that a click opens and keeps its
''' text (Mono's message box holds it in msgbox_text).
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' The page holds characters outside ASCII, so comparing a generated file with Gb2312(Page)
    ''' checks the encoding the program writes in as well as the text.
    ''' </summary>
    Const Page As String = "<html>网页 ok</html>"
    ReadOnly listener As New HttpListener
    ReadOnly site As String
    ''' <summary>
    ''' A fresh random folder per test instance keeps generated files apart; Dispose deletes it with
    ''' everything inside.
    ''' </summary>
    ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread while messages are pumped, and a modal message
    ''' box runs its own message loop, so the timer still fires while a box is waiting for a click.
    ''' </summary>
    ReadOnly closer As New System.Windows.Forms.Timer With {.Interval = 100}
    ''' <summary>
    ''' Texts are added in the order the boxes were closed, which lets tests compare the whole list
    ''' with the messages they expect.
    ''' </summary>
    ReadOnly shown As New List(Of String)

    Public Sub New()
        ' xUnit builds a new instance for every test, so each test starts from empty config and
        ' register tables and without the trigger a failed test may have left.
        Query("delete from config")
        Query("delete from register")
        Query("drop trigger if exists refuse")
        Directory.CreateDirectory(folder)
        ' Port 0 makes the system choose a free port; the probe is stopped at once so HttpListener
        ' can take that port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        site = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        listener.Prefixes.Add(site)
        listener.Start()
        ' A background thread does not keep the test process alive after the tests end.
        Dim server As New Thread(AddressOf Serve) With {.IsBackground = True}
        server.Start()
        AddHandler closer.Tick, Sub()
                                    ' The open forms are copied first because closing one changes
                                    ' Application.OpenForms during the loop.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If f.Modal Then
                                            ' The text is read before Close, while the box still
                                            ' exists.
                                            shown.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                                            f.Close()
                                        End If
                                    Next
                                End Sub
        closer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is stopped first so no tick runs while forms are being disposed.
        closer.Dispose()
        ' Every form a test left open is disposed, so the next test starts with no open windows.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            f.Dispose()
        Next
        ' Closing the listener makes the blocked GetContext in Serve throw, which ends that
        ' thread.
        listener.Close()
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>/good is a page with text outside ASCII; any other path is missing.</summary>
    Private Sub Serve()
        Try
            While True
                ' Requests are handled one at a time; GetContext blocks until the next one
                ' arrives.
                Dim context As HttpListenerContext = listener.GetContext()
                If context.Request.Url.AbsolutePath = "/good" Then
                    Dim body As Byte() = Encoding.Default.GetBytes(Page)
                    context.Response.OutputStream.Write(body, 0, body.Length)
                Else
                    ' Any other path, such as /missing, answers 404, which the tests use as a
                    ' download that fails.
                    context.Response.StatusCode = 404
                End If
                context.Response.Close()
            End While
        Catch ex As Exception
            ' The listener was closed.
        End Try
    End Sub

    Private Shared Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using conn As New SQLiteConnection("Data Source=" + Path.Combine(Application.StartupPath, "data.db"))
            conn.Open()
            Using cmd As New SQLiteCommand(sql, conn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Shared Sub AddTask(ByVal url As String, ByVal dir As String, ByVal name2 As String, ByVal last As Date, ByVal cycle As Double)
        Query("insert into config (url,addpath,addhtml,addhtml2,addcycle,lastadddate,addsucceed) values (@p0,@p1,'a.html',@p2,@p3,@p4,'未生成')", url, dir, name2, cycle, CStr(last))
    End Sub

    ''' <summary>
    ''' Show, not ShowDialog, so the test keeps control while Form1 loads and runs.
    ''' </summary>
    Private Shared Function Start() As Form
        Dim f As New CreateWebPage.Form1
        f.Show()
        Return f
    End Function

    Private Shared Function Find(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        ' The search covers nested controls and takes the first match; a missing name throws.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Fill(ByVal f As Form, ByVal url As String, ByVal dir As String, ByVal name2 As String)
        Find(Of TextBox)(f, "url").Text = url
        Find(Of TextBox)(f, "addpath").Text = dir
        Find(Of TextBox)(f, "addhtml").Text = "a.html"
        Find(Of TextBox)(f, "addhtml2").Text = name2
        Find(Of TextBox)(f, "addcycle").Text = "60"
    End Sub

    ''' <summary>
    ''' Menu items are found by their text plus "ToolStripMenuItem", and the row must be selected
    ''' first so the command acts on it.
    ''' </summary>
    Private Shared Sub Menu(ByVal f As Form, ByVal item As String, ByVal row As Integer)
        Dim list As ListView = Find(Of ListView)(f, "ListView1")
        list.Items(row).Selected = True
        list.ContextMenuStrip.Items(item & "ToolStripMenuItem").PerformClick()
    End Sub

    Private Shared Sub Pump(ByVal done As Func(Of Boolean))
        ' Waiting ends silently after 20 seconds, so a task that never finishes shows up as a
        ' failed assert after the wait.
        Dim limit As Date = Date.Now.AddSeconds(20)
        While Not done() AndAlso Date.Now < limit
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    Private Shared Function Gb2312(ByVal text As String) As Byte()
        ' The expected file content is the page in GB2312 followed by a line break.
        Return Encoding.GetEncoding("gb2312").GetBytes(text & Environment.NewLine)
    End Function

    <Fact>
    Public Sub StartListsTheTasksAndMarksACopyWithNoCode()
        AddTask(site & "good", folder, " ", Date.Now, 120)
        Dim f As Form = Start()
        Dim item As ListViewItem = Find(Of ListView)(f, "ListView1").Items(0)
        ' Sub-items 1, 2, 4, 5, 6 and 7 hold the first name, second name, state, address, folder
        ' and interval; a single space stands for no second name.
        Assert.Equal({"a.html", " ", "未生成", site & "good", folder, "120"}, {item.SubItems(1).Text, item.SubItems(2).Text, item.SubItems(4).Text, item.SubItems(5).Text, item.SubItems(6).Text, item.SubItems(7).Text})
        ' Without a valid code the interval and second name cannot be edited, and the title
        ' carries the trial mark.
        Assert.True(Find(Of TextBox)(f, "addcycle").ReadOnly)
        Assert.True(Find(Of TextBox)(f, "addhtml2").ReadOnly)
        Assert.Equal("网页定时生成器【正在监控中】 [试用版]", f.Text)
    End Sub

    <Fact>
    Public Sub SeveralWrongCodesMarkTheTitleOnce()
        Query("insert into register values ('a')")
        Query("insert into register values ('b')")
        ' Two wrong codes still add the trial mark only once.
        Assert.Equal("网页定时生成器【正在监控中】 [试用版]", Start().Text)
    End Sub

    <Fact>
    Public Sub SaveAddsATaskWithNoSecondNameWhenUnregistered()
        Dim f As Form = Start()
        Fill(f, site & "good", folder, "b.html")
        Find(Of Button)(f, "Button1").PerformClick()
        ' The typed second name b.html is dropped: an unregistered copy stores a single space
        ' instead.
        Assert.Equal(1L, Query("select count(*) from config where url=@p0 and addpath=@p1 and addhtml='a.html' and addhtml2=' ' and addcycle=60 and addsucceed='未生成'", site & "good", folder))
        Assert.Equal(1, Find(Of ListView)(f, "ListView1").Items.Count)
        ' A saved task clears the form for the next one.
        Assert.Equal("", Find(Of TextBox)(f, "url").Text)
    End Sub

    <Theory>
    <InlineData("url", "", "请填写网页地址")>
    <InlineData("addpath", "", "请选择生成的路径")>
    <InlineData("addhtml", "", "请填写在生成的名字")>
    <InlineData("addcycle", "abc", "生成周期必须为数字")>
    Public Sub SaveRefusesAMissingFieldOrAnIntervalThatIsNoNumber(ByVal field As String, ByVal value As String, ByVal message As String)
        Dim f As Form = Start()
        ' The form is filled validly and one field then spoiled, so exactly one message is
        ' expected.
        Fill(f, site & "good", folder, "")
        Find(Of TextBox)(f, field).Text = value
        Find(Of Button)(f, "Button1").PerformClick()
        Assert.Equal(0L, Query("select count(*) from config"))
        Assert.Equal({message}, shown)
    End Sub

    <Fact>
    Public Sub UnregisteredCopyAddsNoFourthTaskButEditsOne()
        For i As Integer = 1 To 3
            AddTask(site & "good", folder, " ", Date.Now, 120)
        Next
        Dim f As Form = Start()
        Fill(f, site & "good", folder, "")
        ' With three tasks stored, saving a fourth changes nothing in config.
        Find(Of Button)(f, "Button1").PerformClick()
        Assert.Equal(3L, Query("select count(*) from config"))
        ' Editing an existing task is still allowed at the limit and keeps the count at three.
        Menu(f, "修改", 2)
        Find(Of TextBox)(f, "addhtml").Text = "c.html"
        Find(Of Button)(f, "Button1").PerformClick()
        Assert.Equal(1L, Query("select count(*) from config where addhtml='c.html'"))
        Assert.Equal(3L, Query("select count(*) from config"))
    End Sub

    <Fact>
    Public Sub EditLoadsTheRowAndSaveUpdatesIt()
        AddTask(site & "good", folder, " ", Date.Now, 120)
        Dim f As Form = Start()
        Menu(f, "修改", 0)
        Assert.Equal(site & "good", Find(Of TextBox)(f, "url").Text)
        Assert.Equal(folder, Find(Of TextBox)(f, "addpath").Text)
        Assert.Equal("120", Find(Of TextBox)(f, "addcycle").Text)
        Find(Of TextBox)(f, "url").Text = site & "other"
        Find(Of Button)(f, "Button1").PerformClick()
        ' The row is updated in place; fields that were not touched keep their loaded values.
        Assert.Equal(1L, Query("select count(*) from config where url=@p0 and addhtml='a.html' and addcycle=120", site & "other"))
        Assert.Equal(site & "other", Find(Of ListView)(f, "ListView1").Items(0).SubItems(5).Text)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheTask()
        AddTask(site & "good", folder, " ", Date.Now, 120)
        Dim f As Form = Start()
        Menu(f, "删除", 0)
        Assert.Equal(0L, Query("select count(*) from config"))
        Assert.Equal(0, Find(Of ListView)(f, "ListView1").Items.Count)
    End Sub

    <Fact>
    Public Sub TestNowWritesTheFirstFileOrFails()
        ' A very large interval keeps the timer from generating these tasks, so only the menu
        ' command writes files.
        AddTask(site & "good", folder, "b.html", Date.Now.AddDays(-1), 100000)
        AddTask(site & "missing", folder, " ", Date.Now.AddDays(-1), 100000)
        Dim f As Form = Start()
        Menu(f, "测试", 0)
        Menu(f, "测试", 1)
        Assert.Equal(Gb2312(Page), File.ReadAllBytes(Path.Combine(folder, "a.html")))
        ' The menu command writes only the first name, even though a second one is set.
        Assert.False(File.Exists(Path.Combine(folder, "b.html")))
        Assert.Equal("成功", Find(Of ListView)(f, "ListView1").Items(0).SubItems(4).Text)
        Assert.Equal("成功", Query("select addsucceed from config where url=@p0", site & "good"))
        Assert.Equal("失败", Query("select addsucceed from config where url=@p0", site & "missing"))
        ' A successful run also moves the last run date to now.
        Assert.True(CDate(Query("select lastadddate from config where url=@p0", site & "good")) > Date.Now.AddMinutes(-1))
    End Sub

    <Fact>
    Public Sub TimerGeneratesEachDueTask()
        ' Separate folders let each task's files be checked apart.
        Dim both As String = Directory.CreateDirectory(Path.Combine(folder, "both")).FullName
        Dim one As String = Directory.CreateDirectory(Path.Combine(folder, "one")).FullName
        Dim later As String = Directory.CreateDirectory(Path.Combine(folder, "later")).FullName
        AddTask(site & "good", both, "b.html", Date.Now.AddHours(-1), 1)
        AddTask(site & "good", one, " ", Date.Now.AddHours(-1), 1)
        AddTask(site & "missing", folder, " ", Date.Now.AddHours(-1), 1)
        AddTask(site & "good", later, " ", Date.Now, 3600)
        Dim f As Form = Start()
        ' Waiting ends once only the task that is not yet due remains ungenerated; the others have
        ' turned to success or failure.
        Pump(Function() CLng(Query("select count(*) from config where addsucceed='未生成'")) = 1)
        Assert.Equal(Gb2312(Page), File.ReadAllBytes(Path.Combine(both, "a.html")))
        Assert.Equal(Gb2312(Page), File.ReadAllBytes(Path.Combine(both, "b.html")))
        ' With a single space as second name, only a.html is written.
        Assert.Equal({Path.Combine(one, "a.html")}, Directory.GetFiles(one))
        Assert.Empty(Directory.GetFiles(later))
        Assert.Equal("失败", Query("select addsucceed from config where url=@p0", site & "missing"))
        Assert.Equal("成功", Find(Of ListView)(f, "ListView1").Items(0).SubItems(4).Text)
    End Sub

    <Fact>
    Public Sub TimerGoesOnAfterADatabaseUpdateFails()
        AddTask(site & "good", folder, " ", Date.Now.AddHours(-1), 1)
        ' The trigger makes every update of config fail with the text 'refused', which the program
        ' shows in a message box.
        Query("create trigger refuse before update on config begin select raise(abort, 'refused'); end")
        Start()
        Pump(Function() shown.Count > 0)
        ' Once the first error has been seen, the trigger is removed; a later success proves the
        ' timer kept running after the failure.
        Query("drop trigger refuse")
        Pump(Function() Query("select addsucceed from config") = "成功")
        ' Exactly one error box was shown, and it carried the database message.
        Assert.Contains("refused", Assert.Single(shown))
        Assert.Equal("成功", Query("select addsucceed from config"))
    End Sub

    <Fact>
    Public Sub MinimizingLeavesTheTaskbarAndTheTrayIconBringsItBack()
        Dim f As Form = Start()
        f.WindowState = FormWindowState.Minimized
        ' Hiding from the taskbar happens as the window reacts to being minimized, so the test
        ' pumps messages until it does.
        Pump(Function() Not f.ShowInTaskbar)
        Assert.False(f.ShowInTaskbar)
        Dim tray As NotifyIcon = f.GetType().GetProperty("NotifyIcon1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
        ' The protected handler is called through reflection to act as a double click on the tray
        ' icon.
        GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tray, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
        Assert.True(f.ShowInTaskbar)
        Assert.Equal(FormWindowState.Normal, f.WindowState)
    End Sub

    <Fact>
    Public Sub RegistrationCodeIsStoredAndCheckedAtTheNextStart()
        Dim f As Form = Start()
        Dim link As LinkLabel = Find(Of LinkLabel)(f, "LinkLabel1")
        ' The protected click handler is called through reflection to open the registration form.
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
        Dim register As Form = Application.OpenForms("Form2")
        ' An empty code stores nothing; the prompt it raises is closed by the timer.
        Find(Of Button)(register, "Button1").PerformClick()
        Assert.Equal(0L, Query("select count(*) from register"))
        ' Thirty-two hex digits look like a digest but do not match this machine, so the next
        ' start still shows the trial mark.
        Find(Of TextBox)(register, "TextBox1").Text = "0123456789abcdef0123456789abcdef"
        Find(Of Button)(register, "Button1").PerformClick()
        Assert.Equal("0123456789abcdef0123456789abcdef", Query("select * from register"))
        ' A successful save closes and disposes the registration form.
        Assert.True(register.IsDisposed)
        Assert.EndsWith(" [试用版]", Start().Text)
    End Sub

    <Fact>
    Public Sub CheckRegRefusesTheAddressItselfAndEmptyText()
        Dim ck As New CreateWebPage.CheckReg
        For Each adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            ' The raw address text must not pass; only its digest would.
            Assert.False(ck.MacAddress(adapter.GetPhysicalAddress().ToString()))
        Next
        Assert.False(ck.MacAddress(""))
        ' The digest of empty text, which an adapter with no address would give.
        Assert.False(ck.MacAddress("d41d8cd98f00b204e9800998ecf8427e"))
    End Sub
End Class
