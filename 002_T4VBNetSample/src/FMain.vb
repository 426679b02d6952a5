''' <summary>
''' A Windows form that drives a tag device through the T4 functions and writes each call and its
''' return code to the lbLog list. The open buttons, including the port-finding one, go through
''' Open, which calls T4DeInit before T4Init so a connection can be reopened on another port. The
''' read and write buttons first run DoSelect and continue only when it returns True. DoRead reads a
''' 16-byte block and shows it as hex. DoWrite fills a 16-byte block with all 00 or all FF.
''' </summary>
Public Class FMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


    ''' <summary>
    ''' Hex gives no leading zero, so one-digit results are padded: byte 10 gives "A", which becomes
    ''' "0A", while 255 stays "FF".
    ''' </summary>
    Private Function GetHex(ByVal theByte As Byte) As String
        Dim StrValue As String
        StrValue = Hex(theByte)
        If StrValue.Length < 2 Then StrValue = "0" & StrValue
        Return StrValue
    End Function


    Private Sub Log(ByVal Line As String)
        lbLog.Items.Add(Line)
        ' Selecting the last item scrolls the list to the newest entry, and Refresh repaints at
        ' once so the log shows before the next device call returns.
        lbLog.SelectedIndex = lbLog.Items.Count - 1
        lbLog.Refresh()
    End Sub

    Private Function DoSelect() As Boolean

        Dim TagType As Byte
        Dim RetCode As Integer
        Dim SerialNumber(4) As Byte
        Dim StatusLine As String
        Dim idx As Integer

        DoSelect = False

        Log("T4Select")

        ' The first element of the five-byte buffer (indices 0 to 4) is passed, and the loop below
        ' prints all five bytes.
        RetCode = T4SelectTag(TagType, SerialNumber(0))
        Log("Result = " & RetCode)
        If RetCode <> T4_NOERROR Then Exit Function
        ' Success depends only on RetCode equalling T4_NOERROR; the serial number is logged after
        ' the result is already set.
        DoSelect = True

        StatusLine = "TagType = " & TagType & " SerialNumber ="

        For idx = 0 To 4
            StatusLine = StatusLine & " " & GetHex(SerialNumber(idx))
        Next
        Log(StatusLine)
    End Function

    Private Function DoRead() As Boolean

        ' Data(15) holds 16 bytes, indices 0 to 15, and all of them are printed.
        Dim Data(15) As Byte
        Dim RetCode As Integer
        Dim StatusLine As String
        Dim idx As Integer

        DoRead = False

        Log("T4Read")
        RetCode = T4ReadData(0, 4, Data(0))
        Log("Result = " & RetCode)
        If RetCode <> T4_NOERROR Then Exit Function

        DoRead = True
        StatusLine = "Data ="
        For idx = 0 To 15
            StatusLine = StatusLine & " " & GetHex(Data(idx))
        Next
        Log(StatusLine)
    End Function

    Private Function DoWrite(ByVal Values As Byte) As Boolean
        Dim Data(15) As Byte
        Dim RetCode As Integer
        Dim idx As Integer

        DoWrite = False

        Log("T4Write")
        For idx = 0 To 15
            Data(idx) = Values
        Next
        ' Every byte holds the same value, so DoWrite(255) sends FF sixteen times.
        RetCode = T4WriteData(0, 4, Data(0))
        Log("Result = " & RetCode)
        If RetCode <> T4_NOERROR Then Exit Function
        DoWrite = True
    End Function

    Private Sub Open(ByVal COMPortString As String)
        Dim RetCode As Integer
        T4DeInit()
        Log("T4Init(""" & COMPortString & """)")
        RetCode = T4Init(COMPortString)
        Log("Result = " & RetCode)
    End Sub

    Private Sub btOpenCOM1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOpenCOM1.Click
        Open("COM1:")
    End Sub

    Private Sub btOpenCOM2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOpenCOM2.Click
        Open("COM2:")
    End Sub

    Private Sub btOpenFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOpenFind.Click
        Dim RetCode As Integer
        T4DeInit()
        Log("T4FindCOMPortNr")
        RetCode = T4FindCOMPortNr()
        Log("Result = " & RetCode)
        ' Ports below 10 use the short form, such as "COM3:", and higher numbers use the device
        ' path form, so 12 becomes "\\.\COM12".
        If RetCode < 10 Then
            Open("COM" & RetCode & ":")
        Else
            Open("\\.\COM" & RetCode)
        End If
    End Sub

    Private Sub btSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSelect.Click
        DoSelect()
    End Sub

    Private Sub btRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRead.Click
        ' Each read or write does a fresh select first and stops there if the select fails.
        If DoSelect() = False Then Exit Sub
        DoRead()
    End Sub

    Private Sub btWrite00_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btWrite00.Click
        If DoSelect() = False Then Exit Sub
        DoWrite(0)
    End Sub

    Private Sub btWriteFF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btWriteFF.Click
        If DoSelect() = False Then Exit Sub
        DoWrite(255)
    End Sub

End Class
