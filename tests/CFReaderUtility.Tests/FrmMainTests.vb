''' <summary>
''' Drives FrmMain, set up as Module1.Main sets it up, against the reader stand-in that each test
''' starts behind a pseudo-terminal with socat.
''' </summary>
Public Class FrmMainTests
    Implements IDisposable

    Private Const FullReader As String = "V=2.1 00=1 01=2 02=3 03=4 04=5 0A=7 0B=ASCII 0D=10 TAG1 TAG2"
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own random folder for the
    ''' port link and its own shown form.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private Reader As Process
    ''' <summary>
    ''' Filled from stderr on another thread while the test reads it, so both sides lock it.
    ''' </summary>
    Private ReadOnly ReaderTrace As New List(Of String)

    Public Sub New()
        Directory.CreateDirectory(Folder)
        FormMDI = New FrmMain
        FormMDI.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' FileExit may already have closed the form, and closing a shown form disposes it, so
        ' Close is skipped then.
        If Not FormMDI.IsDisposed Then FormMDI.Close()
        If Reader IsNot Nothing Then Reader.Kill()
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>Starts the reader stand-in with what it holds, then clicks Connect to it.</summary>
    Private Sub Connect(ByVal ReaderArguments As String)
        Dim Port As String = Path.Combine(Folder, "COM9")
        Dim Device As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CFReaderDevice.exe")
        Dim Start As New ProcessStartInfo("socat", "PTY,link=" & Port & ",raw,echo=0 ""EXEC:mono " & Device & " " & ReaderArguments & """") With {
            .UseShellExecute = False, .RedirectStandardError = True}
        Reader = Process.Start(Start)
        ' Lines are raised only after BeginErrorReadLine, so the handler must be attached first.
        AddHandler Reader.ErrorDataReceived, Sub(sender, e)
                                                 SyncLock ReaderTrace
                                                     ReaderTrace.Add(e.Data)
                                                 End SyncLock
                                             End Sub
        Reader.BeginErrorReadLine()
        ' socat creates the link after it starts, so the port cannot be chosen until the path
        ' exists.
        WaitFor(Function() File.Exists(Port))
        ' The path is typed into the combo's text rather than picked from its items.
        FormMDI.cboComPort.Text = Port
        FormMDI.btnConnect.PerformClick()
    End Sub

    ''' <summary>Pumps events until the condition holds or the seconds have passed.</summary>
    Private Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Double = 5)
        Dim Deadline As DateTime = DateTime.Now.AddSeconds(Seconds)
        Do Until Condition() OrElse DateTime.Now > Deadline
            ' The serial component polls with a Windows Forms timer, so DataAvailable fires only
            ' while messages are pumped here.
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private Function ReaderTook(ByVal Command As String) As Boolean
        SyncLock ReaderTrace
            Return ReaderTrace.Contains(Command)
        End SyncLock
    End Function

    Private Function Listed() As String()
        Return FormMDI.ListBox1.Items.Cast(Of String)().ToArray()
    End Function

    ''' <summary>
    ''' Every button that needs an open port; Connect is left out because its state is the opposite.
    ''' </summary>
    Private Function ReaderButtons() As Button()
        Return {FormMDI.btnDisconnect, FormMDI.btnRead, FormMDI.btnStopRead, FormMDI.btnGetVersion, FormMDI.btnInquire}
    End Function

    <Fact>
    Public Sub Start_Com4ChosenAndOnlyConnectEnabled()
        Assert.Equal("COM4", FormMDI.cboComPort.Text)
        Assert.True(FormMDI.btnConnect.Enabled)
        Assert.All(ReaderButtons(), Sub(b) Assert.False(b.Enabled))
    End Sub

    <Fact>
    Public Sub Connect_EnablesDisconnectAndReadButtons()
        Connect(FullReader)
        ' Asserts straight after the click, without waiting, so the port opens and the buttons
        ' change inside the click itself.
        Assert.True(FormMDI.SerialConnection2.IsOpen)
        Assert.False(FormMDI.btnConnect.Enabled)
        Assert.All(ReaderButtons(), Sub(b) Assert.True(b.Enabled))
    End Sub

    <Fact>
    Public Sub Disconnect_SendsDNClosesAndRestoresButtons()
        Connect(FullReader)
        FormMDI.btnDisconnect.PerformClick()
        ' The trace arrives through socat's stderr, so the test waits for it before asserting.
        WaitFor(Function() ReaderTook("DN"))
        Assert.True(ReaderTook("DN"))
        Assert.False(FormMDI.SerialConnection2.IsOpen)
        Assert.True(FormMDI.btnConnect.Enabled)
        Assert.All(ReaderButtons(), Sub(b) Assert.False(b.Enabled))
    End Sub

    <Fact>
    Public Sub ContinuousRead_ListsEachTagOnItsOwnLine()
        Connect(FullReader)
        FormMDI.btnRead.PerformClick()
        WaitFor(Function() FormMDI.ListBox1.Items.Count >= 3)
        ' A tag comes every 300 ms and the index wraps with Mod, so TAG1 follows TAG2; Take(3)
        ' ignores tags that come later.
        Assert.Equal({"TAG1", "TAG2", "TAG1"}, Listed().Take(3))
    End Sub

    <Fact>
    Public Sub StopRead_EndsTheListing()
        Connect(FullReader)
        FormMDI.btnRead.PerformClick()
        WaitFor(Function() FormMDI.ListBox1.Items.Count > 0)
        FormMDI.btnStopRead.PerformClick()
        WaitFor(Function() ReaderTook("S"))
        ' Lets a frame sent just before S arrive before the count is taken.
        WaitFor(Function() False, 0.2)
        Dim Count As Integer = FormMDI.ListBox1.Items.Count
        ' One second covers three reporter periods of 300 ms, so any further tag would show up.
        WaitFor(Function() False, 1)
        Assert.Equal(Count, FormMDI.ListBox1.Items.Count)
    End Sub

    <Fact>
    Public Sub GetVersion_ListsTheReadersVersion()
        Connect(FullReader)
        FormMDI.btnGetVersion.PerformClick()
        WaitFor(Function() FormMDI.ListBox1.Items.Count > 0)
        ' Exactly one item: the version 2.1 without its frame codes.
        Assert.Equal({"2.1"}, Listed())
    End Sub

    <Fact>
    Public Sub InquireReader_ListsTheRegisters()
        Connect(FullReader)
        FormMDI.btnInquire.PerformClick()
        ' There is no wait, so the inquiry collects every answer before the click returns.
        Assert.Equal({"Device ID  : 1-2-3-4-5", "Station ID : 7", "Protocol   : ASCII", "Binary WD Timer : 10"}, Listed())
    End Sub

    <Fact>
    Public Sub InquireReader_RegisterWithoutAnswer_EndsWithTimeoutAfterTwoSeconds()
        Connect("00=1 01=2 02=3 03=4 04=5 0A=7 0B=ASCII")
        Dim Started As DateTime = DateTime.Now
        FormMDI.btnInquire.PerformClick()
        ' The click blocks for about two seconds while it waits for the missing answer.
        Assert.InRange((DateTime.Now - Started).TotalSeconds, 1.9, 3)
        Assert.Equal({"Device ID  : 1-2-3-4-5", "Station ID : 7", "Protocol   : ASCII", "Timeout !"}, Listed())
    End Sub

    <Fact>
    Public Sub InquireReader_AgainNearlyTwoSecondsLater_HasNoTimeout()
        Connect(FullReader)
        Dim Started As DateTime = DateTime.Now
        FormMDI.btnInquire.PerformClick()
        ' The second inquiry starts just before two seconds after the first, so a timeout still
        ' counted from the first would appear in the list.
        WaitFor(Function() DateTime.Now > Started.AddSeconds(1.9))
        FormMDI.btnInquire.PerformClick()
        Assert.DoesNotContain("Timeout !", Listed())
    End Sub

    <Fact>
    Public Sub FileClear_EmptiesTheList()
        ' No connection is needed; the list is filled directly.
        FormMDI.ListBox1.Items.Add("TAG1")
        FormMDI.mnuClear.PerformClick()
        Assert.Empty(Listed())
    End Sub

    <Fact>
    Public Sub FileExit_SendsDNAndCloses()
        Connect(FullReader)
        FormMDI.mnuExit.PerformClick()
        WaitFor(Function() ReaderTook("DN"))
        Assert.True(ReaderTook("DN"))
        Assert.False(FormMDI.Visible)
        Assert.False(FormMDI.SerialConnection2.IsOpen)
    End Sub

    <Fact>
    Public Sub HelpAbout_OpensTheAboutWindowThatOKCloses()
        FormMDI.mnuAbout.PerformClick()
        ' Single fails unless exactly one about window is open; PerformClick returned, so the
        ' window is not shown modally.
        Dim About As FrmAbout = Application.OpenForms.OfType(Of FrmAbout)().Single()
        Assert.Equal("About CFReaderUtility", About.Text)
        About.btnOK.PerformClick()
        Assert.Empty(Application.OpenForms.OfType(Of FrmAbout)())
    End Sub

    <Fact>
    Public Sub Clean_TrimsTheFrameCodesFromBothEndsOnly()
        Assert.Equal("ABC", Clean(Chr(2) & "ABC" & vbCrLf))
        ' Only the ends are trimmed: the leading Chr(1) and the trailing CR go, and the inner
        ' Chr(2) stays.
        Assert.Equal("A" & Chr(2) & "B", Clean(Chr(1) & "A" & Chr(2) & "B" & vbCr))
    End Sub

End Class
