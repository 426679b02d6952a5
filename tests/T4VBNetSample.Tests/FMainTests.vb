''' <summary>
''' Clicks FMain's buttons against the t4w stand-in: T4W_PORT places the reader, T4W_TAG the tag.
''' </summary>
Public Class FMainTests
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before the constructor body, so the form exists before T4W_PORT and
    ''' T4W_TAG are set.
    ''' </summary>
    Private ReadOnly Form As New T4VBNetSample.FMain
    Private ReadOnly TagFile As String = Path.GetTempFileName()

    Public Sub New()
        ' The reader sits on port 1, so opening COM1 gives 0 and COM2 gives 162.
        Environment.SetEnvironmentVariable("T4W_PORT", "1")
        ' The first byte is the tag type, the next five are the serial number, and the last
        ' sixteen are the data read back.
        File.WriteAllText(TagFile, "01 A1 B2 C3 D4 E5 00 01 02 03 04 05 06 07 08 09 0A 0B 0C 0D 0E 0F")
        Environment.SetEnvironmentVariable("T4W_TAG", TagFile)
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        File.Delete(TagFile)
    End Sub

    ''' <summary>Clicks the button and returns the lines it added to the log.</summary>
    Private Function ClickLog(ByVal Button As Button) As String()
        ' The log is never cleared between clicks, so only the lines after this count belong to
        ' this click.
        Dim Before As Integer = Form.lbLog.Items.Count
        Button.PerformClick()
        Return Form.lbLog.Items.Cast(Of String)().Skip(Before).ToArray()
    End Function

    <Fact>
    Public Sub OpenCom1_ReaderThere_Succeeds()
        Assert.Equal({"T4Init(""COM1:"")", "Result = 0"}, ClickLog(Form.btOpenCOM1))
    End Sub

    <Fact>
    Public Sub OpenCom2_ReaderOnCom1_FailsWith162()
        Assert.Equal({"T4Init(""COM2:"")", "Result = 162"}, ClickLog(Form.btOpenCOM2))
    End Sub

    <Fact>
    Public Sub OpenFind_OpensThePortFound()
        ' Overrides the constructor's port 1 for this test only.
        Environment.SetEnvironmentVariable("T4W_PORT", "3")
        Assert.Equal({"T4FindCOMPortNr", "Result = 3", "T4Init(""COM3:"")", "Result = 0"}, ClickLog(Form.btOpenFind))
    End Sub

    <Fact>
    Public Sub OpenFind_PortTenOrAbove_OpensDevicePath()
        Environment.SetEnvironmentVariable("T4W_PORT", "12")
        ' Port 12 opens as \\.\COM12, while port 3 above opens as COM3:.
        Assert.Equal({"T4FindCOMPortNr", "Result = 12", "T4Init(""\\.\COM12"")", "Result = 0"}, ClickLog(Form.btOpenFind))
    End Sub

    <Fact>
    Public Sub Select_LogsTypeAndSerialNumber()
        ClickLog(Form.btOpenCOM1)
        Assert.Equal({"T4Select", "Result = 0", "TagType = 1 SerialNumber = A1 B2 C3 D4 E5"}, ClickLog(Form.btSelect))
    End Sub

    <Fact>
    Public Sub Select_NotOpened_Gives161()
        ClickLog(Form.btOpenCOM2)
        ' Opening COM2 failed, so Select finds no open reader and gets 161.
        Assert.Equal({"T4Select", "Result = 161"}, ClickLog(Form.btSelect))
    End Sub

    <Fact>
    Public Sub Read_LogsFirstSixteenBytes()
        ClickLog(Form.btOpenCOM1)
        Assert.Equal("Data = 00 01 02 03 04 05 06 07 08 09 0A 0B 0C 0D 0E 0F", ClickLog(Form.btRead).Last())
    End Sub

    <Fact>
    Public Sub WriteFFThenWrite00_ReadShowsEachValue()
        ClickLog(Form.btOpenCOM1)
        Assert.Equal("Result = 0", ClickLog(Form.btWriteFF).Last())
        ' What was written stays on the tag, so the next read returns sixteen FF bytes.
        Assert.Equal("Data =" & String.Concat(Enumerable.Repeat(" FF", 16)), ClickLog(Form.btRead).Last())
        Assert.Equal("Result = 0", ClickLog(Form.btWrite00).Last())
        Assert.Equal("Data =" & String.Concat(Enumerable.Repeat(" 00", 16)), ClickLog(Form.btRead).Last())
    End Sub

    <Fact>
    Public Sub ReadAndWrite_NoTag_StopAfterSelect()
        ' Without the tag file there is no tag, so each button stops after Select returns 1.
        File.Delete(TagFile)
        ClickLog(Form.btOpenCOM1)
        For Each Button In {Form.btRead, Form.btWrite00, Form.btWriteFF}
            Assert.Equal({"T4Select", "Result = 1"}, ClickLog(Button))
        Next
    End Sub

End Class
