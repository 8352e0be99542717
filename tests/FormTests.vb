Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports WindowsApplication7
Imports Xunit

' Drives Form1 as a user does, through the stand-ins of stubs/: the Graph server on 127.0.0.1 and
' the browser engine. Each message box is read and closed as it opens.
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Texts of the message boxes closed so far, in the order they were closed. xUnit makes a new
    ''' instance for each test, so every test starts from an empty list and can compare it whole.
    ''' </summary>
    Private ReadOnly Boxes As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, and a modal message box keeps dispatching its
    ''' messages. So every 50 ms CloseBoxes runs even while the form under test is blocked in
    ''' MessageBox.Show.
    ''' </summary>
    Private ReadOnly Watcher As New Windows.Forms.Timer With {.Interval = 50}

    ''' <summary>
    ''' Runs once, before any test, so both variables are set before the browser engine is loaded
    ''' and before the first web request. The Graph server runs on a background thread so it never
    ''' keeps the process alive.
    ''' </summary>
    Shared Sub New()
        Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", "webkit")
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:8089")
        ' The port passed here must be the one named in http_proxy above.
        Dim server As New Thread(Sub() Graph.Graph.Main({"8089"})) With {.IsBackground = True}
        server.Start()
    End Sub

    Public Sub New()
        AddHandler Watcher.Tick, AddressOf CloseBoxes
        Watcher.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Watcher.Dispose()
    End Sub

    ''' <summary>
    ''' Mono's own box class is found by its type name, and its text is read from the private
    ''' msgbox_text field. ToList copies the matches first because closing a form changes
    ''' Application.OpenForms.
    ''' </summary>
    Private Sub CloseBoxes(sender As Object, e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Boxes.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.Close()
        Next
    End Sub

    ''' <summary>
    ''' Calls a control's protected On... method by name, so the event fires as a real click would.
    ''' The method must be a non-public instance method visible from the control's type; otherwise
    ''' GetMethod gives Nothing.
    ''' </summary>
    Private Shared Sub Raise(control As Control, method As String, e As EventArgs)
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ''' <summary>
    ''' Shows the form before setting the text, so the text goes into a live control, as typing into
    ''' the open window would.
    ''' </summary>
    Private Shared Function Opened(text As String) As Form1
        Dim form As New Form1()
        form.Show()
        form.TextBox1.Text = text
        Return form
    End Function

    <Fact>
    Public Sub StartShowsForm1WithItsStartPicture()
        Dim picture As Drawing.Image = Nothing
        ' Runs on each idle pass of the message loop started by the program's own entry point. The
        ' first pass that sees a visible Form1 takes its picture and closes it, which the test
        ' relies on for that entry point to return.
        Dim look As EventHandler = Sub()
                                       Dim shown = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()
                                       If shown?.Visible Then
                                           picture = shown.PictureBox1.Image
                                           shown.Close()
                                       End If
                                   End Sub
        AddHandler Application.Idle, look
        GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        RemoveHandler Application.Idle, look
        Assert.Equal(New Drawing.Size(50, 50), picture.Size)
    End Sub

    <Fact>
    Public Sub HelpSaysWhereTheUserNameIs()
        Using form = Opened("ex: CydaDex")
            ' The help box is modal, so Raise returns only after the watcher has read and closed
            ' it; Assert.Single then requires that exactly one box opened.
            Raise(form.LinkLabel1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(form.LinkLabel1.Links(0)))
            Assert.StartsWith("Just Navigate to the Facebook User Profile", Assert.Single(Boxes))
        End Using
    End Sub

    <Theory>
    <InlineData("ex: CydaDex")>
    <InlineData("")>
    Public Sub StartRefusesAnEmptyOrUntouchedBox(text As String)
        Using form = Opened(text)
            Raise(form.PictureBox1, "OnClick", EventArgs.Empty)
            ' Runs any messages the click queued, so a second box or a navigation it started would
            ' be seen before the asserts.
            Application.DoEvents()
            Assert.Equal({"Something were wrong!"}, Boxes)
            Assert.Equal("Facebook Imager", form.Text)
            Assert.Null(form.WebBrowser1.Url)
            Assert.True(form.TextBox1.Enabled AndAlso form.PictureBox1.Enabled)
        End Using
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub StartSavesTheServedPicture(lengthUnsent As Boolean)
        ' Shared with the server thread: when True, the reply ends only when the connection
        ' closes, so the form's download has to read until the end of the stream.
        Graph.Graph.LengthUnsent = lengthUnsent
        ' The file is deleted first so that a picture left by an earlier run cannot pass the final
        ' comparison.
        Dim saved = IO.Path.Combine(Application.StartupPath, "downloaded_images", "alice.jpg")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(saved))
        IO.File.Delete(saved)
        Dim fault As Exception = Nothing
        Dim caught As ThreadExceptionEventHandler = Sub(s, e) fault = e.Exception
        AddHandler Application.ThreadException, caught
        Using form = Opened("alice")
            Raise(form.PictureBox1, "OnClick", EventArgs.Empty)
            ' Pumps messages for at most two minutes. It stops early when the form is disposed, or
            ' when an exception reaches Application.ThreadException, where the engine stub sends
            ' what its LoadFinished callback throws.
            Dim until = Date.Now.AddMinutes(2)
            Do Until fault IsNot Nothing OrElse form.IsDisposed OrElse Date.Now > until
                Application.DoEvents()
                Thread.Sleep(10)
            Loop
            RemoveHandler Application.ThreadException, caught
            Graph.Graph.LengthUnsent = False
            ' Opening the folder needs a Mono that can open one: Mono 6.8 throws Win32Exception there.
            If fault IsNot Nothing Then Assert.IsType(Of Win32Exception)(fault)
            Assert.Equal("Done!", form.Text)
            Assert.True(form.TextBox1.Enabled AndAlso form.PictureBox1.Enabled)
        End Using
        ' LengthUnsent is False again here, so this request through the same proxy gets a
        ' Content-Length. The test expects the saved file to equal what the server draws for alice
        ' at 2000 by 2000, byte for byte.
        Dim served = New Net.WebClient().DownloadData("http://graph.facebook.com/alice/picture?width=2000&height=2000")
        Assert.Equal(served, IO.File.ReadAllBytes(saved))
    End Sub

End Class
