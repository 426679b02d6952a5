' Stand-in for the outside serial-port component Charon.Communications.SerialConnection, with
' only the members CFReaderUtility uses. It opens the port named by PortName as a file (Mono's
' SerialPort cannot open a pseudo-terminal) and raises DataAvailable on the UI thread from a
' timer that asks how many bytes wait. The line settings and LicenseKey are only kept; no key is
' checked.

Public Enum FlowControl
    None
End Enum

Public Enum Parity
    None
End Enum

Public Enum StopBits
    One
End Enum

Public Class SerialConnection
    Inherits Component

    Public Event DataAvailable(ByVal sender As Object, ByVal e As EventArgs)

    Public Property PortName As String
    Public Property BaudRate As Integer
    Public Property DataBits As Integer
    Public Property Parity As Parity
    Public Property StopBits As StopBits
    Public Property FlowControl As FlowControl
    Public Property FlowControlHighSignalPercent As Short
    Public Property FlowControlLowSignalPercent As Short
    Public Property FlowControlTransmitIgnoresXoff As Boolean
    Public Property DiscardNulls As Boolean
    Public Property Dtr As Boolean
    Public Property Rts As Boolean
    Public Property IgnoreIncomingDataOnDisabledDsr As Boolean
    Public Property OutgoingBreak As Boolean
    Public Property ParityErrorChecking As Boolean
    Public Property ParityErrorReplacement As Boolean
    Public Property ParityErrorReplacementChar As Byte
    Public Property XonChar As Byte
    Public Property XoffChar As Byte
    Public Property ReadBufferSize As Integer
    Public Property WriteBufferSize As Integer
    Public Property ReadTimeout As Integer
    Public Property WriteTimeout As Integer
    Public Property LicenseKey As String

    Private Port As FileStream
    Private WithEvents InputPoll As New System.Windows.Forms.Timer With {.Interval = 20}

    Private Const FIONREAD As Integer = &H541B

    <DllImport("libc")>
    Private Shared Function ioctl(ByVal fd As Integer, ByVal request As Integer, ByRef count As Integer) As Integer
    End Function

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return Port IsNot Nothing
        End Get
    End Property

    Public Sub Open()
        Port = New FileStream(PortName, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        InputPoll.Start()
    End Sub

    Public Sub Close()
        InputPoll.Stop()
        Port.Close()
        Port = Nothing
    End Sub

    Public Sub Write(ByVal text As String)
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(text)
        Port.Write(bytes, 0, bytes.Length)
        Port.Flush()
    End Sub

    ''' <summary>Returns what has arrived, without waiting for more.</summary>
    Public Function ReadToEnd() As String
        Dim bytes(BytesWaiting() - 1) As Byte
        If bytes.Length = 0 Then Return ""
        Return Encoding.ASCII.GetString(bytes, 0, Port.Read(bytes, 0, bytes.Length))
    End Function

    ''' <summary>Drops the input that waits unread.</summary>
    Public Sub Flush()
        ReadToEnd()
    End Sub

    Private Function BytesWaiting() As Integer
        Dim count As Integer
        ioctl(Port.SafeFileHandle.DangerousGetHandle().ToInt32(), FIONREAD, count)
        Return count
    End Function

    Private Sub InputPoll_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles InputPoll.Tick
        If BytesWaiting() > 0 Then RaiseEvent DataAvailable(Me, EventArgs.Empty)
    End Sub

End Class
